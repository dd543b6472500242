' An empty TokenCollection subclass with only a parameterless constructor.
Option Strict On
Option Explicit On 

Public NotInheritable Class ConditionalLogicalTokenCollection
    Inherits TokenCollection


    Public Sub New()
        MyBase.New()
    End Sub


End Class
