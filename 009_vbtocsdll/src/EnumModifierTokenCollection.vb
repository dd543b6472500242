''' <summary>
''' Modifier list for an Enum declaration; both constructors pass straight to
''' ModifierTokenCollection, which supplies all the behaviour.
''' </summary>
Public NotInheritable Class EnumModifierTokenCollection
Inherits ModifierTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

End Class
