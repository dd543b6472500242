''' <summary>
''' Modifier collection for enum declarations, built by EnumLine over the token range from
''' startIndex to endIndex; all parsing and output come from ModifierTokenCollection.
''' </summary>
Public NotInheritable Class EnumModifierTokenCollection
    Inherits ModifierTokenCollection
    '-------------------------------------------------------------------------------
    Public Sub New()
        MyBase.New()
    End Sub
    '-------------------------------------------------------------------------------
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.new(tokenCollection, startIndex, endIndex)
    End Sub
    '-------------------------------------------------------------------------------
End Class
