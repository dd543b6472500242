' Supplies CompilerErrorInconsistantAccessibility with the line whose visibility must change for
' CS0051, a parameter type less accessible than its method. Only routine lines are searched. The
' argument whose target-language type text equals the last dotted part of ErrorTextWord(4) leads
' to the definition line of its type; otherwise Nothing is returned.
Imports vbtocsdll.ModConversionNoteType.ConversionNoteType

Public NotInheritable Class CompilerErrorCS0051
    Inherits CompilerErrorInconsistantAccessibility

    Public Sub New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
              ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Overrides Function LogicalLineToChangeVisibilityOn() As LogicalLine
        Dim errorLine As LogicalLine

        errorLine = LogicalLine()

        If errorLine Is Nothing Then
            Return Nothing
        ElseIf errorLine.IsRoutineLineAbstract Then
            Dim methodInterfaceLine As RoutineLineAbstract
            Dim tname As String

            tname = TypeName()
            methodInterfaceLine = errorLine
            For Each argDef As ArgumentDefinition In methodInterfaceLine.Arguments.Contents
                If argDef.Type.ToTargetLanguage("") = tname Then
                    ' An argument type that is not a TypeNameToken, or that has no definition,
                    ' raises an exception that is swallowed, and the loop goes on to the next
                    ' matching argument.
                    Try
                        Return CType(argDef.Type, TypeNameToken).Definition.LogicalLine()
                    Catch
                    End Try
                End If
            Next
        End If

        Return Nothing
    End Function

    Private Function TypeName() As String
        Dim wordList() As String
        Dim tname As String

        tname = ErrorTextWord(4)
        ' The word might not be the type name; it might be Project.ClassName.TypeName
        wordList = Split(tname, ".")
        Return wordList(UBound(wordList))
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0051"
    End Function

    Protected Overrides Function ConversionNoteType() As ModConversionNoteType.ConversionNoteType
        Return Changed_type_visibility
    End Function
End Class
