''' <summary>
''' Keyword token for Enum. EnumLine uses it twice: Match looks for it anywhere on a line, and
''' IdentifyingTokenType names it as the token that identifies the declaration.
''' </summary>
Public NotInheritable Class EnumToken
    Inherits KeywordToken

    '-------------------------------------------------------------------------------
    Public Sub New()
        MyBase.New()
    End Sub
    '-------------------------------------------------------------------------------
    Public Overrides Function IsEnumToken() As Boolean
        Return True
    End Function
    '-------------------------------------------------------------------------------
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Enum"
        End Get
    End Property
    '-------------------------------------------------------------------------------
End Class
