Option Explicit On 
Option Strict On
''' <summary>
''' A typed wrapper around one CompilerError row: every property reads its column from the inherited
''' row and writes through SetRowValue, and the final four functions follow stored ids to related
''' tables.
''' </summary>
Public Class CompilerErrorTable : Inherits DatabaseTable

    'Initialization methods
    Public Sub New(ByVal id As Integer)
        ' Each constructor passes its argument unchanged to the matching DatabaseTable
        ' constructor, so loading by id, filling from a Hashtable, or starting empty all happen in
        ' the base class.
        MyBase.New(id)
    End Sub

    Public Sub New(ByVal row As Hashtable)
        MyBase.New(row)
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function TableName() As String
        ' Supplies the table name for this row type through the base class override, and it should
        ' stay consistent with the column names used by the properties below.
        Return "CompilerError"
    End Function

    'Public Properties that correspond to fields in the table
    Public Property AfterLineText() As String
        Get
            ' Any failure to read or convert the column yields an empty string instead of an
            ' exception, which includes a database null that CStr will not convert. Callers cannot
            ' tell stored empty text from an unreadable value.
            Try
                Return CStr(row("AfterLineText"))
            Catch e As Exception
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            ' The column name passed here must match the key the getter reads, or a value written
            ' would not be the value read back; the same pairing holds for every property below.
            SetRowValue("AfterLineText", Value)
        End Set
    End Property

    Public Property BeforeLineText() As String
        Get
            Try
                Return CStr(row("BeforeLineText"))
            Catch e As Exception
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            SetRowValue("BeforeLineText", Value)
        End Set
    End Property

    Public Property [Column]() As Integer
        Get
            Try
                ' An unreadable or unconvertible column reads as 0, so a stored 0 and a failed
                ' read look identical to the caller; the other guarded Integer getters share this
                ' behaviour.
                Return CInt(row("Column"))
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
                Return CInt(row("CompilerErrorTypeId"))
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
                Return CDate(row("CreatedDate"))
            Catch
                ' CDate(Nothing) is the default Date value, midnight on 1 January of year 1.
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
                Return CStr(row("ErrorNumber"))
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
                Return CStr(row("ErrorText"))
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            SetRowValue("ErrorText", Value)
        End Set
    End Property

    ''' <summary>
    ''' Unlike the silent getters, a failure here goes to HandleException before 0 is returned.
    ''' </summary>
    Public Property FileId() As Integer
        Get
            Try
                Return CInt(row("FileId"))
            Catch e As Exception
                HandleException(e)
                Return 0
            End Try
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("FileId", Value)
        End Set
    End Property

    Public Property FileName() As String
        Get
            ' Unlike most getters here, no Try guards this read, so a missing or unconvertible
            ' value raises an exception to the caller rather than becoming an empty string.
            Return CStr(row("FileName"))
        End Get
        Set(ByVal Value As String)
            SetRowValue("FileName", Value)
        End Set
    End Property

    Public Property [Fixed]() As Boolean
        Get
            ' CBool accepts a Boolean or any convertible value, for example a nonzero number gives
            ' True. This getter is unguarded, so a failed conversion propagates.
            Return CBool(row("Fixed"))
        End Get
        Set(ByVal Value As Boolean)
            SetRowValue("Fixed", Value)
        End Set
    End Property

    Public Property FixMethod() As Integer
        Get
            ' Unguarded like FileName, so an unreadable value throws here instead of returning 0
            ' as most Integer getters do.
            Return CInt(row("FixMethod"))
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("FixMethod", Value)
        End Set
    End Property

    Public Property IsWarning() As Boolean
        Get
            ' Also unguarded, so a null or unconvertible value throws rather than reading as
            ' False.
            Return CBool(row("IsWarning"))
        End Get
        Set(ByVal Value As Boolean)
            SetRowValue("IsWarning", Value)
        End Set
    End Property

    Public Property LineNbr() As Integer
        Get
            Try
                Return CInt(row("LineNbr"))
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
                ' Nothing in this class ties this count to NbrUsedLines; both setters store
                ' whatever value they are given.
                Return CInt(row("NbrAvailableLines"))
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
                Return CInt(row("NbrUsedLines"))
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
                Return CInt(row("PassNbr"))
            Catch
                Return 0
            End Try
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("PassNbr", Value)
        End Set
    End Property

    ''' <summary>
    ''' After HandleException the getter ends without a Return, so it yields the Integer default, 0.
    ''' </summary>
    Public Property ProjectId() As Integer
        Get
            Try
                Return CInt(row("ProjectId"))
            Catch e As Exception
                HandleException(e)
            End Try
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("ProjectId", Value)
        End Set
    End Property

    Public Property VBLineNbr() As Integer
        Get
            Try
                Return CInt(row("VBLineNbr"))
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
                Return CStr(row("VBLineText"))
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            SetRowValue("VBLineText", Value)
        End Set
    End Property

    'Public methods that return Table objects from tables that are related to this table
    'by foreign keys 
    Public Function Project() As ProjectTable
        ' Uses ProjectId, which is 0 when that column can't be read.
        Return New ProjectTable(ProjectId)
    End Function

    Public Function File() As FileTable
        ' FileId reports a read failure through HandleException and then returns 0, so this still
        ' builds and returns a FileTable, just for id 0. A new object is created on every call.
        Return New FileTable(FileId)
    End Function

    Public Function CompilerErrorType() As CompilerErrorTypeTable
        ' Uses CompilerErrorTypeId, which is 0 when that column can't be read.
        Return New CompilerErrorTypeTable(CompilerErrorTypeId)
    End Function

    ''' <summary>
    ''' Any exception while getting the type or its severity gives Nothing.
    ''' </summary>
    Public Function CompilerErrorSeverity() As CompilerErrorSeverityTable
        Try
            ' Each call builds a fresh CompilerErrorTypeTable from CompilerErrorTypeId and then
            ' asks it for its severity. Nothing is cached, so repeated calls repeat that work.
            Return CompilerErrorType.CompilerErrorSeverity
        Catch
            Return Nothing
        End Try
    End Function

    'Here is a method that returns a list of the fix methods that were used
    'to fix this compiler error.
    Public Function LineFixHistory() As ArrayList
        ' Passes this row's inherited Id; the list's contents and element type come entirely from
        ' GetLineFixHistory.
        Return GetLineFixHistory(Id)
    End Function
End Class
