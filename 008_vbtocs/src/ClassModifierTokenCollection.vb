''' <summary>
''' Sealed subclass of ModifierTokenCollection that adds no behavior of its own; both constructors
''' pass their arguments straight to the base class.
''' </summary>
Public NotInheritable Class ClassModifierTokenCollection
    Inherits ModifierTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal TokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(TokenCollection, startIndex, endIndex)
    End Sub
End Class
