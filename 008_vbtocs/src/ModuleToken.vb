''' <summary>
''' Keyword token for VB 'Module', which ModuleLine searches for when parsing; it always translates
''' to 'class'.
''' </summary>
Public NotInheritable Class ModuleToken
    Inherits KeywordToken

    Public Overrides Function IsModuleToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Module"
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "class"
    End Function
End Class
