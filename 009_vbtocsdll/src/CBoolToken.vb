''' <summary>
''' Built-in conversion token for the CBool keyword; it renders as the call name
''' System.Convert.ToBoolean and ignores the qualifier argument.
''' </summary>
Public NotInheritable Class CBoolToken
    Inherits BuiltInFunctionToken
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CBool"
        End Get
    End Property
    Public Overrides Function IsCBoolToken() As Boolean
        Return True
    End Function
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "System.Convert.ToBoolean"
    End Function
End Class
