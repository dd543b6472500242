''' <summary>
''' A collection of conversion problems that adds nothing to VBConverterObjectCollection.
''' </summary>
Public NotInheritable Class ConversionProblemCollection
    Inherits VBConverterObjectCollection
End Class
