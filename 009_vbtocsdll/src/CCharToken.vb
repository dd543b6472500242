''' <summary>
''' Built-in conversion token for the CChar keyword; it always renders as the call name
''' System.Convert.ToChar, whatever qualifier is passed.
''' </summary>
Public NotInheritable Class CCharToken
    Inherits BuiltInFunctionToken
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CChar"
        End Get
    End Property
    Public Overrides Function IsCCharToken() As Boolean
        'copied automatically by MakeNodes add-in
        Return True
    End Function
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "System.Convert.ToChar"
    End Function
End Class
