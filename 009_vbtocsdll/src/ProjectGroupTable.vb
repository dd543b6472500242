''' <summary>
''' Wraps one row of the ProjectGroup table and adds two lookups. GetId maps a group name to its id
''' through GetProjectGroupNamed, and GetProjects lists the group's members as ProjectTable objects.
''' </summary>
Public Class ProjectGroupTable
    Inherits DatabaseTable

    Public Sub New()
    End Sub

    Public Sub New(ByVal id As Integer)
        MyBase.New(id)
    End Sub

    Public Sub New(ByVal row As Hashtable)
        MyBase.New(row)
    End Sub

    ''' <summary>
    ''' Because this is Shared, it can be called before any group object exists, and its result can
    ''' then go to the id constructor.
    ''' </summary>
    Public Overloads Shared Function GetId(ByVal projectGroupName As String) As Integer
        GetId = GetProjectGroupNamed(projectGroupName)
    End Function
    Public Overrides Function TableName() As String
        TableName = "ProjectGroup"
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

    Public Property Name() As String
        Get
            Name = row("Name")
        End Get

        Set(ByVal Value As String)
            SetRowValue("Name", Value)
        End Set
    End Property
#End Region

    Public Function GetProjects() As ArrayList
        GetProjects = New ArrayList
        Dim ProjectId As Integer
        ' Builds one ProjectTable per id, in the order ModDatabase returns them; a group with no
        ' projects gives an empty list.
        For Each ProjectId In ModDatabase.GetProjectIdsInProjectGroup(Id)
            GetProjects.Add(New ProjectTable(ProjectId))
        Next
    End Function
End Class
