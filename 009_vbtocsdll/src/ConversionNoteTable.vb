''' <summary>
''' Wraps one ConversionNote row. Its typed properties map one-to-one to columns of the inherited
''' row hashtable, and setters route through SetRowValue so changes are tracked for Update. The
''' lookup functions turn the stored foreign-key ids into related table objects. Each call
''' constructs a new object by id, which reads its row afresh unless the id is 0, and no result is
''' cached.
''' </summary>
Public Class ConversionNoteTable
    Inherits DatabaseTable
    Public Sub New()
        MyBase.new()
    End Sub
    ''' <summary>
    ''' Reads the note row with this id; id 0 skips the read and leaves an empty row, which reports
    ''' IsAdd.
    ''' </summary>
    Public Sub New(ByVal id As Integer)
        MyBase.new(id)
    End Sub
    Public Sub New(ByVal row As System.Collections.Hashtable)
        MyBase.new(row)
    End Sub
    Public Overrides Function TableName() As String
        Return "ConversionNote"
    End Function
    Public Property AfterLineText() As String
        Get
            Return CStr(row("AfterLineText"))
        End Get
        Set(ByVal Value As String)
            SetRowValue("AfterLineText", Value)
        End Set
    End Property

    Public Property BeforeLineText() As String
        Get
            Return CStr(row("BeforeLineText"))
        End Get
        Set(ByVal Value As String)
            SetRowValue("BeforeLineText", Value)
        End Set
    End Property

    ''' <summary>
    ''' A missing column reads as Nothing from the hashtable, which CInt turns into 0; CompilerError
    ''' then builds an object with no row loaded.
    ''' </summary>
    Public Property CompilerErrorId() As Integer
        Get
            Return CInt(row("CompilerErrorId"))
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("CompilerErrorId", Value)
        End Set
    End Property

    Public Property ConversionNoteTypeId() As Integer
        Get
            Return CInt(row("ConversionNoteTypeId"))
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("ConversionNoteTypeId", Value)
        End Set
    End Property

    Public Property CreatedDate() As Date
        Get
            Return CDate(row("CreatedDate"))
        End Get
        Set(ByVal Value As Date)
            SetRowValue("CreatedDate", Value)
        End Set
    End Property

    Public Property FileId() As Integer
        Get
            Return CInt(row("FileId"))
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("FileId", Value)
        End Set
    End Property

    Public Property GetLinesFromCompilerError() As Boolean
        Get
            Return CBool(row("GetLinesFromCompilerError"))
        End Get
        Set(ByVal Value As Boolean)
            SetRowValue("GetLinesFromCompilerError", Value)
        End Set
    End Property

    Public Property LineNbr() As Integer
        Get
            Return CInt(row("LineNbr"))
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("LineNbr", Value)
        End Set
    End Property

    Public Property ProjectId() As Integer
        Get
            Return CInt(row("ProjectId"))
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("ProjectId", Value)
        End Set
    End Property

    Public Property VBLineNbr() As Integer
        Get
            Return CInt(row("VBLineNbr"))
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("VBLineNbr", Value)
        End Set
    End Property

    Public Property VBLineText() As String
        Get
            Return CStr(row("VBLineText"))
        End Get
        Set(ByVal Value As String)
            SetRowValue("VBLineText", Value)
        End Set
    End Property


    ''' <summary>
    ''' Each call builds a fresh CompilerErrorTable; with CompilerErrorId 0 its row stays empty, its
    ''' Id reads as 0 and IsValid is False.
    ''' </summary>
    Public Function CompilerError() As CompilerErrorTable
        Return New CompilerErrorTable(CompilerErrorId)
    End Function

    ''' <summary>
    ''' Same pattern as CompilerError, keyed by ConversionNoteTypeId.
    ''' </summary>
    Public Function ConversionNoteType() As ConversionNoteTypeTable
        Return New ConversionNoteTypeTable(ConversionNoteTypeId)
    End Function

    ''' <summary>
    ''' Goes through the note type to its severity, so this costs two row reads; any exception along
    ''' that chain, such as a failed column conversion, yields Nothing instead.
    ''' </summary>
    Public Function ConversionNoteSeverity() As ConversionNoteSeverityTable
        Try
            Return ConversionNoteType.ConversionNoteSeverity
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Project and File follow the same fresh-object-per-call pattern for their ids.
    ''' </summary>
    Public Function Project() As ProjectTable
        Return New ProjectTable(ProjectId)
    End Function

    Public Function File() As FileTable
        Return New FileTable(FileId)
    End Function

End Class
