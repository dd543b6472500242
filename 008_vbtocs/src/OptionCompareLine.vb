' Option Compare line. Match needs at least two tokens, Option then Compare; any tokens after
' those do not change the result. It adds no behavior beyond OptionLine.
Imports System
Imports System.Text.RegularExpressions

Public NotInheritable Class OptionCompareLine
    Inherits OptionLine

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.new(ul)
    End Sub

    Public Overloads Shared ReadOnly Property Match( _
    ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 2 Then Return False
            If u.FirstLogicalToken.IsOptionToken() AndAlso _
            u.SecondLogicalToken.IsCompareToken() Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

End Class
