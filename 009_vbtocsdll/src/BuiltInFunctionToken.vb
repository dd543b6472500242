''' <summary>
''' Abstract keyword base for built-in function tokens, sealing IsBuiltInFunctionToken to True.
''' </summary>
Public MustInherit Class BuiltInFunctionToken
    Inherits KeywordToken

    Protected Sub New()
    End Sub

    Public NotOverridable Overrides Function IsBuiltInFunctionToken() As Boolean
        Return True
    End Function

End Class
