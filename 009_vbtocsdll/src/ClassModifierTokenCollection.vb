' Modifier collection for class declarations, built over a start-to-end index range of a line's
' tokens; it adds no behaviour of its own.
Option Strict On
Public NotInheritable Class ClassModifierTokenCollection
    Inherits ModifierTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
End Class
