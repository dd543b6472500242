''' <summary>
''' Modifier collection built by InterfaceLine.CreateModifierCollection. It takes the same token
''' range as ModifierTokenCollection and adds no behavior.
''' </summary>
Public NotInheritable Class InterfaceModifierTokenCollection
    Inherits ModifierTokenCollection
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, _
                ByVal startIndex As Integer, _
                ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
End Class
