' Keyword token for VB Const; ConstantDeclarationLine.Match looks for this type to recognise a
' constant declaration.
Option Strict On
Option Explicit On 

Public NotInheritable Class ConstToken
    Inherits KeywordToken

    Public Overrides Function IsConstToken() As Boolean

        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String

        Get
            Return "Const"
        End Get
    End Property
End Class
