''' <summary>
''' Wraps one ConversionNoteType row, the link that ConversionNoteTable follows to reach a note's
''' severity. Properties read and write columns of the inherited row hashtable, with setters tracked
''' through SetRowValue. CompilerErrorType and ConversionNoteSeverity follow the stored ids to newly
''' constructed table objects, re-reading the database on each call.
''' </summary>
Public Class ConversionNoteTypeTable
    Inherits DatabaseTable

    Public Sub New()
        MyBase.new()
    End Sub
    Public Sub New(ByVal id As Integer)
        MyBase.new(id)
    End Sub
    Public Sub New(ByVal row As System.Collections.Hashtable)
        MyBase.new(row)
    End Sub
    Public Overrides Function TableName() As String
        Return "ConversionNoteType"
    End Function

    Public Property Active() As Boolean
        Get
            Return CBool(row("Active"))
        End Get
        Set(ByVal Value As Boolean)
            SetRowValue("Active", Value)
        End Set
    End Property

    Public Property CompilerErrorTypeId() As Integer
        Get
            Return CInt(row("CompilerErrorTypeId"))
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("CompilerErrorTypeId", Value)
        End Set
    End Property

    ''' <summary>
    ''' ConversionNoteSeverity builds its result from this id; a missing column converts to 0
    ''' through CInt.
    ''' </summary>
    Public Property ConversionNoteSeverityId() As Integer
        Get
            Return CInt(row("ConversionNoteSeverityId"))
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("ConversionNoteSeverityId", Value)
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

    Public Property LongDescription() As String
        Get
            Return CStr(row("LongDescription"))
        End Get
        Set(ByVal Value As String)
            SetRowValue("LongDescription", Value)
        End Set
    End Property

    Public Property ShortDescription() As String
        Get
            Return CStr(row("ShortDescription"))
        End Get
        Set(ByVal Value As String)
            SetRowValue("ShortDescription", Value)
        End Set
    End Property


    ''' <summary>
    ''' Returns a new object per call, loaded from the database unless CompilerErrorTypeId is 0.
    ''' </summary>
    Public Function CompilerErrorType() As CompilerErrorTypeTable
        Return New CompilerErrorTypeTable(CompilerErrorTypeId)
    End Function

    ''' <summary>
    ''' If the stored id is 0 no read happens and the returned row is empty, so its IsValid is
    ''' False.
    ''' </summary>
    Public Function ConversionNoteSeverity() As ConversionNoteSeverityTable
        Return New ConversionNoteSeverityTable(ConversionNoteSeverityId)
    End Function
End Class
