''' <summary>
''' Wraps a row of the ProjectStatus table, with a description, an image index and a creation date,
''' plus IsConverted, which classifies a status by its row id.
''' </summary>
Public Class ProjectStatusTable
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
        Return "ProjectStatus"
    End Function

    Public Property CreatedDate() As DateTime
        Get
            Return CDate(Me.row("CreatedDate"))
        End Get

        Set(ByVal Value As DateTime)
            SetRowValue("CreatedDate", Value)
        End Set
    End Property

    Public Property Description() As String
        Get
            Return CStr(Me.row("Description"))
        End Get

        Set(ByVal Value As String)
            SetRowValue("Description", Value)
        End Set
    End Property

    Public Property ImageIndex() As Integer
        Get
            Return CInt(Me.row("ImageIndex"))
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("ImageIndex", Value)
        End Set
    End Property

    Public Function IsConverted() As Boolean
        ' Decides purely on the row's Id: 3 and 4 count as converted, and every other id returns
        ' False, whatever the description says.
        If Id = 3 OrElse Me.Id = 4 Then Return True
        Return False

    End Function


End Class
