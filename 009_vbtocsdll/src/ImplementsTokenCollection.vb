''' <summary>
''' Typed token collection whose range constructor hands a source collection and start and end
''' indexes to the base.
''' </summary>
Public NotInheritable Class ImplementsTokenCollection

    Inherits TokenCollection

    Sub New()

        MyBase.New()

    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)

        MyBase.New(tokenCollection, startIndex, endIndex)

    End Sub

End Class
