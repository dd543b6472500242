''' <summary>
''' Abstract LogicalLine base that OnErrorLine derives from. It only forwards its constructors.
''' </summary>
Public MustInherit Class NonAggregateLogicalLine
    Inherits LogicalLine

    Protected Sub New()
        MyBase.new()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.new(ul)
    End Sub

End Class
