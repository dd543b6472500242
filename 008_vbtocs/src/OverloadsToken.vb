''' <summary>
''' Keyword token for Overloads. It identifies itself through IsOverloadsToken and converts to an
''' empty string, so it contributes no text to the target output.
''' </summary>
Public NotInheritable Class OverloadsToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsOverloadsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Overloads"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ""
    End Function

End Class
