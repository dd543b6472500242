Public NotInheritable Class ThenToken
    Inherits KeywordToken

    ''' <summary>
    ''' Public constructor.
    ''' </summary>
    ''' <remarks>
    ''' Called by the TokenCollection's _
    ''' token creator procedures ProcessBuffer() and subBreakupBufferOnWhiteSpace().
    ''' </remarks>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Lets callers recognise Then through the token's own method.
    ''' </summary>
    Public Overrides Function IsThenToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            ' The VB keyword text this token stands for.
            Return "Then"
        End Get
    End Property
End Class
