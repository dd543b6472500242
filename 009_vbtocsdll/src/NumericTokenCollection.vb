' Token collection type with no members of its own. Its range constructor passes the source
' collection and the start and end indexes unchanged to TokenCollection.
Option Explicit On 

Public NotInheritable Class NumericTokenCollection
    Inherits TokenCollection
    '-------- reserved constructors --------------------------------------------
    Public Sub New()
        MyBase.New()
    End Sub
    '-------- other constructors -----------------------------------------------
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
End Class
