''' <summary>
''' Typed accessors over one row of the Project table: each getter reads a column by name and each
''' setter goes through SetRowValue. Besides the usual id, row and empty constructors, a project can
''' be loaded by file name through ModDatabase.FindProject. Exists uses the same lookup to test for
''' a project without loading it. ProjectStatus and IsConverted reach the project's status row by
''' building a ProjectStatusTable from ProjectStatusId.
''' </summary>
Public Class ProjectTable
    Inherits DatabaseTable

    Public Sub New()
    End Sub

    Public Sub New(ByVal id As Integer)
        MyBase.New(id)
    End Sub

    ''' <summary>
    ''' Overload resolution picks this constructor for a String argument and the id constructor for
    ''' an Integer, so a numeric string still goes through the name lookup.
    ''' </summary>
    Public Sub New(ByVal projectFileName As String)
        ' Resolves the file name to an id first. When no project matches, FindProject gives 0, the
        ' value Exists reads as absent, and that 0 is passed to the id constructor.
        Me.New(ModDatabase.FindProject(projectFileName))
    End Sub

    Public Sub New(ByVal row As Hashtable)
        MyBase.New(row)
    End Sub

    Public Overrides Function TableName() As String
        TableName = "Project"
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

    Public Property ElapsedTime() As Double
        Get
            ElapsedTime = row("ElapsedTime")
        End Get

        Set(ByVal Value As Double)
            SetRowValue("ElapsedTime", Value)
        End Set
    End Property

    Public Property FinalPassNbr() As Integer
        Get
            FinalPassNbr = row("FinalPassNbr")
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("FinalPassNbr", Value)
        End Set
    End Property

    Public Property LastConvertedDate() As Date
        Get
            LastConvertedDate = row("LastConvertedDate")
        End Get

        Set(ByVal Value As Date)
            SetRowValue("LastConvertedDate", Value)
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

    Public Property NameWithoutDirectory() As String
        Get
            NameWithoutDirectory = row("NameWithoutDirectory")
        End Get

        Set(ByVal Value As String)
            SetRowValue("NameWithoutDirectory", Value)
        End Set
    End Property

    Public Property ProjectStatusId() As Integer
        Get
            ProjectStatusId = row("ProjectStatusId")
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("ProjectStatusId", Value)
        End Set
    End Property

    Public Property TargetProjectName() As String
        Get
            TargetProjectName = row("TargetProjectName")
        End Get

        Set(ByVal Value As String)
            SetRowValue("TargetProjectName", Value)
        End Set
    End Property


    Public Property VBLinesOfCode() As Integer
        Get
            VBLinesOfCode = row("VBLinesOfCode")
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("VBLinesOfCode", Value)
        End Set
    End Property
    Public Property CSLinesOfCode() As Integer
        Get
            CSLinesOfCode = row("CSLinesOfCode")
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("CSLinesOfCode", Value)
        End Set
    End Property
    Public Property CSLinesInError() As Integer
        Get
            CSLinesInError = row("CSLinesInError")
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("CSLinesInError", Value)
        End Set
    End Property

    Public Property PctAccurate() As Double
        Get
            PctAccurate = CInt(row("PctAccurate"))
        End Get

        Set(ByVal Value As Double)
            SetRowValue("PctAccurate", Value)
        End Set
    End Property

    Public Property Notes() As Integer
        Get
            Notes = row("Notes")
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("Notes", Value)
        End Set
    End Property

    Public Property Problems() As Integer
        Get
            Problems = row("Problems")
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("Problems", Value)
        End Set
    End Property

    Public Property Errors() As Integer
        Get
            Errors = row("Errors")
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("Errors", Value)
        End Set
    End Property

#End Region

    Public Function ProjectStatus() As ProjectStatusTable
        ' Each call constructs a new ProjectStatusTable from the current ProjectStatusId.
        ProjectStatus = New ProjectStatusTable(ProjectStatusId)
    End Function

    ''' <summary>
    ''' Return True iff a project with the given file name is in the database
    ''' </summary>
    Public Overloads Shared Function Exists(ByVal projectFileName As String) As Boolean
        ' An id of 0 means no project with that file name was found.
        Dim projectId As Integer = ModDatabase.FindProject(projectFileName)
        If projectId = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Overloads Function IsConverted() As Boolean
        ' Delegates to the status row, so ProjectStatusTable decides whether a project counts as
        ' converted, and a fresh status object is built each time.
        IsConverted = ProjectStatus.IsConverted
    End Function
End Class
