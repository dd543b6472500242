''' <summary>
''' Keyword token for Option. It answers True to IsOptionToken, which the option lines' Match tests
''' check on an undefined line's first logical token.
''' </summary>
Public NotInheritable Class OptionToken
    Inherits KeywordToken

#Region "New"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region " IsTokenToken Stuff "

    Public Overrides Function IsOptionToken() As Boolean
        Return True
    End Function

#End Region

#Region " Keyword "

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Option"
        End Get
    End Property

#End Region

End Class
