''' <summary>
''' The modifier collection that NamespaceLine.CreateModifierCollection builds over a token range.
''' It adds nothing to its base.
''' </summary>
Public NotInheritable Class NamespaceModifierTokenCollection
    Inherits ModifierTokenCollection

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, _
    ByVal startIndex As Integer, ByVal endIndex As Integer)

        MyBase.new(tokenCollection, startIndex, endIndex)
    End Sub

End Class
