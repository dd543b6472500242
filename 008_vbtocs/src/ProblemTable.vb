''' <summary>
''' Summary of ProblemTable.
''' </summary>
Public Class ProblemTable
	Inherits DatabaseTable
	Public Overrides Function TableName() As String
		Return "Problem"
	End Function

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal id As Integer)
		MyBase.New(id)
	End Sub

	Public Sub New(ByVal row As Hashtable)
		MyBase.New(row)
	End Sub

	Public Property CreatedDate() As DateTime
		Get
			Return CDate(Row.Item("CreatedDate"))
		End Get
		Set(ByVal Value As DateTime)
			SetRowValue("CreatedDate", Value)
		End Set
	End Property

	Public Property FileId() As Integer
		Get
			Return CInt(Row.Item("FileId"))
		End Get
		Set(ByVal Value As Integer)
			SetRowValue("FileId", Value)
		End Set
	End Property

	Public Property [Line]() As String
		Get
			' if this is a old historical record, then return a empty string. in the old vbtocs, I never saved the line content.
			Try
				' The bare Catch turns any failure in the read or in the CStr conversion into an
				' empty string, not only an absent column.
				Return CStr(Row.Item("Line"))
			Catch
				return ""
			End Try
		End Get
		Set(ByVal Value As String)
			SetRowValue("Line", Value)
		End Set
	End Property

	Public Property LineNumber() As Integer
		Get
			Return CInt(Row.Item("LineNumber"))
		End Get
		Set(ByVal Value As Integer)
			SetRowValue("LineNumber", Value)
		End Set
	End Property

	Public Property LongDescription() As String
		Get
			Return CStr(Row.Item("LongDescription"))
		End Get
		Set(ByVal Value As String)
			SetRowValue("LongDescription", Value)
		End Set
	End Property

	Public Property ProblemTypeId() As Integer
		Get
			Return CInt(Row.Item("ProblemTypeId"))
		End Get
		Set(ByVal Value As Integer)
			SetRowValue("ProblemTypeId", Value)
		End Set
	End Property

	Public Property ProjectId() As Integer
		Get
			Return CInt(Row.Item("ProjectId"))
		End Get
		Set(ByVal Value As Integer)
			SetRowValue("ProjectId", Value)
		End Set
	End Property


	''' <summary>
	''' Each call constructs a fresh ProjectTable from the stored ProjectId; nothing is cached, so
	''' repeated calls build separate objects.
	''' </summary>
	Public Function Project() As ProjectTable
		Return New ProjectTable(Me.ProjectId)
	End Function

	Public Function File() As FileTable
		Return New FileTable(Me.FileId)
	End Function

	Public Function ProblemType() As ProblemTypeTable
		Return New ProblemTypeTable(Me.ProblemTypeId)
	End Function

	''' <summary>
	''' Severity is reached through the problem's type, not stored on the problem. Any exception on
	''' that path, such as a bad ProblemTypeId, becomes Nothing, so callers must test for Nothing
	''' before use.
	''' </summary>
	Public Function ProblemSeverity() As ProblemSeverityTable
		Try
			Return Me.ProblemType().ProblemSeverity()
		Catch
			return Nothing
		End Try
	End Function

	Public Function ShortDescription() As String
		Try
			' Follows the same route as ProblemSeverity but falls back to an empty string, so a
			' failed lookup cannot be told apart from a type whose short description is empty.
			return Me.ProblemType().ShortDescription
		Catch
			return ""
		End Try
	End Function

End Class
