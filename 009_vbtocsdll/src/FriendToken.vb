''' <summary>
''' Visibility token for Friend; it renders as the C# keyword internal.
''' </summary>
Public NotInheritable Class FriendToken
    Inherits VisibilityToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsFriendToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Friend"
        End Get
    End Property

    ''' <summary>
    ''' Any target other than C#, including J#, gets an empty string, so this visibility word does
    ''' not appear in that output.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If TargetLanguage = TargetLanguageType.CSharp Then
            Return "internal"
        Else
            Return ""
        End If
    End Function
End Class
