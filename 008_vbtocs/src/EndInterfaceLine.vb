''' <summary>
''' Closes an Interface block. Its output comes from the base closure line.
''' </summary>
Public NotInheritable Class EndInterfaceLine
    Inherits AggregateClosureLine

    '-------------------------------------------------------------------------------
    Public Sub New()
        MyBase.New()
    End Sub
    '-------------------------------------------------------------------------------
    Public Sub New(ByVal ul As UndefinedLine)
        ' Passes the scanned UndefinedLine unchanged to the base constructor; this class keeps no
        ' state of its own.
        MyBase.New(ul)
    End Sub
    '-------------------------------------------------------------------------------
    Public Overrides ReadOnly Property ClosesLine() As Type
        Get
            ' Returns the type of the opening line, InterfaceLine, not an instance of it.
            Return GetType(InterfaceLine)
        End Get
    End Property
    '-------------------------------------------------------------------------------
End Class
