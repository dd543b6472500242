''' <summary>
''' The keyword token for VB "MyBase". Its converted text is read from ModCSharp.TargetMyBaseKeyword
''' rather than fixed here, so the output follows that setting.
''' </summary>
Public NotInheritable Class MyBaseToken
    Inherits KeywordToken

    Public Overrides Function IsMyBaseToken() As Boolean
        Return True
    End Function

#Region "Conversion Methods"

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "MyBase"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ModCSharp.TargetMyBaseKeyword
    End Function

#End Region

End Class
