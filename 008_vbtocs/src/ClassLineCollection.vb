Public NotInheritable Class ClassLineCollection
    Inherits VBConverterIndexedObjectCollection

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Keys are upper-cased class names, so names differing only by case collide. The first class
    ''' added wins and later ones are dropped without error.
    ''' </summary>
    Public Overloads Sub Add(ByVal c As ClassLine)
        If Me.Item(CType(c.Name, IdentifierToken).Value.ToUpper) IsNot Nothing Then
            'We had a case where a project referenced a .NET file that ended
            'up with two public classes of the same name (there were two
            'different packaging and deployment projects named "SetupProject1.vbp"
            'within the same project.  Then a variable of type Setup was declared
            '(seems there was one Setup class in the .dll and one in the .exe) and VB useed
            'the one in the .dll no matter what.  So want to avoid adding it to the bug list
            'more than once.
        Else
            MyBase.Add(CType(c.Name, IdentifierToken).Value.ToUpper, CObj(c))
        End If
    End Sub
End Class
