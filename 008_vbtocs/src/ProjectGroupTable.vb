''' <summary>
''' Wraps a row of the ProjectGroup table, with a name and a creation date. It can also look up a
''' group id by name and list the group's projects as ProjectTable objects.
''' </summary>
Public Class ProjectGroupTable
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

    ''' <summary>
    ''' Shared, so no instance is needed; it returns whatever GetProjectGroupNamed gives for the
    ''' name.
    ''' </summary>
    Public Shared Function GetId(ByVal projectGroupName As String) As Integer
        Return GetProjectGroupNamed(projectGroupName)
    End Function

    Public Overrides Function TableName() As String
        Return "ProjectGroup"
    End Function

    Public Property CreatedDate() As DateTime
        Get
            Return CDate(Me.row("CreatedDate"))
        End Get

        Set(ByVal Value As DateTime)
            SetRowValue("CreatedDate", value)
        End Set
    End Property

    Public Property Name() As String
        Get
            Return CStr(Me.row("Name"))
        End Get

        Set(ByVal Value As String)
            SetRowValue("Name", Value)
        End Set
    End Property

    Public Function GetProjects() As ArrayList
        Dim projects As New ArrayList()
        ' Queries by this row's Id and wraps each returned id in its own ProjectTable; when there
        ' are no ids, the result is an empty list.
        For Each projectId As Integer In GetProjectIdsInProjectGroup(Id)
            projects.Add(New ProjectTable(projectId))
        Next
        Return projects
    End Function


End Class
