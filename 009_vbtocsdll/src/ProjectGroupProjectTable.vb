''' <summary>
''' Wraps one row of the ProjectGroupProject table, which links a project group id to a project id.
''' Getters read columns by name, setters go through SetRowValue, and Project and ProjectGroup turn
''' the stored ids into table objects.
''' </summary>
Public Class ProjectGroupProjectTable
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
        TableName = "ProjectGroupProject"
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

    Public Property ProjectGroupId() As Integer
        Get
            ProjectGroupId = row("ProjectGroupId")
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("ProjectGroupId", Value)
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

    Public Function Project() As ProjectTable
        Project = New ProjectTable(ProjectId)
    End Function

    ''' <summary>
    ''' Like Project, this builds a new ProjectGroupTable on every call from the current
    ''' ProjectGroupId, so assigning the id first changes which group is returned.
    ''' </summary>
    Public Function ProjectGroup() As ProjectGroupTable
        ProjectGroup = New ProjectGroupTable(ProjectGroupId)
    End Function


End Class
