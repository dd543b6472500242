''' <summary>
''' Wraps a row of the ProjectFile link table, which pairs a ProjectId with a FileId and records
''' when the link was created; Project and File turn the two ids into their own table objects.
''' </summary>
Public Class ProjectFileTable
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
        Return "ProjectFile"
    End Function

    Public Property CreatedDate() As DateTime
        Get
            Return CDate(Me.row("CreatedDate"))
        End Get

        Set(ByVal Value As DateTime)
            SetRowValue("CreatedDate", Value)
        End Set
    End Property

    Public Property FileId() As Integer
        Get
            Return CInt(Me.row("FileId"))
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("FileId", Value)
        End Set
    End Property

    Public Property ProjectId() As Integer
        Get
            Return CInt(Me.row("ProjectId"))
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("ProjectId", Value)
        End Set
    End Property

    ''' <summary>
    ''' A new ProjectTable is built from the current ProjectId on each call; File does the same with
    ''' FileTable for FileId.
    ''' </summary>
    Public Function Project() As ProjectTable
        Return New ProjectTable(ProjectId)
    End Function

    Public Function File() As FileTable
        Return New FileTable(FileId)
    End Function
End Class
