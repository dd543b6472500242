''' <summary>
''' Closes a Using block. ClosesLine returns Nothing, so no starting line type is named, and the
''' closing text comes from the base class.
''' </summary>
Public Class EndUsingLine
    Inherits AggregateClosureLine

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    '-------------------------------------------------------------------------------
    Public Overrides ReadOnly Property ClosesLine() As Type
        Get
            Return Nothing
        End Get
    End Property
End Class
