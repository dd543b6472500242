' Keyword token for Me: IsMeToken flags it, and conversion emits ModCSharp.TargetMeKeyword, which
' is "this" for C#.
Option Strict Off
Public NotInheritable Class MeToken
    Inherits KeywordToken

    Public Overrides Function IsMeToken() As Boolean
        Return True
    End Function

#Region " Overridden properties "
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Me"
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ModCSharp.TargetMeKeyword
    End Function
#End Region

End Class
