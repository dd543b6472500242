' Wraps one row of the CompilerErrorSeverity table. Each constructor hands an id, an existing row
' Hashtable or nothing to DatabaseTable. Each property reads its column from row with a strict
' conversion and writes through SetRowValue.
Option Explicit On
Option Strict On
Public Class CompilerErrorSeverityTable : Inherits DatabaseTable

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

    ''' <summary>
    ''' Returns the table name to the DatabaseTable base; the strings in the properties below are
    ''' the column keys into row.
    ''' </summary>
    Public Overrides Function TableName() As String
        Return "CompilerErrorSeverity"
    End Function

    'Public Properties that correspond to fields in the table
    Public Property CreatedDate() As Date
        Get
            ' The Option Strict conversions here and below throw if a column holds a value of an
            ' incompatible type.
            Return CDate(row("CreatedDate"))
        End Get
        Set(ByVal Value As Date)
            SetRowValue("CreatedDate", Value)
        End Set
    End Property

    Public Property Description() As String
        Get
            Return CStr(row("Description"))
        End Get
        Set(ByVal Value As String)
            SetRowValue("Description", Value)
        End Set
    End Property

    Public Property ImageIndex() As Integer
        Get
            Return CInt(row("ImageIndex"))
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("ImageIndex", Value)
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

End Class
