''' <summary>
''' Abstract base for helpers that work on one VBProjectFile. The project-taking constructor chains
''' to the parameterless one and then stores the project, which subclasses read through Project.
''' </summary>
Public MustInherit Class VBProjectHelper
    Inherits VBConverterObject

    Private m_Project As VBProjectFile
    Private m_CompilerResults As CompilerResults

    Protected Sub New()
        MyBase.New()
        Return
    End Sub

    Protected Sub New(ByVal project As VBProjectFile)
        Me.New()
        Me.Project = project
        Return
    End Sub

    Public Property Project() As VBProjectFile
        Get
            Return m_Project
        End Get
        Set(ByVal Value As VBProjectFile)
            m_Project = Value
        End Set
    End Property

End Class
