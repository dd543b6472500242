''' <summary>
''' Abstract base for logical lines that open no block; both constructors pass straight through to
''' LogicalLine, one taking an UndefinedLine.
''' </summary>
Public MustInherit Class NonAggregateLogicalLine
    Inherits LogicalLine

    '-------- reserved constructors --------------------------------------------
    Protected Sub New()
    End Sub

    '-------- UndefinedLine copy constructor -----------------------------------
    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
End Class
