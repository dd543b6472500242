''' <summary>
''' Wraps one row of the ProblemType table as typed properties. Each getter reads a column from the
''' inherited row by its exact column name and converts it with a VB cast. Each setter passes the
''' column name and the new value to SetRowValue. The two id columns, ProblemLevelId and
''' ProblemSeverityId, can be turned into their own table objects through ProblemLevel and
''' ProblemSeverity.
''' </summary>
Public Class ProblemTypeTable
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

    Public Overrides Function TableName() As String
        Return "ProblemType"
    End Function

    Public Property Active() As Boolean
        Get
            ' CBool accepts Boolean, numeric or "True"/"False" text, but a value it cannot
            ' convert, such as DBNull, throws InvalidCastException; the other getters' casts
            ' behave the same way.
            Return CBool(Me.row("Active"))
        End Get

        Set(ByVal Value As Boolean)
            SetRowValue("Active", Value)
        End Set
    End Property

    Public Property CreatedDate() As DateTime
        Get
            Return CDate(Me.row("CreatedDate"))
        End Get

        Set(ByVal Value As DateTime)
            SetRowValue("CreatedDate", Value)
        End Set
    End Property

    Public Property Level() As String
        Get
            ' Level is kept as text, separate from the numeric ProblemLevelId below, and setting
            ' one does not change the other.
            Return CStr(Me.row("Level"))
        End Get

        Set(ByVal Value As String)
            SetRowValue("Level", Value)
        End Set
    End Property

    Public Property LongDescription() As String
        Get
            Return CStr(Me.row("LongDescription"))
        End Get

        Set(ByVal Value As String)
            SetRowValue("LongDescription", Value)
        End Set
    End Property

    Public Property ProblemLevelId() As Integer
        Get
            Return CInt(Me.row("ProblemLevelId"))
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("ProblemLevelId", Value)
        End Set
    End Property

    Public Property ProblemSeverityId() As Integer
        Get
            Return CInt(Me.row("ProblemSeverityId"))
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("ProblemSeverityId", Value)
        End Set
    End Property

    Public Property ShortDescription() As String
        Get
            Return CStr(Me.row("ShortDescription"))
        End Get

        Set(ByVal Value As String)
            SetRowValue("ShortDescription", Value)
        End Set
    End Property

    Public Property ShowResults() As Boolean
        Get
            Return CBool(Me.row("ShowResults"))
        End Get

        Set(ByVal Value As Boolean)
            SetRowValue("ShowResults", Value)
        End Set
    End Property

    ''' <summary>
    ''' A new ProblemLevelTable is built from the current ProblemLevelId on every call; nothing is
    ''' cached, so a changed id is picked up the next time.
    ''' </summary>
    Public Function ProblemLevel() As ProblemLevelTable
        Return New ProblemLevelTable(ProblemLevelId)
    End Function

    ''' <summary>
    ''' Same pattern as ProblemLevel, for the severity id.
    ''' </summary>
    Public Function ProblemSeverity() As ProblemSeverityTable
        Return New ProblemSeverityTable(ProblemSeverityId)
    End Function

End Class
