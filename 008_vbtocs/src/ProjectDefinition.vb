' Describes one project entry of a solution file. The constructor parses a Project line into the
' package GUID, project name, project file path and project GUID, and resolves the path against
' the solution's directory. The VBProjectFile for that path is created only when Project is first
' read, and IsVBProject picks out Visual Basic projects by extension.
Option Explicit On 
Option Strict On
Public NotInheritable Class ProjectDefinition
    Inherits VBConverterObject

    Public Sub New()
    End Sub

    Public Sub New(ByVal solutionFile as SolutionFile, ByVal solutionLine as String)
        Me.New()
        Me.SolutionFile = solutionFile
        Dim lineParts As String()
        ' For Project("{P}") = "App", "App\App.vbproj", "{G}", pieces 1, 3, 5 and 7 are {P}, App,
        ' App\App.vbproj and {G}; each UBound test below reads a piece only if the line was long
        ' enough to have it.
        lineParts = Split(solutionLine, """") ' Split string at the double-quotes 
        If UBound(lineParts) > 0 Then
            PackageGuid  = lineParts(1)
        End If
        If UBound(lineParts) > 2 Then
            ProjectName  = lineParts(3)
        End If

        If UBound(lineParts) > 4 Then
            Dim sFileName As String = lineParts(5)
            If sFileName Like "http://localhost/*" Then
                sFileName  = "c:\inetpub\wwwroot\" & Mid(sFileName, 18)
                sFileName  = Replace(sFileName, "/", "\")
            Else
                ' Any other path is taken as relative to the solution's directory.
                sFileName  = Me.SolutionFile.Directory & "\" & sFileName
            End If
            ProjectFileName  = sFileName
        End If

        If UBound(lineParts) > 6 Then
            ProjectGuid  = lineParts(7)
        End If

    End Sub

    Private m_SolutionFile as SolutionFile
    Public Property SolutionFile() as SolutionFile
      Get
        Return m_SolutionFile 
      End Get
      Set(ByVal Value As SolutionFile)
        m_SolutionFile = Value 
      End Set
    End Property 


    Private m_Project as VBProjectFile
    Public Property Project() as VBProjectFile
      Get
          ' Created lazily from ProjectFileName on first read, so ProjectFileName must be set
          ' before Project is used.
          If IsNothing(m_Project) Then
                m_Project = New VBProjectFile(ProjectFileName)
          End If
          Return m_Project

      End Get
      Set(ByVal Value As VBProjectFile)
        m_Project = Value 
      End Set
    End Property 


    Private m_PackageGuid As String
    Public Property PackageGuid() As String
        Get
            Return m_PackageGuid
        End Get
        Set(ByVal Value As String)
            m_PackageGuid = Value
        End Set
    End Property

    Private m_ProjectName As String
    Public Property ProjectName() As String
        Get
            Return m_ProjectName
        End Get
        Set(ByVal Value As String)
            m_ProjectName = Value
        End Set
    End Property


    Private m_ProjectFileName As String
    Public Property ProjectFileName() As String
        Get
            Return m_ProjectFileName
        End Get
        Set(ByVal Value As String)
            m_ProjectFileName = Value
        End Set
    End Property

    Private m_ProjectGuid As String
    Public Property ProjectGuid() As String
        Get
            Return m_ProjectGuid
        End Get
        Set(ByVal Value As String)
            m_ProjectGuid = Value
        End Set
    End Property

    Public Function IsVBProject() As Boolean
        ' Case-insensitive extension test after trimming; ProjectFileName must not be Nothing
        ' here.
        If ProjectFileName.ToUpper().Trim() Like "*.VBPROJ" Then
            Return True
        End If
        Return False
    End Function

End Class
