''' <summary>
''' Typed accessors for one row of the ProblemType table. The row links each problem type to a level
''' and a severity by id.
''' </summary>
Public Class ProblemTypeTable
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
    ''' Base-class code that calls TableName gets ProblemType from this override.
    ''' </summary>
    Public Overrides Function TableName() As String
        TableName = "ProblemType"
    End Function

#Region "Field Property Accessors"

    Public Property Active() As Boolean
        Get
            ' Active, like ShowResults, converts the stored Object to Boolean implicitly, so a
            ' DBNull value throws InvalidCastException rather than reading as False.
            Active = row("Active")
        End Get

        Set(ByVal Value As Boolean)
            SetRowValue("Active", Value)
        End Set
    End Property

    Public Property CreatedDate() As Date
        Get
            CreatedDate = row("CreatedDate")
        End Get

        Set(ByVal Value As Date)
            SetRowValue("CreatedDate", Value)
        End Set
    End Property

    ''' <summary>
    ''' Level is a separate string column; ProblemLevel() builds from ProblemLevelId instead, and
    ''' setting one does not update the other.
    ''' </summary>
    Public Property Level() As String
        Get
            Level = row("Level")
        End Get

        Set(ByVal Value As String)
            SetRowValue("Level", Value)
        End Set
    End Property

    Public Property LongDescription() As String
        Get
            LongDescription = row("LongDescription")
        End Get

        Set(ByVal Value As String)
            SetRowValue("LongDescription", Value)
        End Set
    End Property

    Public Property ProblemLevelId() As Integer
        Get
            ' This is the id that ProblemLevel() builds from; nothing here checks that a matching
            ' ProblemLevel row exists.
            ProblemLevelId = row("ProblemLevelId")
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("ProblemLevelId", Value)
        End Set
    End Property

    Public Property ProblemSeverityId() As Integer
        Get
            ' The value converts implicitly to Integer, so a DBNull here throws and
            ' ProblemSeverity() fails for a row with no severity.
            ProblemSeverityId = row("ProblemSeverityId")
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("ProblemSeverityId", Value)
        End Set
    End Property

    Public Property ShortDescription() As String
        Get
            ShortDescription = row("ShortDescription")
        End Get

        Set(ByVal Value As String)
            SetRowValue("ShortDescription", Value)
        End Set
    End Property

    Public Property ShowResults() As Boolean
        Get
            ShowResults = row("ShowResults")
        End Get

        Set(ByVal Value As Boolean)
            SetRowValue("ShowResults", Value)
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Builds a new ProblemLevelTable from ProblemLevelId on each call.
    ''' </summary>
    Public Function ProblemLevel() As ProblemLevelTable
        ' A new object is built on every call, so callers that test several properties of the
        ' level can hold the result instead of calling again.
        ProblemLevel = New ProblemLevelTable(ProblemLevelId)
    End Function

    ''' <summary>
    ''' Builds a new ProblemSeverityTable from ProblemSeverityId on each call.
    ''' ProblemTable.ProblemSeverity reaches the severity through here.
    ''' </summary>
    Public Function ProblemSeverity() As ProblemSeverityTable
        ' ProblemSeverityId is read at the moment of the call, so after the setter changes it, the
        ' next call returns the newly chosen severity.
        ProblemSeverity = New ProblemSeverityTable(ProblemSeverityId)
    End Function
End Class
