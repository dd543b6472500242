Option Explicit On 

''' <summary>
''' Sealed keyword token holding no state; its identity test and keyword text are fixed constants.
''' </summary>
Public NotInheritable Class OptionToken
    Inherits KeywordToken
    '-------- Identification properties ----------------------------------------
    Public Overrides Function IsOptionToken() As Boolean
        ' Always True, so callers can tell this token apart through the overridable test.
        Return True
    End Function
    '-------- Keyword ----------------------------------------------------------
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Option"
        End Get
    End Property

End Class
