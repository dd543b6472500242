' Block-opening logical line for Using, built from an unclassified line.
Option Strict On
Option Explicit On

Public Class UsingLine
    Inherits AggregateLogicalLine

    Public Sub New(ByVal ul As UndefinedLine)

        MyBase.New(ul)

    End Sub

End Class
