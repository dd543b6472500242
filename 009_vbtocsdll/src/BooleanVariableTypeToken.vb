''' <summary>
''' Boolean type keyword; its output is ModCSharp.TargetBooleanType, so the emitted type name
''' follows the target language.
''' </summary>
Public NotInheritable Class BooleanVariableTypeToken
    Inherits VBVariableTypeToken



    Public Overrides Function IsBooleanVariableTypeToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Boolean"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ModCSharp.TargetBooleanType
    End Function

End Class
