''' <summary>
''' Abstract keyword base whose subclasses answer true to IsInformationFunctionToken.
''' </summary>
Public MustInherit Class InformationFunctionToken
    Inherits KeywordToken
    Public Overrides Function IsInformationFunctionToken() As Boolean
        Return True
    End Function
End Class
