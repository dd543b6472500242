''' <summary>
''' Abstract base for boolean literal keyword tokens, locking IsBooleanValueToken to True for every
''' subclass.
''' </summary>
Public MustInherit Class BooleanValueToken
    Inherits KeywordToken

    Public NotOverridable Overrides Function IsBooleanValueToken() As Boolean
        Return True
    End Function

End Class
