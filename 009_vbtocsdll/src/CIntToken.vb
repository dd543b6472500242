''' <summary>
''' Built-in conversion token for the CInt keyword; it always renders as the call name
''' System.Convert.ToInt32, whatever qualifier is passed.
''' </summary>
Public NotInheritable Class CintToken
    Inherits BuiltInFunctionToken
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CInt"
        End Get
    End Property
    Public Overrides Function IsCIntToken() As Boolean
        'copied automatically by MakeNodes add-in
        Return True
    End Function
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "System.Convert.ToInt32"
    End Function
End Class
