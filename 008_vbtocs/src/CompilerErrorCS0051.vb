''' <summary>
''' For CS0051, finds the line declaring a parameter type that is less visible than its method, so
''' the shared base class can change that type's visibility. LogicalLineToChangeVisibilityOn scans
''' the method's arguments for one whose C# type text equals the last segment of the type named in
''' the error, and returns the logical line of that type's definition.
''' </summary>
Public NotInheritable Class CompilerErrorCS0051
    Inherits CompilerErrorInconsistantAccessibility
    'CS0051: Inconsistent accessibility: parameter type is less accessible than method
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Overrides Function LogicalLineToChangeVisibilityOn() As LogicalLine
        Dim ll As LogicalLine = LogicalLine()
        If ll Is Nothing Then Return Nothing
        If Not ll.IsRoutineLineAbstract Then Return Nothing
        Dim targetTypeName As String = TypeName()

        Dim rl As RoutineLineAbstract = CType(ll, RoutineLineAbstract)
        ' The first argument that both matches and resolves wins; a type that is not a
        ' TypeNameToken or has no definition throws, the exception is swallowed and the scan moves
        ' on.
        For Each ad As ArgumentDefinition In rl.Arguments.Contents
            If ad.Type.ToTargetLanguage("") = targetTypeName Then
                Try
                    ll = CType(ad.Type, TypeNameToken).Definition.LogicalLine
                    GoTo LogicalLineIdentified
                Catch
                End Try
            End If
        Next

        Return Nothing
LogicalLineIdentified:
        Return ll
    End Function

    ''' <summary>
    ''' Keeps only the last dotted term, e.g. 'Ns.Inner.Foo' gives 'Foo', since it is compared with
    ''' each argument's type text.
    ''' </summary>
    Private Function TypeName() As String
        Dim typeName1 As String
        Dim terms() As String
        typeName1 = ErrorTextWord(4)
        terms = Split(typeName1, ".")
        Return terms(UBound(terms))
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0051"
    End Function

    Protected Overrides Function ConversionNoteType() As ModConversionNoteType.ConversionNoteType
        Return ModConversionNoteType.ConversionNoteType.Changed_type_visibility

    End Function
End Class
