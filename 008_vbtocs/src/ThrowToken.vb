' Keyword token for VB's Throw; ThrowLine.Match looks for it as a line's first logical token to
' recognise a Throw statement.
Imports vbtocs.LogicalLine

Public NotInheritable Class ThrowToken
    Inherits KeywordToken
#Region " New Code "
    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsThrowToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Throw"
        End Get
    End Property
#End Region
End Class
