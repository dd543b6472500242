' Keyword token for Loop; its IsLoopToken answer is what LoopLine.Match tests on a line's first
' logical token.
Option Strict Off
Public NotInheritable Class LoopToken
    Inherits KeywordToken

    Public Overrides Function IsLoopToken() As Boolean
        Return True
    End Function

#Region " Overridden properties "
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Loop"
        End Get
    End Property
#End Region
End Class
