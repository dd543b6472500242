' Collection of constant definitions for one Const line. CreateDefinition and AddDefinition both
' build a ConstantDefinition over the given token range, so the items become constants rather than
' variables.
Option Strict On
Option Explicit On 

Public NotInheritable Class ConstantDefinitionCollection
    Inherits VariableConstantDefinitionCollection
    
    Public Sub New()
        MyBase.New()

    End Sub
    Public Sub New(ByVal line As LogicalLine, _
                ByVal startIndex As Integer, _
                ByVal endIndex As Integer)
        MyBase.New(line, startIndex, endIndex)

    End Sub

    Protected Overrides Function CreateDefinition( _
            ByVal line As LogicalLine, _
            ByVal startIndex As Integer, _
            ByVal endIndex As Integer) _
                As VariableConstantDefinition

        Return New ConstantDefinition(line, startIndex, endIndex)

    End Function
    ''' <summary>
    ''' Adds the definition directly instead of returning it, building the same object that
    ''' CreateDefinition builds.
    ''' </summary>
    Protected Overrides Sub AddDefinition(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)


        Add(New ConstantDefinition(line, startIndex, endIndex))

    End Sub

End Class
