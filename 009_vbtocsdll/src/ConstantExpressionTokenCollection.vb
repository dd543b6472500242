''' <summary>
''' Holds a constant's value expression as an initializer token collection, sliced from a line's
''' tokens between two indices.
''' </summary>
Public NotInheritable Class ConstantExpressionTokenCollection
    Inherits VariableConstantInitializerTokenCollection

#Region "Constructors"

    Public Sub New()

    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, _
                   ByVal startIndex As Integer, _
                   ByVal endIndex As Integer)

        MyBase.New(tokenCollection, startIndex, endIndex)

    End Sub

#End Region


End Class
