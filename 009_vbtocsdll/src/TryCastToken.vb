''' <summary>
''' Represents the TryCast conversion keyword: it reports that keyword, answers True to
''' IsTryCastToken, and adds no translated text of its own.
''' </summary>
Public NotInheritable Class TryCastToken
    Inherits TypeConversionToken

    ''' <summary>
    ''' Overridden so callers can tell TryCast apart from other conversion tokens.
    ''' </summary>
    Public Overrides Function IsTryCastToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "TryCast"
        End Get
    End Property
    ''' <summary>
    ''' The TryCast keyword itself emits no text.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ""
    End Function
End Class
