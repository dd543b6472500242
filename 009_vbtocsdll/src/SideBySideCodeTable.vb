''' <summary>
''' Record type for a SideBySideCode table row pairing a converted C# line with its Visual Basic
''' source line, each given by number and text. The constructors pass a fresh record, an id or an
''' existing row hashtable to DatabaseTable. Getters read the row hashtable directly, while setters
''' go through SetRowValue.
''' </summary>
Public Class SideBySideCodeTable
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
        Return "SideBySideCode"
    End Function

    Public Property CSLineNbr() As Integer
        Get
            Return row("CSLineNbr")
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("CSLineNbr", Value)
        End Set
    End Property

    Public Property CSLineText() As String
        Get
            Return row("CSLineText")
        End Get
        Set(ByVal Value As String)
            SetRowValue("CSLineText", Value)
        End Set
    End Property

    Public Property VBLineNbr() As Integer
        Get
            Return row("VBLineNbr")
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("VBLineNbr", Value)
        End Set
    End Property

    Public Property VBLineText() As String
        Get
            Return row("VBLineText")
        End Get
        Set(ByVal Value As String)
            SetRowValue("VBLineText", Value)
        End Set
    End Property
End Class
