''' <summary>
''' Keyword token for VB's IsNot, flagged through IsIsNotToken and written as "is" in C#. The
''' token's own output carries no negation.
''' </summary>
Public NotInheritable Class IsNotToken
    Inherits KeywordToken

    Public Overrides Function IsIsNotToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "IsNot"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "is"
    End Function
End Class
