''' <summary>
''' Built-in conversion token for the CDate keyword; it renders as the call name
''' System.Convert.ToDateTime and ignores the qualifier.
''' </summary>
Public NotInheritable Class CDateToken
    Inherits BuiltInFunctionToken
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CDate"
        End Get
    End Property
    Public Overrides Function IsCDateToken() As Boolean
        Return True
    End Function
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "System.Convert.ToDateTime"
    End Function
End Class
