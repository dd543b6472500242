''' <summary>
''' Represents the Friend visibility keyword. In C# output it becomes "internal", and for any other
''' target language it renders as an empty string, so no modifier is written.
''' </summary>
Public NotInheritable Class FriendToken
    Inherits VisibilityToken

    Public Overrides Function IsFriendToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Friend"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If TargetLanguage = TargetLanguageType.CSharp Then
            Return "internal"
        Else
            Return ""
        End If
    End Function
End Class
