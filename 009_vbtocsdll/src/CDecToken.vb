''' <summary>
''' Built-in conversion token for the CDec keyword; it always renders as the call name
''' System.Convert.ToDecimal, whatever qualifier is passed.
''' </summary>
Public NotInheritable Class CDecToken
    Inherits BuiltInFunctionToken
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CDec"
        End Get
    End Property
    Public Overrides Function IsCDecToken() As Boolean
        'copied automatically by MakeNodes add-in
        Return True
    End Function
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "System.Convert.ToDecimal"
    End Function
End Class
