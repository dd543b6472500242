' Comments out an assignment to a variable C# reports as assigned but never used. When the error
' line declares that variable, the variable's other plain assignments are also commented out in
' their own target lines. A conversion note is recorded.
Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0219
    Inherits CompilerError

    Public Sub New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim ll As vbtocs.LogicalLine
        ll = TargetLine.LogicalLine

        If ll.IsVariableDeclarationLine Then
            Dim vdl As VariableDeclarationLine
            vdl = ll
            For Each vd As VariableDefinition In vdl.Definitions.Contents
                If DirectCast(vd.Name, IdentifierToken).ToTargetLanguage("") = VarName Then
                    For Each term As Term In vd.Name.References.Contents
                        If term.Token.LogicalLine.IsAssignmentLine Then
                            Dim all As AssignmentLine
                            all = term.Token.LogicalLine()

                            Dim t0 As Token
                            t0 = all.LeftSideTokens.Contents(0)
                            ' Only assignments whose left side is the single variable token
                            ' qualify, so "x = 5" is commented out but "x.y = 5" is not.
                            If all.LeftSideTokens.ContentsCount = 1 AndAlso t0.ToTargetLanguage("") = VarName Then
                                Dim tls As TargetLineCollection
                                tls = all.TargetLines()
                                ' Assignments that produced more than one target line are left
                                ' alone, since one "//" would cover only the first of them.
                                If tls.ContentsCount = 1 Then
                                    Dim tl As vbtocs.TargetLine
                                    tl = tls(0)
                                    tl.Text = "//" & tl.Text
                                End If
                            End If
                        End If
                    Next
                End If
            Next
        End If
        ' The error line itself is commented out whether or not any declaration matched above.
        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Assignment_commented_out)
        Return "//" & LineText()
    End Function

    Private Function VarName() As String
        Return ErrorTextWord(2)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0219"
    End Function
End Class
