' Wraps one row of the CompilerErrorType table, which holds an error code with its message,
' warning flag, warning level, recommended action and link. Construction and column access follow
' the same pattern as the other DatabaseTable wrappers: an id, a row Hashtable or nothing goes to
' the base, and getters convert row values while setters call SetRowValue. The severity id column
' links each type to a CompilerErrorSeverity row, which CompilerErrorSeverity loads on request.
Option Explicit On 
Option Strict On
Public Class CompilerErrorTypeTable : Inherits DatabaseTable

    'Initialization methods
    Public Sub New(ByVal id As Integer)
        MyBase.New(id)
    End Sub

    Public Sub New(ByVal row As Hashtable)
        MyBase.New(row)
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function TableName() As String
        Return "CompilerErrorType"
    End Function

    'Public Properties that correspond to fields in the table
    Public Property CompilerErrorSeverityId() As Integer
        Get
            ' Foreign key into CompilerErrorSeverity; CompilerErrorSeverity below uses it to load
            ' the related row.
            Return CInt(row("CompilerErrorSeverityId"))
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("CompilerErrorSeverityId", Value)
        End Set
    End Property

    Public Property CreatedDate() As Date
        Get
            Return CDate(row("CreatedDate"))
        End Get
        Set(ByVal Value As Date)
            SetRowValue("CreatedDate", Value)
        End Set
    End Property

    Public Property ErrorCode() As String
        Get
            Return CStr(row("ErrorCode"))
        End Get
        Set(ByVal Value As String)
            SetRowValue("ErrorCode", Value)
        End Set
    End Property

    Public Property ErrorMessage() As String
        Get
            Return CStr(row("ErrorMessage"))
        End Get
        Set(ByVal Value As String)
            SetRowValue("ErrorMessage", Value)
        End Set
    End Property

    Public Property IsWarning() As Boolean
        Get
            ' CBool accepts a Boolean or a number here, where a nonzero number gives True.
            Return CBool(row("IsWarning"))
        End Get
        Set(ByVal Value As Boolean)
            SetRowValue("IsWarning", Value)
        End Set
    End Property

    Public Property RecommendedAction() As String
        Get
            Return CStr(row("RecommendedAction"))
        End Get
        Set(ByVal Value As String)
            SetRowValue("RecommendedAction", Value)
        End Set
    End Property

    Public Property URL() As String
        Get
            Return CStr(row("URL"))
        End Get
        Set(ByVal Value As String)
            SetRowValue("URL", Value)
        End Set
    End Property

    Public Property WarningLevel() As Integer
        Get
            Return CInt(row("WarningLevel"))
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("WarningLevel", Value)
        End Set
    End Property

    'Public methods that return Table objects from tables that are related to this table
    'by foreign keys 
    Public Function CompilerErrorSeverity() As CompilerErrorSeverityTable
        ' Builds a new CompilerErrorSeverityTable through its id constructor on each call, with no
        ' caching, so each call reads the severity afresh.
        Return New CompilerErrorSeverityTable(CompilerErrorSeverityId)
    End Function

End Class
