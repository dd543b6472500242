''' <summary>
''' Builds ConstantDefinition objects for the constants of a Const line, plugging them into the
''' shared variable and constant definition collection through its two factory overrides.
''' </summary>
Public NotInheritable Class ConstantDefinitionCollection
    Inherits vbtocsdll.VariableConstantDefinitionCollection

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal line As LogicalLine, _
                   ByVal startIndex As Integer, _
                   ByVal endIndex As Integer)
        MyBase.New(line, startIndex, endIndex)

    End Sub

#End Region

    ''' <summary>
    ''' Creates a definition for the token range from startIndex to endIndex and returns it to the
    ''' caller.
    ''' </summary>
    Protected Overrides Function CreateDefinition(ByVal line As LogicalLine, _
                                              ByVal startIndex As Integer, _
                                              ByVal endIndex As Integer) As VariableConstantDefinition

        Return New ConstantDefinition(line, startIndex, endIndex)

    End Function

    ''' <summary>
    ''' Unlike CreateDefinition, this adds the new definition to the collection instead of returning
    ''' it.
    ''' </summary>
    Protected Overrides Sub AddDefinition(ByVal line As LogicalLine, _
                                       ByVal startIndex As Integer, _
                                       ByVal endIndex As Integer)
        Me.Add(New ConstantDefinition(line, startIndex, endIndex))
    End Sub

End Class
