''' <summary>
''' Abstract base for helpers that work on a single VBProjectFile. The project-taking constructor
''' chains to the parameterless one and then sets Project.
''' </summary>
Public MustInherit Class VBProjectHelper
    Inherits VBConverterObject

    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal project As VBProjectFile)
        Me.New()
        Me.Project = project
    End Sub
    Private m_Project As VBProjectFile

    Public Property Project() As VBProjectFile
        Get
            Return m_Project
        End Get
        Set(ByVal Value As VBProjectFile)
            m_Project = Value
        End Set
    End Property
    Private m_CompilerResults As CompilerResults
End Class
