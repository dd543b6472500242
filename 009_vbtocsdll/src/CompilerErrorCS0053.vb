' Finds, for CS0053 (a property or event type less accessible than its member), the line whose
' visibility the base class raises. An event line leads to the definition line of its delegate,
' and a variable declaration line leads to the definition of its first variable's type. Other
' lines, and any failure to resolve a definition, yield Nothing.
Imports vbtocsdll.ModConversionNoteType.ConversionNoteType

Public NotInheritable Class CompilerErrorCS0053
    Inherits CompilerErrorInconsistantAccessibility

    Public Sub New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
              ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Overrides Function LogicalLineToChangeVisibilityOn() As LogicalLine
        Dim errorLine As LogicalLine
        Dim delegVarLine As VariableDeclarationLine
        Dim delegVar As VariableDefinition
        Dim typeDefLine As LogicalLine

        errorLine = LogicalLine()

        If errorLine Is Nothing Then
            Return Nothing
        ElseIf errorLine.IsEventLine() Then
            Dim evtLine As EventLine

            ' The definition line is assigned to a DelegateLine, so a line of another kind, or a
            ' missing definition, throws, and the method answers Nothing.
            evtLine = errorLine
            Try
                Dim delegLine As DelegateLine

                delegLine = evtLine.Delegate.Definition.LogicalLine()
                Return delegLine
            Catch
                Return Nothing
            End Try
        ElseIf Not errorLine.IsVariableDeclarationLine Then
            Return Nothing
        End If

        delegVarLine = errorLine
        ' Only the first declared variable decides the type, as in the field case.
        delegVar = delegVarLine.Definitions.Contents(0)

        If delegVar Is Nothing Then
            Return Nothing
        End If

        Try
            typeDefLine = CType(delegVar.Type, TypeNameToken).Definition.LogicalLine()
            Return typeDefLine
        Catch
            Return Nothing
        End Try
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0053"
    End Function

    Protected Overrides Function ConversionNoteType() As ModConversionNoteType.ConversionNoteType
        Return Changed_property_type_visibility
    End Function
End Class
