''' <summary>
''' Closing line of a Select block that reports SelectLine as what it closes and carries a
''' HasValidTermination flag.
''' </summary>
Public NotInheritable Class EndSelectLine
    Inherits AggregateClosureLine

    ''' <summary>
    ''' Starts as False; nothing in this class sets or reads it.
    ''' </summary>
    Private m_HasValidTermination As Boolean = False

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Property HasValidTermination() As Boolean
        Get
            Return m_HasValidTermination
        End Get
        Set(ByVal Value As Boolean)
            m_HasValidTermination = Value
        End Set
    End Property

    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(SelectLine)
        End Get
    End Property

    Public Overrides Function IsEndSelectLine() As Boolean
        Return True
    End Function

End Class
