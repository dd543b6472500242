''' <summary>
''' Reads a solution file and keeps a ProjectDefinition for each line starting with Project(", so
''' callers can look up a project by its package and project GUIDs. ReadFile must run before
''' FindProject, because ProjectDefinitions is only filled there. The list is created empty on first
''' access.
''' </summary>
Public NotInheritable Class SolutionFile
    Inherits VBFileObject

    Private m_ProjectDefinitions As ArrayList

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal fileName As String)
        MyBase.New(fileName)
    End Sub

    Public Property ProjectDefinitions() As ArrayList
        Get
            If (IsNothing(m_ProjectDefinitions)) Then
                m_ProjectDefinitions = New ArrayList
            End If
            Return m_ProjectDefinitions
        End Get
        Set(ByVal Value As ArrayList)
            m_ProjectDefinitions = Value
        End Set
    End Property

    Public Overrides Sub ReadFile()
        Dim s As String
        Try
            MyBase.ReadFile()

            For Each s In Lines
                ' A length over 9 with the first nine characters equal to Project(" selects
                ' project lines; any exception while reading is caught and ignored, keeping the
                ' definitions added so far.
                If s.Length > 9 AndAlso _
                Left(s, 9) = "Project(""" Then
                    ProjectDefinitions.Add(New ProjectDefinition(Me, s))
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    Public Function FindProject(ByVal packageGuid As String, ByVal projectGuid As String) As VBProjectFile
        Try
            For Each pd As ProjectDefinition In ProjectDefinitions
                ' Both GUIDs must match exactly as strings, and no match or any exception yields
                ' Nothing.
                If pd.ProjectGuid = projectGuid AndAlso _
                pd.PackageGuid = packageGuid Then
                    Return pd.Project
                End If
            Next
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function


End Class
