''' <summary>
''' Collection of InspectorObject items, with an Add overload that wraps a name and value into a new
''' item.
''' </summary>
Public NotInheritable Class InspectorObjects
    Inherits VBConverterObjectCollection
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub Add(ByVal name As String, ByVal value As Object)
        Add(New InspectorObject(name, value))
    End Sub
End Class
