''' <summary>
''' For CS0052, points the shared inconsistent-accessibility fix at the declaration of a field's
''' type. Only variable declaration lines qualify; the type of their first definition is followed to
''' its defining logical line, and a failure on the way yields Nothing. ForceFix returns True, and
''' the conversion note reports a changed field type visibility.
''' </summary>
Public NotInheritable Class CompilerErrorCS0052
    Inherits CompilerErrorInconsistantAccessibility
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Overrides Function LogicalLineToChangeVisibilityOn() As LogicalLine
        Dim ll As LogicalLine = LogicalLine()
        If ll Is Nothing Then Return Nothing
        If Not ll.IsVariableDeclarationLine Then Return Nothing
        'we are dealing with a variable
        Dim vdl As VariableDeclarationLine = CType(ll, VariableDeclarationLine)
        ' Only the first declared variable is examined, even if the line declares several.
        Dim vd As VariableDefinition = CType(vdl.Definitions.Contents(0), VariableDefinition)
        If vd Is Nothing Then Return Nothing
        Try
            ' A type that is not a TypeNameToken or has no definition throws and is turned into
            ' Nothing.
            ll = CType(vd.Type, TypeNameToken).Definition.LogicalLine
        Catch
            Return Nothing
        End Try
        Return ll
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
