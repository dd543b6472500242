Option Explicit On 

'''class SpecialCharacterToken
''' <summary>
''' Base for special-character keyword tokens; every subclass answers True to
''' IsSpecialCharacterToken.
''' </summary>
Public MustInherit Class SpecialCharacterToken
    Inherits KeywordToken
    '''constructor SpecialCharacterToken()
    Protected Sub New()
        MyBase.New()
    End Sub
    Public Overrides Function IsSpecialCharacterToken() As Boolean
        Return True
    End Function
    '''constructor SpecialCharacterToken(logicalLineTokenCollection, logicalLineIndex)
    Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
        MyBase.new(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub
End Class
'''end class
