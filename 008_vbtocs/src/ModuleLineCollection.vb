''' <summary>
''' Logical line collection typed for module lines; adds nothing to LogicalLineCollection.
''' </summary>
Public NotInheritable Class ModuleLineCollection
    Inherits LogicalLineCollection
    Sub New()
        MyBase.New()
    End Sub
End Class
