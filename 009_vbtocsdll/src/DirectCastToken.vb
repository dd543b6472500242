''' <summary>
''' Type-conversion token for the DirectCast keyword, recognized through IsDirectCastToken and its
''' keyword text.
''' </summary>
Public NotInheritable Class DirectCastToken
    Inherits TypeConversionToken

    Public Overrides Function IsDirectCastToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "DirectCast"
        End Get
    End Property


End Class
