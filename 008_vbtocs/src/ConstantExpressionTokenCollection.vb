' Holds the initializer tokens of a constant definition, and ConstantDefinition creates it for the
' value; both constructors forward unchanged to VariableConstantInitializerTokenCollection.
Option Strict On
Option Explicit On 

Public NotInheritable Class ConstantExpressionTokenCollection
    Inherits VariableConstantInitializerTokenCollection

    Public Sub New()

        MyBase.New()

    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, _
                        ByVal startIndex As Integer, _
                        ByVal endIndex As Integer)

        MyBase.New(tokenCollection, startIndex, endIndex)


    End Sub


End Class
