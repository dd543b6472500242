' Typed accessors over one row of the CompilerErrorType table, holding an error code, message,
' warning flag and level, recommended action and a severity id. CompilerErrorSeverity turns that
' id into a severity row object. CompilerErrorTable reaches severities through this type.
Option Strict On
Option Explicit On

Public Class CompilerErrorTypeTable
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
		Return "CompilerErrorType"
	End Function

#End Region

	Public Property CompilerErrorSeverityId() As Integer
		Get
			' None of these getters guard the conversion. A value that cannot convert throws; when
			' the call comes through CompilerErrorTable.CompilerErrorSeverity, that method catches
			' it and returns Nothing.
			Return CType(row.Item("CompilerErrorSeverityId"), Integer)
		End Get
		Set(ByVal Value As Integer)
			SetRowValue("CompilerErrorSeverityId", Value)
		End Set
	End Property
	Public Property CreatedDate() As Date
		Get
			Return CType(row.Item("CreatedDate"), Date)
		End Get
		Set(ByVal Value As Date)
			SetRowValue("CreatedDate", Value)
		End Set
	End Property
	Public Property ErrorCode() As String
		Get
			Return CType(row.Item("ErrorCode"), String)
		End Get
		Set(ByVal Value As String)
			SetRowValue("ErrorCode", Value)
		End Set
	End Property
	Public Property ErrorMessage() As String
		Get
			Return CType(row.Item("ErrorMessage"), String)
		End Get
		Set(ByVal Value As String)
			SetRowValue("ErrorMessage", Value)
		End Set
	End Property
	Public Property IsWarning() As Boolean
		Get
			Return CType(row.Item("IsWarning"), Boolean)
		End Get
		Set(ByVal Value As Boolean)
			SetRowValue("IsWarning", Value)
		End Set
	End Property
	Public Property RecommendedAction() As String
		Get
			Return CType(row.Item("RecommendedAction"), String)
		End Get
		Set(ByVal Value As String)
			SetRowValue("RecommendedAction", Value)
		End Set
	End Property
	Public Property URL() As String
		Get
			Return CType(row.Item("URL"), String)
		End Get
		Set(ByVal Value As String)
			SetRowValue("URL", Value)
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

	Public Function CompilerErrorSeverity() As CompilerErrorSeverityTable
		' A new severity object is built on each call from the current CompilerErrorSeverityId;
		' nothing is cached.
		Return New CompilerErrorSeverityTable(CompilerErrorSeverityId)
	End Function

End Class
