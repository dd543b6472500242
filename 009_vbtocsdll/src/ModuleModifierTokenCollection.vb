''' <summary>
''' The modifier list for Module declarations. Both constructors pass straight through to the base
''' collection, the second over a start-to-end token range.
''' </summary>
Public NotInheritable Class ModuleModifierTokenCollection
    Inherits ModifierTokenCollection

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

#End Region

End Class
