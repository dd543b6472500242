''' <summary>
''' Summary of ProblemLevelTable.
''' </summary>
Public Class ProblemLevelTable
	Inherits DatabaseTable
	Public Overrides Function TableName() As String
		Return "ProblemLevel"
	End Function

	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' ProblemType-style lookups build records from an id, so this constructor must keep accepting
	''' a key alone.
	''' </summary>
	Public Sub New(ByVal id As Integer)
		MyBase.New(id)
	End Sub

	Public Sub New(ByVal row As Hashtable)
		MyBase.New(row)
	End Sub

	Public Property CreatedDate() As DateTime
		Get
			' The row value is converted with no fallback, unlike ProblemTable.Line, so any
			' failure in CDate reaches the caller.
			Return CDate(Row.Item("CreatedDate"))
		End Get
		Set(ByVal Value As DateTime)
			SetRowValue("CreatedDate", Value)
		End Set
	End Property

	Public Property Description() As String
		Get
			Return CStr(Row.Item("Description"))
		End Get
		Set(ByVal Value As String)
			SetRowValue("Description", Value)
		End Set
	End Property

End Class
