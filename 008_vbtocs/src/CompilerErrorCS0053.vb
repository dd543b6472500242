''' <summary>
''' For CS0053, finds the declaration whose visibility must change when a property or event type is
''' less accessible than its member. Event lines lead to the logical line of their delegate, other
''' variable declaration lines lead to that of their first definition's type, and anything else, or
''' any failed lookup, yields Nothing.
''' </summary>
Public NotInheritable Class CompilerErrorCS0053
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
        If ll.IsEventLine Then
            'we are dealing with an event
            Dim ev As EventLine = CType(ll, EventLine)
            Dim dl As DelegateLine
            Try
                ' The cast throws when the delegate's definition line is not a DelegateLine, so
                ' that case also ends in Nothing.
                dl = CType(ev.Delegate.Definition.LogicalLine, DelegateLine)
            Catch
                Return Nothing
            End Try
            Return dl
        End If
        If Not ll.IsVariableDeclarationLine Then Return Nothing
        'we are dealing with a variable
        Dim vdl As VariableDeclarationLine = CType(ll, VariableDeclarationLine)
        ' As for fields, only the first definition on the line is used.
        Dim vd As VariableDefinition = CType(vdl.Definitions.Contents(0), VariableDefinition)
        If vd Is Nothing Then Return Nothing
        Try
            ll = CType(vd.Type, TypeNameToken).Definition.LogicalLine
        Catch
            Return Nothing
        End Try
        Return ll
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0053"
    End Function

    Protected Overrides Function ConversionNoteType() As ModConversionNoteType.ConversionNoteType
        Return ModConversionNoteType.ConversionNoteType.Changed_property_type_visibility

    End Function
End Class
