''' <summary>
''' Token for the built-in CObj conversion. It converts to an empty string, so no function name is
''' written for it in the target language.
''' </summary>
Public NotInheritable Class CObjToken
    Inherits BuiltInFunctionToken

    Public Overrides Function IsCObjToken() As Boolean
        Return True
    End Function

#Region "literal"
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CObj"
        End Get
    End Property
#End Region

#Region "Conversion to target language"
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ""
    End Function
#End Region
End Class
