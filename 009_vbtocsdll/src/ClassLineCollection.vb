' Holds class lines keyed by upper-cased name; a later class with the same name, in any letter
' case, is skipped.
Option Strict On
Public NotInheritable Class ClassLineCollection
    Inherits VBConverterIndexedObjectCollection

    Public Overloads Sub Add(ByVal c As ClassLine)
        If Me((CType(c.Name, IdentifierToken).Value.ToUpper)) Then Exit Sub
        MyBase.Add(CType(c.Name, IdentifierToken).Value.ToUpper, c)
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub
End Class
