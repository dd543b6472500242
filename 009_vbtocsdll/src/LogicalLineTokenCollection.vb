Option Strict On
''' <summary>
''' Adds no members; it only marks a token collection as holding a logical line's tokens.
''' </summary>
Public NotInheritable Class LogicalLineTokenCollection
    Inherits LineTokenCollection
    'This is just the class identifying logical tokens
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal line As LineAbstract)
        MyBase.New(line)
    End Sub
End Class
