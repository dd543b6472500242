''' <summary>
''' The operator token for VB "Mod", converted to the "%" operator. IsModulusToken lets callers
''' identify it without a type check.
''' </summary>
Public NotInheritable Class ModulusToken
    Inherits MathematicalOperatorToken

    Public Overrides Function IsModulusToken() As Boolean
        Return True
    End Function

#Region "Conversion Methods"

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Mod"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "%"
    End Function

#End Region

End Class
