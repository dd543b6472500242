' Token collection type for type names, built entirely by the IdentifierReferenceTokenCollection
' base.
Option Strict On
Option Explicit On


Public NotInheritable Class TypeNameTokenCollection
    Inherits IdentifierReferenceTokenCollection
    Public Sub New()
        MyBase.New()
    End Sub


End Class
