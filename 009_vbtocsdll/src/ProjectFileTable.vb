''' <summary>
''' Wraps one row of the ProjectFile table, which pairs a project id with a file id; getters read
''' columns by name and setters go through SetRowValue. Project and File turn the two ids into full
''' table objects, constructing a fresh one on each call.
''' </summary>
Public Class ProjectFileTable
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
        TableName = "ProjectFile"
    End Function

#Region "Field Property Accessors"

    Public Property CreatedDate() As Date
        Get
            CreatedDate = row("CreatedDate")
        End Get

        Set(ByVal Value As Date)
            SetRowValue("CreatedDate", Value)
        End Set
    End Property

    Public Property FileId() As Integer
        Get
            FileId = row("FileId")
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("FileId", Value)
        End Set
    End Property

    Public Property ProjectId() As Integer
        Get
            ProjectId = row("ProjectId")
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("ProjectId", Value)
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Nothing is cached: each call builds a new ProjectTable from the current ProjectId, so the
    ''' result follows a ProjectId changed through the setter.
    ''' </summary>
    Public Function Project() As ProjectTable
        Project = New ProjectTable(ProjectId)
    End Function

    Public Function File() As FileTable
        File = New FileTable(FileId)
    End Function
End Class
