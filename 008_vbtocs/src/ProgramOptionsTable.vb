''' <summary>
''' Wraps a row of the ProgramOptions table with one column, AlertOnSeverityLevelId, read with CInt
''' and written through SetRowValue; it is the table-object form of the shared setting that
''' ProgramOptions loads.
''' </summary>
Public Class ProgramOptionsTable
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
        Return "ProgramOptions"
    End Function

    Public Property AlertOnSeverityLevelId() As Integer
        Get
            Return CInt(Me.row("AlertOnSeverityLevelId"))
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("AlertOnSeverityLevelId", Value)
        End Set
    End Property
End Class
