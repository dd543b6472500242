''' <summary>
''' Holds the variable definitions of one declaration line. The base collection gets its
''' VariableDefinition objects through two overrides: CreateDefinition returns a new one for a token
''' range, and AddDefinition creates one and adds it directly.
''' </summary>
Public NotInheritable Class VariableDefinitionCollection
    Inherits VariableConstantDefinitionCollection


#Region " Constructors "

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(line, startIndex, endIndex)
    End Sub

#End Region

#Region " Abstract Overrides "

    Protected Overrides Function CreateDefinition(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantDefinition
        Return New VariableDefinition(line, startIndex, endIndex)
    End Function

    Protected Overrides Sub AddDefinition(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        Add(New VariableDefinition(line, startIndex, endIndex))
    End Sub

#End Region

End Class
