''' <summary>
''' Typed accessors for one row of the ProblemSeverity table.
''' </summary>
Public Class ProblemSeverityTable
    Inherits DatabaseTable

    ''' <summary>
    ''' With no explicit base call, VB calls DatabaseTable's parameterless constructor implicitly,
    ''' so the object starts with whatever row that constructor sets up.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal id As Integer)
        MyBase.New(id)
    End Sub

    ''' <summary>
    ''' Wraps a row Hashtable the caller already holds, as an alternative to building from an id.
    ''' </summary>
    Public Sub New(ByVal row As Hashtable)
        MyBase.New(row)
    End Sub

    ''' <summary>
    ''' Overrides DatabaseTable's TableName, so base-class code that calls it gets the
    ''' ProblemSeverity table.
    ''' </summary>
    Public Overrides Function TableName() As String
        TableName = "ProblemSeverity"
    End Function

#Region "Field Property Accessors"

    Public Property CreatedDate() As Date
        Get
            ' The stored Object converts implicitly to Date, so a DBNull in this column cannot
            ' convert and throws InvalidCastException.
            CreatedDate = row("CreatedDate")
        End Get

        Set(ByVal Value As Date)
            ' Writes go through SetRowValue while reads index row directly, so the column key
            ' string must match exactly in the getter and the setter.
            SetRowValue("CreatedDate", Value)
        End Set
    End Property

    Public Property Description() As String
        Get
            Description = row("Description")
        End Get

        Set(ByVal Value As String)
            SetRowValue("Description", Value)
        End Set
    End Property

    Public Property ImageIndex() As Integer
        Get
            ImageIndex = row("ImageIndex")
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("ImageIndex", Value)
        End Set
    End Property

    Public Property ShowWarningMessage() As Boolean
        Get
            ShowWarningMessage = row("ShowWarningMessage")
        End Get

        Set(ByVal Value As Boolean)
            SetRowValue("ShowWarningMessage", Value)
        End Set
    End Property

    Public Property WarningMessage() As String
        Get
            WarningMessage = row("WarningMessage")
        End Get

        Set(ByVal Value As String)
            SetRowValue("WarningMessage", Value)
        End Set
    End Property

    Public Property WarningTitle() As String
        Get
            WarningTitle = row("WarningTitle")
        End Get

        Set(ByVal Value As String)
            SetRowValue("WarningTitle", Value)
        End Set
    End Property
#End Region

    ''' <summary>
    ''' The four severity checks compare against fixed row ids: 1 is critical, 2 high, 3 medium and
    ''' 4 low. Changing those ids in the database changes what these functions report.
    ''' </summary>
    Public Function IsCritical() As Boolean
        ' The first = assigns the result and the second compares Id with the enum member; an Id
        ' that matches none of the four members makes every Is check return False.
        IsCritical = Id = ModProblemSeverity.ProblemSeverity.Critical
    End Function

    Public Function IsHigh() As Boolean
        IsHigh = Id = ModProblemSeverity.ProblemSeverity.High
    End Function

    Public Function IsMedium() As Boolean
        IsMedium = Id = ModProblemSeverity.ProblemSeverity.Medium
    End Function

    Public Function IsLow() As Boolean
        IsLow = Id = ModProblemSeverity.ProblemSeverity.Low
    End Function

End Class
