' Resolves an ambiguous reference (CS0104) by replacing the identifier at the error column with a
' full name taken from the logical line's tokens. It tries a matching type-name token first, then
' the loop variable's type on a For Each line, then identifier tokens on this and following
' significant lines. A success adds an ambiguity note; no match or any exception falls back to
' MyBase.FixLine.
Option Strict Off
Option Explicit On
Public NotInheritable Class CompilerErrorCS0104
	Inherits CompilerError
	Sub New()
	End Sub
	Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub
    Public Overrides Function FixLine() As String
        Dim line As LogicalLine
        Dim colBefore As String = LineBeforeColumn()
        Dim colAfter As String = LineAfterColumn()
        line = LogicalLine()
        If line Is Nothing Then Return MyBase.FixLine
        Try
            Dim namespaceName As String = ""
            Dim newLine As String = colBefore
            For Each t As Token In line.Tokens.Contents
                ' Compares case-insensitively against ErrorTextWord(0), and the first matching
                ' token wins.
                If t.IsTypeNameToken AndAlso t.Value.ToUpper = ReferenceName().ToUpper Then
                    Dim tnt As TypeNameToken = t
                    namespaceName = tnt.Definition.FullName()
                    GoTo NamespaceAdded
                End If
            Next

            'Handle an ambiguous use in a For Each statement
            If line.IsForEachLine Then
                Dim forEachLine As ForEachLine = line
                ' On a For Each line, the loop variable's type name is used whether or not it
                ' matches the ambiguous word.
                namespaceName = forEachLine.LoopControlVariable.Type.Type.FullName
                GoTo NamespaceAdded
            Else
                'Handle direct property access for 1.0 classes (eg. Binding.Container)
                Dim ident As String = ModMain.IdentifierStartingAt(colAfter)
                ' Walks forward through significant lines until Nothing, looking only at lines
                ' holding a target line whose text equals this error's target line, for a token
                ' whose target-language text equals the identifier at the column.
                While line IsNot Nothing
                    For Each tline As TargetLine In line.TargetLines.Contents
                        If tline.Text = TargetLine.Text Then
                            For Each t As Token In line.Tokens.Contents
                                If t.IsIdentifierReferenceToken AndAlso t.ToTargetLanguage("") = ident Then
                                    Dim idt As IdentifierReferenceToken = t
                                    If idt.Definition IsNot Nothing Then
                                        namespaceName = idt.Definition.FullName
                                        GoTo NamespaceAdded
                                    End If
                                End If
                            Next
                        End If
                    Next
                    line = line.NextSigificantLine
                End While
                Return MyBase.FixLine()

NamespaceAdded:
                ' Everything before the column is kept, and the identifier is replaced by the full
                ' name followed by the rest of the text.
                newLine &= namespaceName & Mid(colAfter, ModMain.IdentifierLength(colAfter) + 1)
                Fixed = True
                InsertConversionNote(ModConversionNoteType.ConversionNoteType.Ambiguous_reference__best_guess_taken)
                Return newLine
            End If
        Catch ex As Exception
            ' Any failure while resolving, such as a token with no definition, leaves the error
            ' unfixed and defers to the base handler.
            Fixed = False
            Return MyBase.FixLine()
        End Try
    End Function
    Private Function ReferenceName() As String
        Return ErrorTextWord(0)
    End Function
	Public Overrides Function ErrorNumber() As String
		ErrorNumber = "CS0104"
	End Function
End Class
