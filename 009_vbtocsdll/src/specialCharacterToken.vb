''' <summary>
''' Abstract base for special-character keyword tokens, marking them through IsSpecialCharacterToken
''' and passing the line's token collection, position and attribute flag to KeywordToken.
''' </summary>
Public MustInherit Class SpecialCharacterToken
    Inherits KeywordToken

    Protected Sub New()
        MyBase.New()
    End Sub
    Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub

    Public Overrides Function IsSpecialCharacterToken() As Boolean
        Return True
    End Function
End Class
