''' <summary>
''' A token whose kind is still undecided. It carries raw text like a ValueToken and reports itself
''' as undefined. ClassifyToken passes it to TokenClassifier to get a specific token.
''' </summary>
Public NotInheritable Class UndefinedToken
	Inherits ValueToken

	Public Sub New()
		MyBase.New()
	End Sub

	Public Overrides Function IsUndefinedToken() As Boolean
		Return True
	End Function

	Public Sub New( _
			ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
			ByVal logicalLineIndex As Integer, _
			ByVal value As String, _
			ByVal isInAttribute As Boolean)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute)
	End Sub

	Public ReadOnly Property ClassifyToken() As Token
		Get
			Return TokenClassifier.Classify(Me)
		End Get
	End Property

End Class
