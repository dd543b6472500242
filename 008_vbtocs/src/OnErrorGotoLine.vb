' Abstract base for On Error GoTo lines. Match requires exactly four tokens, On, Error and GoTo
' followed by any fourth token. The subclasses narrow this by the fourth value: "0", "-1" or a
' label.
Imports System

Public MustInherit Class OnErrorGotoLine
    Inherits OnErrorLine

    Protected Sub New()
        MyBase.new()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.new(ul)
    End Sub

    Public Overloads Shared ReadOnly Property Match( _
    ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount <> 4 Then Return False
            If u.FirstLogicalToken.IsOnToken() AndAlso _
            u.SecondLogicalToken.IsErrorToken() AndAlso _
            u.ThirdLogicalToken.IsGotoToken() Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

End Class
