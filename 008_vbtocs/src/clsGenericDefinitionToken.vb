''' <summary>
''' Declares a collection type for generic type definitions and a single-definition type, each with
''' a default constructor and one taking a logical line with start and end indexes.
''' </summary>
Public Class GenericTypeDefinitionCollection
    Inherits VBConverterObjectCollection

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        Me.New()

    End Sub
End Class

Public Class GenericTypeDefinition
    Inherits VBConverterObject

    Public Sub New()
        MyBase.New()

    End Sub

    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        Me.New()
    End Sub

End Class
