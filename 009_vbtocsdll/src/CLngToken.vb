Public NotInheritable Class CLngToken
    Inherits BuiltInFunctionToken

    Public Overrides Function IsCLngToken() As Boolean
        Return True
    End Function

#Region "literal"
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CLng"
        End Get
    End Property
#End Region

#Region "Conversion to target language"
    ''' <summary>
    ''' CLng becomes a call to System.Convert.ToInt64 in both target languages.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "System.Convert.ToInt64"
    End Function
#End Region
End Class
