''' <summary>
''' Wraps one ProjectStatus row as typed properties over the DatabaseTable base. The three
''' constructors start empty, from an id, or from an existing Hashtable row. Getters convert the
''' stored Object implicitly, and setters go through SetRowValue. IsConverted groups status ids
''' using the ModProjectStatus enum.
''' </summary>
Public Class ProjectStatusTable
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
        TableName = "ProjectStatus"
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
#End Region

    ''' <summary>
    ''' Or on two Boolean comparisons acts as a logical or; unlike OrElse it evaluates both sides,
    ''' which here only costs a second comparison.
    ''' </summary>
    Public Function IsConverted() As Boolean
        ' Status ids 3 and 4 both count as converted. Every other id, including any added later,
        ' counts as not converted.
        IsConverted = (Id = ModProjectStatus.ProjectStatus.Converted_Successfully Or Id = ModProjectStatus.ProjectStatus.Converted_With_Errors)
    End Function
End Class
