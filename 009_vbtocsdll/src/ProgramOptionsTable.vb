''' <summary>
''' Typed accessor over a row of the ProgramOptions table, with the same constructor forms as the
''' other table classes; its single column is read by name and written through SetRowValue.
''' </summary>
Public Class ProgramOptionsTable
    Inherits DatabaseTable

    Public Sub New()
    End Sub

    Public Sub New(ByVal id As Integer)
        MyBase.New(id)
    End Sub

    Public Sub New(ByVal row As Hashtable)
        MyBase.New(row)
    End Sub

    Public Overrides Function TableName() As String
        TableName = "ProgramOptions"
    End Function

#Region "Field Property Accessors"

    Public Property AlertOnSeverityLevelId() As Integer
        Get
            AlertOnSeverityLevelId = row("AlertOnSeverityLevelId")
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("AlertOnSeverityLevelId", Value)
        End Set
    End Property
#End Region

End Class
