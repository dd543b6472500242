''' <summary>
''' Wraps one row of the ProblemLevel table, with constructors passing nothing, an id or an existing
''' row to the base class. CreatedDate and Description read straight from the row hashtable with
''' CDate and CStr conversion and write through SetRowValue.
''' </summary>
Public Class ProblemLevelTable
    Inherits DatabaseTable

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
        Return "ProblemLevel"
    End Function

    Public Property CreatedDate() As DateTime
        Get
            Return CDate(row.Item("CreatedDate"))
        End Get
        Set(ByVal Value As DateTime)
            SetRowValue("CreatedDate", Value)
        End Set
    End Property

    Public Property Description() As String
        Get
            Return CStr(row.Item("Description"))
        End Get
        Set(ByVal Value As String)
            SetRowValue("Description", Value)
        End Set
    End Property
End Class
