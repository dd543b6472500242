''' <summary>
''' Gives typed access to one row of the Problem table: each getter reads the row under a column
''' name and converts it to the property type, and each setter hands the new value to SetRowValue.
''' The constructors pass an id or a prepared row to the base class, or leave the object unloaded.
''' Related records are reached by building a ProjectTable, FileTable or ProblemTypeTable from the
''' stored foreign key. Severity and short description are read one step further, through the
''' problem type.
''' </summary>
Public Class ProblemTable
    Inherits DatabaseTable

    Public Sub New()
    End Sub

    Public Sub New(ByVal id As Integer)
        MyBase.New(id)
    End Sub

    Public Sub New(ByVal row As Hashtable)
        MyBase.New(row)
    End Sub

    Public Overrides Function TableName() As String
        TableName = "Problem"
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

    Public Property FileId() As Integer
        Get
            FileId = row("FileId")
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("FileId", Value)
        End Set
    End Property

    Public Property Line() As String
        Get
            ' Any exception while reading or converting the column gives an empty string instead
            ' of propagating.
            Try
                Line = row("Line")
            Catch
                Return ""
            End Try
        End Get

        Set(ByVal Value As String)
            SetRowValue("Line", Value)
        End Set
    End Property

    Public Property LineNumber() As Integer
        Get
            LineNumber = row("LineNumber")
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("LineNumber", Value)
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

    Public Property ProblemTypeId() As Integer
        Get
            ProblemTypeId = row("ProblemTypeId")
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("ProblemTypeId", Value)
        End Set
    End Property

    Public Property ProjectId() As Integer
        Get
            ProjectId = row("ProjectId")
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("ProjectId", Value)
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Builds a new ProjectTable from the current ProjectId on every call, so a caller that needs
    ''' it repeatedly can keep the result.
    ''' </summary>
    Public Function Project() As ProjectTable
        Project = New ProjectTable(ProjectId)
    End Function

    Public Function File() As FileTable
        File = New FileTable(FileId)
    End Function

    Public Function ProblemType() As ProblemTypeTable
        ProblemType = New ProblemTypeTable(ProblemTypeId)
    End Function

    Public Function ProblemSeverity() As ProblemSeverityTable
        ' A failure anywhere in the chain, whether loading the problem type or its severity, is
        ' swallowed and Nothing is returned.
        Try
            ProblemSeverity = ProblemType.ProblemSeverity
            Exit Function
        Catch
        End Try

        ProblemSeverity = Nothing
    End Function

    Public Overloads Function ShortDescription() As String
        ' As in ProblemSeverity, any exception falls through to an empty string.
        Try
            ShortDescription = ProblemType.ShortDescription
            Exit Function
        Catch
        End Try

        Return ""
    End Function
End Class
