Public NotInheritable Class CDblToken
    Inherits BuiltInFunctionToken
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CDbl"
        End Get
    End Property
    Public Overrides Function IsCDblToken() As Boolean
        'copied automatically by MakeNodes add-in
        Return True
    End Function
    ''' <summary>
    ''' The qualifier argument is ignored, so the output is the same for every call.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "System.Convert.ToDouble"
    End Function
End Class
