''' <summary>
''' Type token for the Visual Basic Short type, recognised through IsShortVariableTypeToken and
''' written in C# as short.
''' </summary>
Public NotInheritable Class ShortVariableTypeToken
    Inherits VBVariableTypeToken

    Public Overrides Function IsShortVariableTypeToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Short"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "short"
    End Function
End Class
