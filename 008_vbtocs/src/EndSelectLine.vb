''' <summary>
''' Closes a Select block and records whether it ended validly.
''' </summary>
Public NotInheritable Class EndSelectLine
    Inherits AggregateClosureLine

#Region " Private Instance Fields "
    ''' <summary>
    ''' Stays False until code outside this class sets it.
    ''' </summary>
    Private m_HasValidTermination As Boolean = False
#End Region

    '-------------------------------------------------------------------------------
    Public Sub New()
        ' The parameterless constructor leaves all setup to AggregateClosureLine.
        MyBase.New()
    End Sub
    '-------------------------------------------------------------------------------
    Public Sub New(ByVal ul As UndefinedLine)
        ' Passes the scanned UndefinedLine unchanged to the base constructor.
        MyBase.New(ul)
    End Sub
    '-------------------------------------------------------------------------------
    Public Property HasValidTermination() As Boolean
        Get
            ' Returns the flag as last set; a new instance reports False.
            Return m_HasValidTermination
        End Get
        Set(ByVal Value As Boolean)
            ' The value is not checked, so any caller can set or clear the flag at any time, and
            ' the last write wins.
            m_HasValidTermination = Value
        End Set
    End Property

    '-------------------------------------------------------------------------------
    Public Overrides ReadOnly Property ClosesLine() As Type
        Get
            ' Pairs this closure with SelectLine, the opening line type it ends.
            Return GetType(SelectLine)
        End Get
    End Property
    '-------------------------------------------------------------------------------
    Public Overrides Function IsEndSelectLine() As Boolean
        ' Overrides the base test so callers can recognise a Select closure without checking its
        ' type.
        Return True
    End Function
    '-------------------------------------------------------------------------------
End Class
