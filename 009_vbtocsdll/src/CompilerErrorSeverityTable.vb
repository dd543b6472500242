' Typed accessors over one row of the CompilerErrorSeverity table; each value is read from the row
' hashtable and written through SetRowValue.
Option Strict On
Option Explicit On

Public Class CompilerErrorSeverityTable
	Inherits DatabaseTable

#Region "Constructors/Initializers"
	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal id As Integer)
		MyBase.New(id)
	End Sub


	Public Sub New(ByVal row As Hashtable)
		MyBase.New(row)
	End Sub

	Public Overrides Function TableName() As String
		Return "CompilerErrorSeverity"
	End Function

#End Region

	Public Property CreatedDate() As Date
		Get
			' Unlike most getters in CompilerErrorTable, these have no fallback: a stored value
			' that cannot convert to the property type throws to the caller.
			Return CType(row.Item("CreatedDate"), Date)
		End Get
		Set(ByVal Value As Date)
			SetRowValue("CreatedDate", Value)
		End Set
	End Property
	Public Property Description() As String
		Get
			Return CType(row.Item("Description"), String)
		End Get
		Set(ByVal Value As String)
			SetRowValue("Description", Value)
		End Set
	End Property
	Public Property ImageIndex() As Integer
		Get
			' ImageIndex is returned as stored; nothing here checks its range.
			Return CType(row.Item("ImageIndex"), Integer)
		End Get
		Set(ByVal Value As Integer)
			SetRowValue("ImageIndex", Value)
		End Set
	End Property
	Public Property WarningLevel() As Integer
		Get
			Return CType(row.Item("WarningLevel"), Integer)
		End Get
		Set(ByVal Value As Integer)
			SetRowValue("WarningLevel", Value)
		End Set
	End Property
End Class
