''' <summary>
''' Abstract base for built-in function keyword tokens, fixing IsBuiltInFunctionToken to True for
''' every subclass.
''' </summary>
Public MustInherit Class BuiltInFunctionToken
    Inherits KeywordToken
    Public NotOverridable Overrides Function IsBuiltInFunctionToken() As Boolean
        Return True
    End Function
End Class
