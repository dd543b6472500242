''' <summary>
''' In-memory pair of a Visual Basic line and the C# line produced from it, holding each side's text
''' and line number. It mirrors the fields of SideBySideCodeTable but keeps them in private fields
''' rather than a row, so the numbers stay 0 and the texts Nothing until set.
''' </summary>
Public NotInheritable Class SideBySideLine
    Inherits VBConverterObject

    Private m_VbText As String
    Private m_CsText As String
    Private m_VbLineNbr As Integer
    Private m_CsLineNbr As Integer

    Public Sub New()
        MyBase.New()
    End Sub

    Public Property VbText() As String
        Get
            Return m_VbText
        End Get
        Set(ByVal Value As String)
            m_VbText = Value
        End Set
    End Property

    Public Property CsText() As String
        Get
            Return m_CsText
        End Get
        Set(ByVal Value As String)
            m_CsText = Value
        End Set
    End Property

    Public Property VbLineNbr() As Integer
        Get
            Return m_VbLineNbr
        End Get
        Set(ByVal Value As Integer)
            m_VbLineNbr = Value
        End Set
    End Property

    Public Property CsLineNbr() As Integer
        Get
            Return m_CsLineNbr
        End Get
        Set(ByVal Value As Integer)
            m_CsLineNbr = Value
        End Set
    End Property
End Class
