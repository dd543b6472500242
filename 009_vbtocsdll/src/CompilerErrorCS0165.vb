''' <summary>
''' Fixes a use of an unassigned local by giving its declaration a default value and regenerating
''' that line's target text. It first follows the definitions of matching identifiers on the error
''' line; failing that, it walks backward through logical lines until a named aggregate line. A
''' converter-generated "returnValue" declaration on a function line gets its default written
''' directly. Each success records a note with the before and after text.
''' </summary>
Public NotInheritable Class CompilerErrorCS0165
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Overrides Function FixLine() As String
        Dim errorLine As LogicalLine = TargetLine.LogicalLine
        ' Names are compared in upper case because VB identifiers ignore case.
        Dim upperName As String = VarName().ToUpper

        For Each t As Token In errorLine.Tokens.Contents
            If t.IsIdentifierReferenceToken Then
                For Each d As Term In CType(t, IdentifierToken).Terms.contents
                    If d.Text.ToUpper = upperName AndAlso Not IsNothing(d.Definition) Then
                        If d.Definition.IsVariableNameToken Then
                            Dim l As LogicalLine = CType(d.Definition, VariableNameToken).LogicalLine
                            ' The text is captured before the default value is created, so the
                            ' note can show both versions.
                            Dim text As String = l.TargetLineText.Trim
                            Dim v As VariableDefinition = CType(CType(d.Definition, VariableNameToken).Definition, VariableDefinition)

                            v.CreateDefaultValue()

                            ' When the declaring line is not a variable declaration line, the
                            ' default value has still been created but nothing is reconverted, and
                            ' the search goes on.
                            If l.IsVariableDeclarationLine() Then
                                l.File.TargetLines.ReconvertLogicalLine(l)
                                Fixed = True
                                InsertConversionNote(ModConversionNoteType.ConversionNoteType.Local_variable_assigned_default_value, _
                                    l.File.Id, l.Project.Id, l.TargetLineNbr, _
                                    text, l.TargetLineText().Trim, l.OriginalLineNumber, l.PhysicalLine.Text.Trim())
                                Return MyBase.FixLine()
                            End If
                        End If
                    End If
                Next
            End If
        Next

        'Otherwise we didn't find the variable definition line if a LocalVariableDeclaration type.  
        'Look for a normal variable definition line to fix

        Dim searchLine As LogicalLine = errorLine

        ' An error line with no previous logical line is reported as unfixable without starting
        ' the backward walk.
        If IsNothing(searchLine.PreviousLogicalLine) Then
            ErrorFixingCompilerError("Cannot find variable definition for " & VarName() & " in CompilerErrorCS0165. ")
            Return MyBase.FixLine
        End If

        'find the variable definition line
        While (Not IsNothing(searchLine)) AndAlso _
            Not searchLine.IsNamedAggregateLogicalLine()

            'try to find a variable definition to default initialize
            If searchLine.IsVariableDeclarationLine() Then
                Dim v As VariableDeclarationLine = CType(searchLine, VariableDeclarationLine)
                ' Each definition on a multi-variable line is checked, so in "int a, b;" a use of
                ' b defaults only b.
                For Each defn As VariableDefinition In v.Definitions.contents
                    If defn.Name.Value.ToUpper = VarName().ToUpper Then
                        Dim beforeText As String = searchLine.TargetLineText().Trim
                        defn.CreateDefaultValue()
                        searchLine.File.TargetLines.ReconvertLogicalLine(searchLine)
                        Fixed = True
                        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Local_variable_assigned_default_value, _
                            searchLine.File.Id, searchLine.Project.Id, searchLine.TargetLineNbr, _
                            beforeText, searchLine.TargetLineText().Trim, searchLine.OriginalLineNumber, searchLine.PhysicalLine.Text.Trim())
                        Return MyBase.FixLine()
                    End If
                Next
            End If

            ' At the start of a logical chain, the walk jumps to the logical line that owns the
            ' target line before this line's first target line. Any failure there ends the walk
            ' with Nothing.
            If IsNothing(searchLine.PreviousLogicalLine) Then
                Try
                    Dim startLine As TargetLine = CType(searchLine.TargetLines.Index(0), TargetLine)
                    searchLine = startLine.PreviousTargetLine.LogicalLine
                Catch
                    searchLine = Nothing
                End Try
            Else
                searchLine = searchLine.PreviousLogicalLine
            End If

        End While

        'hack so that "returnValue" is fixed up if the code is generated
        'by the converter.
        If VarName() = "returnValue" AndAlso Not IsNothing(searchLine) AndAlso _
            searchLine.IsFunctionLine Then
            ' The walk stopped on a named aggregate line, so only a function line whose last
            ' target line is a bare "returnValue" declaration is rewritten here.
            Dim fnLine As FunctionLine = CType(searchLine, FunctionLine)
            Dim t As TargetLine = CType(fnLine.TargetLines.Last, TargetLine)
            If StripWhitespace(t.Text) = CType(fnLine.Type, IVBConverterObject).ToTargetLanguage("") + " returnValue;" Then

                'insert the default value after the "returnValue"

                Dim beforeText As String = t.Text.Trim
                ' The declaration gains an initializer built from the function's target-language
                ' type name and its default value.
                t.Text = CType(fnLine.Type, IVBConverterObject).ToTargetLanguage("") + " returnValue = " + _
                    DefaultValueForType(CType(fnLine.Type, IVBConverterObject).ToTargetLanguage("")) + ";"
                Fixed = True
                InsertConversionNote(ModConversionNoteType.ConversionNoteType.Local_variable_assigned_default_value, _
                    searchLine.File.Id, searchLine.Project.Id, searchLine.TargetLineNbr, _
                    beforeText, t.Text.Trim, searchLine.OriginalLineNumber, searchLine.PhysicalLine.Text.Trim())

                Return MyBase.FixLine()
            End If

        End If

        ' No declaration was found, so Fixed stays unset.
        Return MyBase.FixLine
    End Function

    Private Function VarName() As String
        Return ErrorTextWord(5)
    End Function


    Overrides Function ErrorNumber() As String
        Return "CS0165"
    End Function

    Protected Overrides Function ForceFix() As Boolean
        Return True
    End Function
End Class
