''' <summary>
''' Modifier collection that ModuleLine builds over the tokens before Module; its behaviour is
''' inherited from ModifierTokenCollection.
''' </summary>
Public NotInheritable Class ModuleModifierTokenCollection
    Inherits ModifierTokenCollection
    Sub New()
        MyBase.New()
    End Sub
    Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
End Class
