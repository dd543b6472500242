''' <summary>
''' Abstract keyword base shared by ByRefToken and ByValToken, sealing IsByRefOrByValToken to True.
''' </summary>
Public MustInherit Class ByRefOrByValToken
    Inherits KeywordToken

    Protected Sub New()
    End Sub

    Public NotOverridable Overrides Function IsByRefOrByValToken() As Boolean
        Return True
    End Function

End Class
