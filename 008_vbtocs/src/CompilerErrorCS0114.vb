Public NotInheritable Class CompilerErrorCS0114
    Inherits CompilerError

    Public Sub New()
    End Sub


    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Inserts "override " before the last word of the text before the column, e.g. "public void "
    ''' becomes "public override void ".
    ''' </summary>
    Public Overrides Function FixLine() As String
        Dim lineafter As String, linebefore As String
        Dim com() As String, i As Integer, com0 As String, intPos As Integer
        Dim s As String
        Try
            lineafter = LineAfterColumn()
            linebefore = LineBeforeColumn()
            com = Split(linebefore, " ")

            com0 = com(UBound(com))

            ' A trailing space leaves the last split element empty, so the word before it is used.
            If com0.Length = 0 Then
                com0 = com(UBound(com) - 1)
            End If

            intPos = InStrLast(linebefore, com0)
            s = Left(linebefore, intPos - 1) & "override " & Mid(linebefore, intPos) & lineafter
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Override_added)
            Return s

        Catch ex As Exception
            HandleException(Me.Project, ex)
            ' Don't do any processing of conversion note insertion in the exception handler so there's also the chance of another exception to be thrown
            Fixed = True ' Takes care of the infinite recursion so it won't re-output another CompilerError.
            Return "override " & LineText()
        End Try

    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0114"
    End Function


End Class
