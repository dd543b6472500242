''' <summary>
''' Keyword token for Or. Its output depends on whether its logical line is an operator line.
''' </summary>
Public NotInheritable Class OrToken
    Inherits LogicalToken

#Region "New"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region " IsTokenToken Stuff "

    Public Overrides Function IsOrToken() As Boolean
        Return True
    End Function

#End Region

#Region " Keyword "

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Or"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        ' If we are in an operator line, then VB.Net "Or"
        ' has the action of |, but has the precedence of 
        ' ||
        If LogicalLine.IsOperatorLine() Then
            Return "|"
        End If

        ' Outside operator lines, Or is emitted as ||, the same output OrElseToken always
        ' produces.
        Return "||"
    End Function

#End Region

End Class
