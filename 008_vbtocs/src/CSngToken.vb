''' <summary>
''' Built-in function token for the CSng keyword; it translates to the System.Convert.ToSingle call
''' name and ignores any qualifier.
''' </summary>
Public NotInheritable Class CSngToken
    Inherits BuiltInFunctionToken

    Overrides Function IsCSngToken() As Boolean
        Return True
    End Function

    ReadOnly Overrides Property Keyword() As String
        Get
            Return "CSng"
        End Get
    End Property
    Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "System.Convert.ToSingle"
    End Function
End Class
