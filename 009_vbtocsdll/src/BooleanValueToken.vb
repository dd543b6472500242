''' <summary>
''' Abstract keyword base for boolean literal tokens, sealing IsBooleanValueToken to True.
''' </summary>
Public MustInherit Class BooleanValueToken
    Inherits KeywordToken

    Protected Sub New()
    End Sub

    Public NotOverridable Overrides Function IsBooleanValueToken() As Boolean
        Return True
    End Function

End Class
