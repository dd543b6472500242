' Abstract base for the three On Error GoTo forms. Its Match accepts any four-token "On Error GoTo
' x" line whatever x is, and each concrete subclass has its own Shared Match that narrows the test
' by the fourth token's text.
Option Explicit On 

Public MustInherit Class OnErrorGotoLine
    Inherits OnErrorLine

    '-------- reserved constructors --------------------------------------------
    Protected Sub New()
    End Sub

    '-------- UndefinedLine copy constructor -----------------------------------
    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    '-------- Determine if a ul matches an instance of this logical line class -
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' An exact count of four is required, so "On Error GoTo" with no target and lines with
            ' extra tokens both fail.
            If u.LogicalTokenCount <> 4 Then
                Return False
            End If
            If u.FirstLogicalToken.IsOnToken() _
                AndAlso u.SecondLogicalToken.IsErrorToken() _
                AndAlso u.ThirdLogicalToken.IsGotoToken() _
                Then
                Return True
            End If
            Return False
        End Get
    End Property

End Class
