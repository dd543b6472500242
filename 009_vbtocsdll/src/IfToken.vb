''' <summary>
''' Keyword token for If, identified through IsIfToken and written as lower-case if in the target
''' language.
''' </summary>
Public NotInheritable Class IfToken

    Inherits KeywordToken

    Sub New()

        MyBase.New()

    End Sub

    Public Overrides Function IsIfToken() As Boolean

        Return True

    End Function

    Overrides ReadOnly Property Keyword() As String
        Get
            Keyword = "If"
        End Get
    End Property
    Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Return "if"

    End Function

End Class
