''' <summary>
''' Collection of type-name tokens that adds nothing to the identifier-reference token collection it
''' inherits.
''' </summary>
Public NotInheritable Class TypeNameTokenCollection
    Inherits IdentifierReferenceTokenCollection

End Class
