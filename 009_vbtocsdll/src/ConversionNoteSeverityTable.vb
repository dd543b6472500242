''' <summary>
''' Wraps one row of the ConversionNoteSeverity table as typed properties over the inherited row
''' hashtable. Getters convert the stored value with CDate, CStr or CInt. Setters go through
''' SetRowValue, so edits are tracked for the next Update. The three constructors start empty, load
''' by id, or adopt an existing row.
''' </summary>
Public Class ConversionNoteSeverityTable
    Inherits DatabaseTable

    Public Sub New()
        MyBase.new()
    End Sub
    ''' <summary>
    ''' Loading by id reads the row from the database; id 0 leaves the row empty, as for a new
    ''' record.
    ''' </summary>
    Public Sub New(ByVal id As Integer)
        MyBase.new(id)
    End Sub
    Public Sub New(ByVal row As System.Collections.Hashtable)
        MyBase.new(row)
    End Sub
    Public Overrides Function TableName() As String
        Return "ConversionNoteSeverity"
    End Function
    Public Property CreatedDate() As Date
        Get
            Return CDate(row("CreatedDate"))
        End Get
        Set(ByVal Value As Date)
            SetRowValue("CreatedDate", Value)
        End Set
    End Property

    Public Property Description() As String
        Get
            Return CStr(row("Description"))
        End Get
        Set(ByVal Value As String)
            SetRowValue("Description", Value)
        End Set
    End Property

    Public Property ImageIndex() As Integer
        Get
            Return CInt(row("ImageIndex"))
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("ImageIndex", Value)
        End Set
    End Property


End Class
