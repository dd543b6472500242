''' <summary>
''' Summary of ProblemSeverityTable.
''' </summary>
Public Class ProblemSeverityTable
	Inherits DatabaseTable
	Public Overrides Function TableName() As String
		Return "ProblemSeverity"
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

	Public Property Description() As String
		Get
			Return CStr(Row.Item("Description"))
		End Get
		Set(ByVal Value As String)
			SetRowValue("Description", Value)
		End Set
	End Property

	Public Property ImageIndex() As Integer
		Get
			' CInt gets no guard here, so a row value that cannot convert makes the getter throw.
			Return CInt(Row.Item("ImageIndex"))
		End Get
		Set(ByVal Value As Integer)
			SetRowValue("ImageIndex", Value)
		End Set
	End Property

	Public Property ShowWarningMessage() As Boolean
		Get
			' CBool is applied to the raw row value, so a value that cannot convert throws instead
			' of reading as False.
			Return CBool(Row.Item("ShowWarningMessage"))
		End Get
		Set(ByVal Value As Boolean)
			SetRowValue("ShowWarningMessage", Value)
		End Set
	End Property

	Public Property WarningMessage() As String
		Get
			Return CStr(Row.Item("WarningMessage"))
		End Get
		Set(ByVal Value As String)
			SetRowValue("WarningMessage", Value)
		End Set
	End Property

	Public Property WarningTitle() As String
		Get
			Return CStr(Row.Item("WarningTitle"))
		End Get
		Set(ByVal Value As String)
			SetRowValue("WarningTitle", Value)
		End Set
	End Property

	''' <summary>
	''' Severity comes from the record's Id alone, not from Description or other fields: Id 1 is
	''' critical, 2 high, 3 medium, 4 low, and any other Id makes all four checks return False. A
	''' record built with the no-argument constructor passes these checks only through whatever Id
	''' the base class holds.
	''' </summary>
	Public Function IsCritical() As Boolean
		Return (Id = &H1)
	End Function

	Public Function IsHigh() As Boolean
		Return (Id = &H2)
	End Function

	Public Function IsMedium() As Boolean
		Return (Id = &H3)
	End Function

	Public Function IsLow() As Boolean
		Return (Id = &H4)
	End Function

End Class
