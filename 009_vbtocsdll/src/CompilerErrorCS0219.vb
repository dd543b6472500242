Public NotInheritable Class CompilerErrorCS0219
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Overrides Function FixLine() As String
        'the variable value is just being assigned but not used anwhere.  Since just being 
        'assigned is not considered as "being used" by the compiler when determining
        'whether a variable has ever been used or not.

        'Rule: if the variable is not being used anywhere, and the assignment is 
        'the only target line (not a method call) then comment out the variable declaration
        'and comment out the assignment

        Dim line As LogicalLine = TargetLine.LogicalLine
        If line.IsVariableDeclarationLine() Then
            Dim p As VariableDeclarationLine = CType(line, VariableDeclarationLine)

            For Each d As VariableDefinition In p.Definitions.contents
                ' Only the definition whose target name equals the variable name from the message
                ' is followed.
                If d.Name.ToTargetLanguage("") = VarName() Then
                    For Each t As Term In d.Name.References.contents
                        Dim refLine As LogicalLine = t.Token.LogicalLine
                        ' Each reference that is a plain assignment, with that variable alone on
                        ' the left side, is commented out.
                        If refLine.IsAssignmentLine() Then
                            Dim ln As AssignmentLine = CType(refLine, AssignmentLine)
                            Dim tk As Token = CType(ln.LeftSideTokens.Contents.Item(0), Token)
                            If ln.LeftSideTokens.ContentsCount = 1 AndAlso _
                              tk.ToTargetLanguage("") = VarName() Then
                                'try to comment out the assignment line
                                Dim targetLines As TargetLineCollection = ln.TargetLines
                                ' Assignments that span several target lines are left as they are.
                                If targetLines.ContentsCount = 1 Then
                                    Dim t1 As TargetLine = CType(targetLines.Index(0), TargetLine)
                                    t1.Text = "//" & t1.Text
                                End If
                            End If
                        End If
                    Next
                End If
            Next
        End If

        ' The error line itself is always commented out and marked fixed, even when it is not a
        ' declaration.
        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Assignment_commented_out)

        Return "//" & LineText()
    End Function

    Private Function VarName() As String
        ' The variable name is the error text's second word.
        Return ErrorTextWord(2)
    End Function


    Overrides Function ErrorNumber() As String
        Return "CS0219"
    End Function
End Class
