''' <summary>
''' Indexes identifiers by their upper-cased fully qualified name, and also by the name without its
''' module part when that differs, so that either form finds the same token.
''' </summary>
Public NotInheritable Class FullyQualifiedIdentifierIndexedCollection
    Inherits IdentifierIndexedCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Sub Add(ByVal t As IdentifierToken)
        Dim fn As String = t.FullyQualifiedName().ToUpper
        Add(fn, t)
        If t.FullyQualifiedNameWithoutModule().ToUpper <> fn Then Add(t.FullyQualifiedNameWithoutModule().ToUpper, t)
    End Sub

End Class
