''' <summary>
''' The keyword token for VB "Module". It converts to the bare word "class", and ModuleLine adds the
''' sealed or final modifier in front of it.
''' </summary>
Public NotInheritable Class ModuleToken
    Inherits KeywordToken

    Public Overrides Function IsModuleToken() As Boolean
        Return True
    End Function

#Region "Conversion Methods"

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Module"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "class"
    End Function

#End Region

End Class
