' Modifier token for ReadOnly. It becomes C# 'readonly' only on variable declaration lines and
' renders empty otherwise. On property lines, read-only shows up instead as the get-only accessor
' list that PropertyLine builds.
Option Strict On
Option Explicit On


Public NotInheritable Class ReadOnlyToken
    Inherits ModifierToken

    Public Overrides Function IsReadOnlyToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "ReadOnly"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If LogicalLine.IsVariableDeclarationLine AndAlso TargetLanguage = TargetLanguageType.CSharp Then
            Return "readonly"
        Else
            Return ""
        End If
    End Function
End Class
