''' <summary>
''' Token that keeps its own text in m_value. It can be built empty, from a string, from a position
''' in a logical line, or as a copy of another token.
''' </summary>
Public Class ValueToken
	Inherits Token

	Protected m_value As String

	Public Sub New()
		MyBase.new()
	End Sub

	Public Sub New(ByVal s As String)
		Me.new()
		Value = s
	End Sub

	Public Overrides Function IsValueToken() As Boolean
		Return True
	End Function

	Public Sub New( _
			ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
			ByVal logicalLineIndex As Integer, _
			ByVal value As String, _
			ByVal isInAttribute As Boolean)
		MyBase.new(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
		Me.Value = value
	End Sub

	''' <summary>
	''' Copies the source token's line collection, index, text and attribute flag, so the new token
	''' occupies the same position.
	''' </summary>
	Public Sub New(ByVal t As Token)
		Me.New(t.LogicalLineTokenCollection, t.LogicalLineIndex, t.Value, t.IsInAttribute)
	End Sub

	Public Overrides Property Value() As String
		Get
			Return m_value
		End Get
		Set(ByVal value As String)
			m_value = value
		End Set
	End Property

End Class
