' Keyword token for VB's Then; it answers True to the IsThenToken test and gives Then as its
' keyword text.
Option Strict On

Public NotInheritable Class ThenToken
    Inherits KeywordToken

#Region " New Code "
    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides Function IsThenToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Then"
        End Get
    End Property

#End Region
End Class
