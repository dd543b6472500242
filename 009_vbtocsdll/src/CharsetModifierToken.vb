''' <summary>
''' CharSet: The token used to define a charset of an import statement
''' </summary>
Public MustInherit Class CharsetModifierToken
    Inherits KeywordToken
    ''' <summary>
    ''' Protected, so only subclasses create instances.
    ''' </summary>
    Protected Sub New()
        'do nothing
    End Sub
    ''' <summary>
    ''' NotOverridable, so every charset modifier subclass reports True.
    ''' </summary>
    Public NotOverridable Overrides Function IsCharsetModifierToken() As Boolean
        'copied automatically by MakeNodes add-in
        Return True
    End Function
End Class
