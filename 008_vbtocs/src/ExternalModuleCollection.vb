''' <summary>
''' Collection of external modules. It adds nothing to its base.
''' </summary>
Public NotInheritable Class ExternalModuleCollection
    Inherits VBConverterObjectCollection

End Class
