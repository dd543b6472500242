''' <summary>
''' Built-in function token for the CStr keyword; it translates to the System.Convert.ToString call
''' name and ignores any qualifier.
''' </summary>
Public NotInheritable Class CStrToken
    Inherits BuiltInFunctionToken

    Overrides Function IsCStrToken() As Boolean
        Return True
    End Function

    ReadOnly Overrides Property Keyword() As String
        Get
            Return "CStr"
        End Get
    End Property

    Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "System.Convert.ToString"
    End Function


End Class
