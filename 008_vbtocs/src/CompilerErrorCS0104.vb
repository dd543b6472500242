''' <summary>
''' Resolves an ambiguous-reference error by replacing the name at the error column with a full name
''' found in the parsed source. FixLine tries three sources in order: a type-name token on the
''' logical line matching the first word of the error text, the loop variable's type on a For Each
''' line, and the definition of an identifier reference on this or a later significant line that
''' produced the same target text. The first hit jumps to WeHaveDefinition, which splices the full
''' name in, sets Fixed and records a best-guess note. No hit, or any exception, hands the line to
''' the base class.
''' </summary>
Public NotInheritable Class CompilerErrorCS0104
    Inherits CompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim lineafter As String, l As LogicalLine
        Dim linebefore As String
        lineafter = LineAfterColumn()
        l = Me.LogicalLine()
        ' Without a parsed logical line none of the lookups below can run.
        If l Is Nothing Then Return MyBase.FixLine()

        Try
            Dim r As String = ""
            Dim fn As String, variableName As String
            fn = LineBeforeColumn()
            linebefore = fn


            For Each t As Token In l.Tokens.Contents
                ' The comparison ignores case, and the first matching token wins even if several
                ' types on the line share the name.
                If t.IsTypeNameToken() AndAlso t.Value.ToUpper = ReferenceName.ToUpper Then
                    Dim n As TypeNameToken = DirectCast(t, TypeNameToken)
                    r = n.Definition.FullName
                    GoTo WeHaveDefinition
                End If
            Next

            If l.IsForEachLine Then
                Dim fel As ForEachLine = DirectCast(l, ForEachLine)
                r = fel.LoopControlVariable.Type.Type.FullName()
                GoTo WeHaveDefinition
            End If

            ' The identifier that begins at the error column, matched below against each token's
            ' target-language text.
            variableName = ModMain.IdentifierStartingAt(lineafter)

            ' Walks forward through significant lines and checks only those with a target line
            ' whose text equals this error's target line. The walk ends when NextSigificantLine
            ' returns Nothing.
            Do Until l Is Nothing
                For Each line As TargetLine In l.TargetLines.Contents
                    If line.Text = Me.TargetLine.Text Then
                        For Each t As Token In l.Tokens.Contents
                            If t.IsIdentifierReferenceToken AndAlso t.ToTargetLanguage("") = variableName Then
                                Dim idf As IdentifierReferenceToken
                                idf = DirectCast(t, IdentifierReferenceToken)
                                If Not idf.Definition Is Nothing Then
                                    r = idf.Definition.FullName
                                    GoTo WeHaveDefinition
                                End If
                            End If
                        Next
                    End If
                Next
                l = l.NextSigificantLine
            Loop

            ' at this point we have not found our candidate for the type name
            Return MyBase.FixLine()
WeHaveDefinition:
            ' Example: before is 'x = new ', after is 'Timer();' and the full name is
            ' 'System.Timers.Timer'. If IdentifierLength gives 5, the result is 'x = new
            ' System.Timers.Timer();'.
            linebefore = linebefore & r
            linebefore = linebefore & Mid(lineafter, ModMain.IdentifierLength(lineafter) + 1)

            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Ambiguous_reference__best_guess_taken)
            Return linebefore

        Catch ex As Exception
            Fixed = False
            Return MyBase.FixLine()
        End Try

    End Function

    Private Function ReferenceName() As String
        Return Me.ErrorTextWord(0)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0104"
    End Function

End Class
