'''NAMESPACE vbtocs

Option Explicit On 
''' <summary>
''' Solution file; each line starting with Project(" becomes a ProjectDefinition after the base
''' read.
''' </summary>
Public NotInheritable Class SolutionFile
    Inherits VBFileObject

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal fileName As String)
        MyBase.New(fileName)
    End Sub
    '''property ProjectDefinitions {ArrayList}
    Private m_ProjectDefinitions As ArrayList
    Public Property ProjectDefinitions() As ArrayList
        Get
            ' The getter never returns Nothing; assigning Nothing is replaced by a new empty list
            ' on the next read.
            If IsNothing(m_ProjectDefinitions) Then
                m_ProjectDefinitions = New ArrayList
            End If
            Return m_ProjectDefinitions
        End Get
        Set(ByVal Value As ArrayList)
            m_ProjectDefinitions = Value
        End Set
    End Property

    Public Overrides Sub ReadFile()
        ' Exceptions are swallowed; definitions added before a failure stay in the list.
        Try
            'Call the base method for reading in the lines
            MyBase.ReadFile()

            'Now we need to create a ProjectDefinition object for the lines starting with
            ' "Project("
            Dim line As String
            For Each line In Lines
                ' The prefix Project(" is nine characters, so a line holding only the prefix is
                ' skipped.
                If line.Length > 9 Then
                    If Left(line, 9) = "Project(""" Then
                        'Note: The ProjectDefinition object will work out the Package and Project GUIDs
                        ' by itself
                        ProjectDefinitions.Add(New ProjectDefinition(Me, line))
                    End If
                End If
            Next
        Catch e As Exception
        End Try
    End Sub

    Public Function FindProject(ByVal packageGuid As String, ByVal projectGuid As String) As VBProjectFile
        Try
            ' Both GUIDs must be equal, compared case-sensitively; Nothing is returned when none
            ' match.
            For Each pd As ProjectDefinition In ProjectDefinitions
                If pd.ProjectGuid = projectGuid AndAlso pd.PackageGuid = packageGuid Then
                    Return pd.Project
                End If
            Next
            'Not Found
            Return Nothing
        Catch e As Exception
            Return Nothing
        End Try
    End Function


End Class
'''END NAMESPACE
