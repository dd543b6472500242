''' <summary>
''' The modifier list for Namespace lines, made by NamespaceLine.CreateModifierCollection. Both
''' constructors pass straight through to the base collection.
''' </summary>
Public NotInheritable Class NamespaceModifierTokenCollection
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
