''' <summary>
''' Wraps a row of the Project table, holding a project's names, conversion dates, pass number,
''' elapsed time, and the line, note, problem and error counts from its conversion. Besides the id
''' and row constructors, it can be built from a project file name, which FindProject resolves to an
''' id. Exists uses the same lookup, and IsConverted defers to the project's ProjectStatusTable.
''' </summary>
Public Class ProjectTable
    Inherits DatabaseTable

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal id As Integer)
        MyBase.New(id)
    End Sub

    Public Sub New(ByVal projectFileName As String)
        ' The file name is resolved to an id first. When nothing matches, the id is 0, the value
        ' Exists treats as not found, and that 0 is passed on to the id constructor.
        Me.New(FindProject(projectFileName))
    End Sub

    Public Sub New(ByVal row As Hashtable)
        MyBase.New(row)
    End Sub

    Public Overrides Function TableName() As String
        Return "Project"
    End Function

    Public Property CreatedDate() As DateTime
        Get
            ' CDate here, like the CDbl, CInt and CStr in the other getters, throws
            ' InvalidCastException when the column holds a value it cannot convert, such as
            ' DBNull.
            Return CDate(Me.row("CreatedDate"))
        End Get

        Set(ByVal Value As DateTime)
            SetRowValue("CreatedDate", Value)
        End Set
    End Property

    Public Property ElapsedTime() As Double
        Get
            Return CDbl(Me.row("ElapsedTime"))
        End Get

        Set(ByVal Value As Double)
            SetRowValue("ElapsedTime", Value)
        End Set
    End Property

    Public Property FinalPassNbr() As Integer
        Get
            Return CInt(Me.row("FinalPassNbr"))
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("FinalPassNbr", Value)
        End Set
    End Property

    Public Property LastConvertedDate() As DateTime
        Get
            Return CDate(Me.row("LastConvertedDate"))
        End Get

        Set(ByVal Value As DateTime)
            SetRowValue("LastConvertedDate", Value)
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

    ''' <summary>
    ''' Stored as its own column rather than derived from Name, so setting Name does not change it.
    ''' </summary>
    Public Property NameWithoutDirectory() As String
        Get
            Return CStr(Me.row("NameWithoutDirectory"))
        End Get

        Set(ByVal Value As String)
            SetRowValue("NameWithoutDirectory", Value)
        End Set
    End Property

    Public Property ProjectStatusId() As Integer
        Get
            Return CInt(Me.row("ProjectStatusId"))
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("ProjectStatusId", Value)
        End Set
    End Property

    Public Property TargetProjectName() As String
        Get
            Return CStr(Me.row("TargetProjectName"))
        End Get

        Set(ByVal Value As String)
            SetRowValue("TargetProjectName", Value)
        End Set
    End Property

    Public Property VBLinesOfCode() As Integer
        Get
            Return CInt(Me.row("VBLinesOfCode"))
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("VBLinesOfCode", Value)
        End Set
    End Property

    Public Property CSLinesOfCode() As Integer
        Get
            Return CInt(Me.row("CSLinesOfCode"))
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("CSLinesOfCode", Value)
        End Set
    End Property

    Public Property CSLinesInError() As Integer
        Get
            Return CInt(Me.row("CSLinesInError"))
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("CSLinesInError", Value)
        End Set
    End Property

    ''' <summary>
    ''' Kept as its own column; nothing here computes it from CSLinesOfCode or CSLinesInError.
    ''' </summary>
    Public Property PctAccurate() As Double
        Get
            Return CDbl(Me.row("PctAccurate"))
        End Get

        Set(ByVal Value As Double)
            SetRowValue("PctAccurate", Value)
        End Set
    End Property

    Public Property Notes() As Integer
        Get
            Return CInt(Me.row("Notes"))
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("Notes", Value)
        End Set
    End Property

    Public Property Problems() As Integer
        Get
            Return CInt(Me.row("Problems"))
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("Problems", Value)
        End Set
    End Property

    Public Property Errors() As Integer
        Get
            Return CInt(Me.row("Errors"))
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("Errors", Value)
        End Set
    End Property

    Public Function ProjectStatus() As ProjectStatusTable
        ' Creates a new ProjectStatusTable for the current status id on each call, so a changed
        ' ProjectStatusId is seen at once.
        Return New ProjectStatusTable(ProjectStatusId)
    End Function

    Public Shared Function Exists(ByVal projectFileName As String) As Boolean
        ' A FindProject result of 0 is read as no matching project; any other id means the project
        ' exists.
        Dim id As Integer = ModDatabase.FindProject(projectFileName)
        If id = 0 Then Return False
        Return True
    End Function

    Public Function IsConverted() As Boolean
        ' Builds the status object through ProjectStatus on each call and asks it; see
        ' ProjectStatusTable.IsConverted for which ids count.
        Return ProjectStatus.IsConverted()
    End Function
End Class
