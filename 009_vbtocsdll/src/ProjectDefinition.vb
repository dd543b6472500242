''' <summary>
''' Definition of a project in a solution file
''' </summary>
Public NotInheritable Class ProjectDefinition
    Inherits VBConverterObject
    Private m_PackageGuid As String
    Private m_ProjectName As String
    Private m_ProjectFileName As String
    Private m_ProjectGuid As String
    Private m_Project As VBProjectFile
    Private m_SolutionFile As SolutionFile

    Public Sub New()
        MyBase.new()
    End Sub


    ''' <summary>
    ''' Parse a project line from a solution file.
    ''' </summary>
    Public Sub New(ByVal solutionFile As SolutionFile, ByVal solutionLine As String)
        Me.New()
        Me.SolutionFile = solutionFile

        'Project("{F184B08F-C81C-45F6-A57F-5ABD9991F28F}") = 
        '"Name", 
        '"Name.vbproj", "{project guid}"

        Dim pieces() As String = Split(solutionLine, """")
        ' Splitting on the double quote puts each quoted value at an odd index. For Project("{A}")
        ' = "Name", "Name.vbproj", "{B}" the pieces are 1 = {A}, 3 = Name, 5 = Name.vbproj and 7 =
        ' {B}. Missing trailing values leave those properties unset.
        If UBound(pieces) > 0 Then Me.PackageGuid = pieces(1)
        If UBound(pieces) > 2 Then Me.ProjectName = pieces(3)
        If UBound(pieces) > 4 Then
            Dim s As String = pieces(5)
            ' A web project path drops its 17-character server prefix, is placed under the local
            ' web root, and has its slashes turned into backslashes. Any other path is taken as
            ' relative to the solution directory, its backslashes turned into this system's separator.
            If s Like "http://localhost/*" Then
                s = "c:\inetpub\wwwroot\" & Mid(s, 18)
                s = Replace(s, "/", "\")
            Else
                s = Me.SolutionFile.Directory & IO.Path.DirectorySeparatorChar & Replace(s, "\", IO.Path.DirectorySeparatorChar)
            End If
            Me.ProjectFileName = s
        End If
        If UBound(pieces) > 6 Then Me.ProjectGuid = pieces(7)
    End Sub


    ''' <summary>
    ''' the solution file in which this project is contained.
    ''' </summary>
    Public Property SolutionFile() As SolutionFile
        Get
            Return Me.m_SolutionFile
        End Get
        Set(ByVal value As SolutionFile)
            Me.m_SolutionFile = value
        End Set
    End Property

    ''' <summary>
    ''' This project
    ''' </summary>
    Public Property Project() As VBProjectFile
        Get
            ' The VBProjectFile is created from ProjectFileName on first read, so ProjectFileName
            ' must be set before Project is used.
            If IsNothing(Me.m_Project) Then
                Me.m_Project = New VBProjectFile(Me.ProjectFileName)
            End If
            Return Me.m_Project
        End Get
        Set(ByVal value As VBProjectFile)
            Me.m_Project = value
        End Set
    End Property

    ''' <summary>
    ''' The package ID associated with this project
    ''' </summary>
    Public Property PackageGuid() As String
        Get
            Return Me.m_PackageGuid
        End Get
        Set(ByVal value As String)
            Me.m_PackageGuid = value
        End Set
    End Property

    ''' <summary>
    ''' the name of this project
    ''' </summary>
    Public Property ProjectName() As String
        Get
            Return Me.m_ProjectName
        End Get
        Set(ByVal value As String)
            Me.m_ProjectName = value
        End Set
    End Property

    ''' <summary>
    ''' the project file name (including path) of this project
    ''' </summary>
    Public Property ProjectFileName() As String
        Get
            Return Me.m_ProjectFileName
        End Get
        Set(ByVal value As String)
            Me.m_ProjectFileName = value
        End Set
    End Property

    ''' <summary>
    ''' The project GUID of this project
    ''' </summary>
    Public Property ProjectGuid() As String
        Get
            Return Me.m_ProjectGuid
        End Get
        Set(ByVal value As String)
            Me.m_ProjectGuid = value
        End Set
    End Property
    ''' <summary>
    ''' Return True iff the project file is a VB project file.
    ''' </summary>
    Public Function IsVBProject() As Boolean
        ' Uppercasing and trimming make the extension test ignore case and surrounding spaces.
        If Me.ProjectFileName.ToUpper.Trim Like "*.VBPROJ" Then
            Return True
        End If
        Return False
    End Function

End Class
