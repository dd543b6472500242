''' <summary>
''' Built-in conversion token for the CByte keyword; unlike its siblings, its target call name comes
''' from the shared ModCSharp.TargetCByteFunction setting instead of a literal string.
''' </summary>
Public NotInheritable Class CByteToken
    Inherits BuiltInFunctionToken
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CByte"
        End Get
    End Property
    Public Overrides Function IsCByteToken() As Boolean
        'copied automatically by MakeNodes add-in
        Return True
    End Function
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ModCSharp.TargetCByteFunction
    End Function
End Class
