''' <summary>
''' Keyword token for the VB Class keyword. It converts to lowercase class and answers True to
''' IsClassToken for type checks.
''' </summary>
Public NotInheritable Class ClassToken
    Inherits KeywordToken

    Public Sub New()
    End Sub

    Public Overrides Function IsClassToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Class"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "class"
    End Function
End Class
