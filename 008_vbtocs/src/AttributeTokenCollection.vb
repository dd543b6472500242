' Token collection for attribute contents. It adds nothing to TokenCollection and only forwards
' the empty and sub-range constructors.
Option Strict Off
Option Explicit On

Public Class AttributeTokenCollection
    Inherits TokenCollection
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

End Class
