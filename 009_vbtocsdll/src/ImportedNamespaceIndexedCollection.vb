''' <summary>
''' Indexed set of namespace names keyed by the name itself; adding a name already present is
''' silently ignored.
''' </summary>
Public NotInheritable Class ImportedNamespaceIndexedCollection

    Inherits VBConverterIndexedObjectCollection

    Sub New()

        MyBase.New()

    End Sub

    Overloads Sub Add(ByVal nameSpaceName As String)

        If Not Me.Contains(nameSpaceName) Then Add(nameSpaceName, nameSpaceName)

    End Sub

End Class
