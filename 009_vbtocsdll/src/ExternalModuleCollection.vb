''' <summary>
''' Collection type over VBConverterObjectCollection that adds only a constructor.
''' </summary>
Public NotInheritable Class ExternalModuleCollection
    Inherits VBConverterObjectCollection

    Public Sub New()
        MyBase.new()
    End Sub

End Class
