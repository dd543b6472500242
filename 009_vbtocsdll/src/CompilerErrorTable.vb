Option Strict On
Option Explicit On

Public Class CompilerErrorTable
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
		Return "CompilerError"
	End Function

#End Region

	Public Property AfterLineText() As String
		Get
			' A value that fails the cast, such as DBNull, yields "" rather than an exception.
			Try
				Return CType(row.Item("AfterLineText"), String)
			Catch
				Return ""
			End Try
		End Get
		Set(ByVal Value As String)
			SetRowValue("AfterLineText", Value)
		End Set
	End Property
	Public Property BeforeLineText() As String
		Get
			Try
				Return CType(row.Item("BeforeLineText"), String)
			Catch
				Return ""
			End Try
		End Get
		Set(ByVal Value As String)
			SetRowValue("BeforeLineText", Value)
		End Set
	End Property
	Public Property Column() As Integer
		Get
			Try
				' CInt also accepts numeric text, so a stored "12" reads as 12; anything that
				' cannot convert reads as 0.
				Return CInt(row.Item("Column"))
			Catch
				Return 0
			End Try
		End Get
		Set(ByVal Value As Integer)
			SetRowValue("Column", Value)
		End Set
	End Property
	Public Property CompilerErrorTypeId() As Integer
		Get
			Try
				Return CInt(row.Item("CompilerErrorTypeId"))
			Catch
				Return 0
			End Try
		End Get
		Set(ByVal Value As Integer)
			SetRowValue("CompilerErrorTypeId", Value)
		End Set
	End Property

	Public Property CreatedDate() As Date
		Get
			Try
				Return CType(row.Item("CreatedDate"), Date)
			Catch
				' CDate(Nothing) gives the Date type's default value.
				Return CDate(Nothing)
			End Try
		End Get
		Set(ByVal Value As Date)
			SetRowValue("CreatedDate", Value)
		End Set
	End Property
	Public Property ErrorNumber() As String
		Get
			Try
				Return CType(row.Item("ErrorNumber"), String)
			Catch
				Return ""
			End Try
		End Get
		Set(ByVal Value As String)
			SetRowValue("ErrorNumber", Value)
		End Set
	End Property
	Public Property ErrorText() As String
		Get
			Try
				Return CType(row.Item("ErrorText"), String)
			Catch
				Return ""
			End Try
		End Get
		Set(ByVal Value As String)
			SetRowValue("ErrorText", Value)
		End Set
	End Property
	Public Property FileId() As Integer
		Get
			Try
				Return CType(row.Item("FileId"), Integer)
			Catch ex As Exception
				' Unlike the other guarded getters, this one passes the failure to HandleException
				' before returning 0.
				HandleException(ex)
				Return 0
			End Try
		End Get
		Set(ByVal Value As Integer)
			SetRowValue("FileId", Value)
		End Set
	End Property
	Public Property FileName() As String
		Get
			' This getter has no guard: a value that cannot convert to String throws to the
			' caller.
			Return CType(row.Item("FileName"), String)
		End Get
		Set(ByVal Value As String)
			SetRowValue("FileName", Value)
		End Set
	End Property
	Public Property Fixed() As Boolean
		Get
			Return CType(row.Item("Fixed"), Boolean)
		End Get
		Set(ByVal Value As Boolean)
			SetRowValue("Fixed", Value)
		End Set
	End Property
	Public Property FixMethod() As Integer
		Get
			Return CType(row.Item("FixMethod"), Integer)
		End Get
		Set(ByVal Value As Integer)
			SetRowValue("FixMethod", Value)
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
	Public Property LineNbr() As Integer
		Get
			Try
				Return CInt(row.Item("LineNbr"))
			Catch
				Return 0
			End Try
		End Get
		Set(ByVal Value As Integer)
			SetRowValue("LineNbr", Value)
		End Set
	End Property
	Public Property NbrAvailableLines() As Integer
		Get
			Try
				Return CInt(row.Item("NbrAvailableLines"))
			Catch
				Return 0
			End Try
		End Get
		Set(ByVal Value As Integer)
			SetRowValue("NbrAvailableLines", Value)
		End Set
	End Property
	Public Property NbrUsedLines() As Integer
		Get
			Try
				Return CInt(row.Item("NbrUsedLines"))
			Catch
				Return 0
			End Try
		End Get
		Set(ByVal Value As Integer)
			SetRowValue("NbrUsedLines", Value)
		End Set
	End Property
	Public Property PassNbr() As Integer
		Get
			Try
				Return CInt(row.Item("PassNbr"))
			Catch
				Return 0
			End Try
		End Get
		Set(ByVal Value As Integer)
			SetRowValue("PassNbr", Value)
		End Set
	End Property
	Public Property ProjectId() As Integer
		Get
			Try
				Return CType(row.Item("ProjectId"), Integer)
			Catch ex As Exception
				' After HandleException the getter ends without a Return, so it yields the Integer
				' default of 0.
				HandleException(ex)
			End Try
		End Get
		Set(ByVal Value As Integer)
			SetRowValue("ProjectId", Value)
		End Set
	End Property
	Public Property VBLineNbr() As Integer
		Get
			Try
				Return CInt(row.Item("VBLineNbr"))
			Catch
				Return 0
			End Try
		End Get
		Set(ByVal Value As Integer)
			SetRowValue("VBLineNbr", Value)
		End Set
	End Property
	Public Property VBLineText() As String
		Get
			Try
				Return CType(row.Item("VBLineText"), String)
			Catch
				Return ""
			End Try
		End Get
		Set(ByVal Value As String)
			SetRowValue("VBLineText", Value)
		End Set
	End Property
	Public Function Project() As ProjectTable
		' Each call builds a new ProjectTable from the current ProjectId; nothing is cached here.
		Return New ProjectTable(ProjectId)
	End Function
	Public Function File() As FileTable
		' This also builds a new object on each call. An id of 0 from the guarded FileId getter is
		' passed on as it is.
		Return New FileTable(FileId)
	End Function
	Public Function CompilerErrorType() As CompilerErrorTypeTable
		Return New CompilerErrorTypeTable(CompilerErrorTypeId)
	End Function
	Public Function CompilerErrorSeverity() As CompilerErrorSeverityTable
		Try
			' Any failure along the chain from type to severity, such as a type that cannot be
			' built from its id, returns Nothing instead of throwing.
			Return CompilerErrorType().CompilerErrorSeverity
		Catch
			Return Nothing
		End Try
	End Function
	Public Function LineFixHistory() As ArrayList
		Return ModDatabase.GetLineFixHistory(Id)
	End Function

End Class
