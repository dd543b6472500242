''' <summary>
''' Supplies CompilerErrorInconsistantAccessibility with the line to change for CS0052, a field type
''' less accessible than the field. For a variable declaration line it returns the definition line
''' of the first declared variable's type. Any other line, a missing first definition, or a type
''' that is not a resolvable TypeNameToken yields Nothing. ForceFix answers True, and the conversion
''' note reports changed field type visibility.
''' </summary>
Public NotInheritable Class CompilerErrorCS0052
    Inherits CompilerErrorInconsistantAccessibility

    Public Sub New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
              ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Overrides Function LogicalLineToChangeVisibilityOn() As LogicalLine
        Dim errorLine As LogicalLine
        Dim varDeflogicalLine As VariableDeclarationLine
        Dim varDef As VariableDefinition
        Dim typeDefLine As LogicalLine

        errorLine = LogicalLine()

        If errorLine Is Nothing Then
            Return Nothing
        ElseIf Not errorLine.IsVariableDeclarationLine Then
            Return Nothing
        End If

        varDeflogicalLine = errorLine

        varDef = varDeflogicalLine.Definitions.Contents(0)

        If varDef Is Nothing Then
            Return Nothing
        End If

        Try
            typeDefLine = CType(varDef.Type, TypeNameToken).Definition.LogicalLine()
            Return typeDefLine
        Catch
            Return Nothing
        End Try
    End Function

    Protected Overrides Function ForceFix() As Boolean
        Return True
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0052"
    End Function

    Protected Overrides Function ConversionNoteType() As ModConversionNoteType.ConversionNoteType
        Return ModConversionNoteType.ConversionNoteType.Changed_field_type_visibility
    End Function
End Class
