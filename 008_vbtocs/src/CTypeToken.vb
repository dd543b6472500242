''' <summary>
''' Type-conversion token for CType that translates to empty text; TypeConversionStatement, which
''' records itself on the token, builds the conversion.
''' </summary>
Public NotInheritable Class CTypeToken
    Inherits TypeConversionToken

    Overrides Function IsCTypeToken() As Boolean
        Return True
    End Function

    ReadOnly Overrides Property Keyword() As String
        Get
            Return "CType"
        End Get
    End Property

    Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ""
    End Function

End Class
