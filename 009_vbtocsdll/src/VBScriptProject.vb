''' <summary>
''' Wraps a script, given as an array of source lines, in a one-file project so it can go through
''' the normal converter pipeline. The project constructor builds the VBScriptFile, links it back,
''' stores it under its file name and adds built-in references. ConvertToTargetLanguage then
''' converts the file, writes its target lines into the file's ConvertedText, and compiles the
''' result, running FixProject in a bounded loop; the project's ConvertedText reads that text back.
''' </summary>
Public NotInheritable Class VBScriptFile
    Inherits VBFile

    Private m_ConvertedText As String

    Sub New()
        MyBase.New()
    End Sub

    Sub New(ByVal script As String())
        Me.New()
        Me.FileName = "__scriptfile.vb"
        Me.Lines = New ArrayList
        Me.Id = InsertOrFindFile(Me.Directory, Me.FileNameWithoutDirectory)
        ' Each script line becomes one entry of Lines, in the same order.
        For Each l As String In script
            Me.Lines.Add(l)
        Next
    End Sub

    Public Property ConvertedText() As String
        Get
            Return m_ConvertedText
        End Get
        Set(ByVal Value As String)
            m_ConvertedText = Value
        End Set
    End Property

    Public Overrides Function IsVBScriptFile() As Boolean
        Return True
    End Function

    Public Sub WriteTargetLinesToConvertedText()
        ' Formats the target lines, then walks them from First through NextTargetLine until
        ' Nothing, ending every line, the last included, with CRLF. With no target lines
        ' ConvertedText becomes an empty string.
        Me.TargetLines.FormatLines()
        Dim targetLine As TargetLine = CType(Me.TargetLines.First, TargetLine)
        Dim sb As New System.Text.StringBuilder
        Do Until IsNothing(targetLine)
            sb.Append(targetLine.Text)
            sb.Append(vbCrLf)
            targetLine = targetLine.NextTargetLine
        Loop
        Me.ConvertedText = sb.ToString
    End Sub

End Class

Public NotInheritable Class VBScriptProject
    Inherits VBProjectFile

    Sub New()
        MyBase.New()
    End Sub

    Sub New(ByVal script As String())
        Me.New()
        Me.RootNamespace = ""
        Me.StartupObject = ""
        Me.FileName = "__scriptproject"
        ' The project is registered before its script file is created and linked back to it
        ' through Project.
        Me.Id = InsertOrFindProject(Me)

        Dim scriptFile As New VBScriptFile(script)
        scriptFile.Project = Me
        Me.VbFiles.Add(scriptFile.FileName, scriptFile)
        Me.AddBuiltInReferences()

    End Sub

    Public Overrides Function IsVBScriptProject() As Boolean
        Return True
    End Function

    Public Function ConvertedText() As String
        Dim scriptFile As VBScriptFile
        ' Returns the ConvertedText of the first file enumerated in VbFiles, or an empty string
        ' when there are none.
        For Each scriptFile In Me.VbFiles.Values
            Return scriptFile.ConvertedText
        Next
        Return ""
    End Function

    Protected Overrides Sub ConvertToTargetLanguage()
        Dim scriptFile As VBScriptFile
        Dim file As VBFile
        Dim compiler As TargetLanguageCompiler
        Dim resultSignatures As Hashtable
        Dim compileNbr As Integer
        Dim maxCompileNbr As Integer

        Dim compileError As CompilerError
        Try
            Me.PctDoneComputer.StartNextTask()

            Me.PctDoneComputer.EndTask()

            Me.PctDoneComputer.StartNextTask()
            For Each scriptFile In Me.VbFiles.Values
                Me.StatusMessage("Converting Script File")
                ' The write step reads TargetLines, so for each file it runs after that file's
                ' conversion call.
                scriptFile.ConvertToTargetLanguage()
                scriptFile.WriteTargetLinesToConvertedText()
            Next
            Me.PctDoneComputer.EndTask()

            Me.PctDoneComputer.StartNextTask()
            Me.StatusMessage("Making Final Corrections")
            ' Result signatures are kept as a set so a repeated set of compiler errors can be
            ' spotted; the first compile's signature is recorded before FixProject runs.
            resultSignatures = New Hashtable()
            compiler = New TargetLanguageCompiler(Me)
            Me.Compiler = compiler
            compiler.CompileProject()
            resultSignatures.Add(compiler.CompilerResults.Signature, 1)
            Me.PctDoneComputer.EndTask()

            Me.PctDoneComputer.StartNextTask()
            ' Each True from FixProject triggers a recompile, counted from 1 for the first
            ' compile. When the count reaches 25 the loop stops before compiling, so at most 24
            ' compiles run. A signature already seen also ends the loop, since the same errors
            ' came back.
            maxCompileNbr = 25
            compileNbr = 1
            Do Until Not compiler.FixProject()
                compileNbr += 1
                If compileNbr >= maxCompileNbr Then
                    Me.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.MaxCompilesReached, Me, maxCompileNbr, "Max Compiles of " & maxCompileNbr & " Reached")
                    Exit Do
                End If
                Me.StatusMessage("Making Final Corrections " & compileNbr)
                compiler.CompileProject()
                If Not resultSignatures.ContainsKey(compiler.CompilerResults.Signature) Then
                    resultSignatures.Add(compiler.CompilerResults.Signature, 1)
                Else
                    Me.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.ReoccurringCompilerErrors, Me, Nothing, "This set of compiler errors happened before.")
                    Exit Do
                End If
            Loop
            Me.CompilerErrors = compiler.CompilerResults.CompilerErrors

            ' Each file's CompilerErrors is reset to Nothing before the final errors are matched
            ' to their files.
            For Each file In Me.VbFiles.Values
                file.CompilerErrors = Nothing
            Next
            If Not IsNothing(Me.CompilerErrors) Then
                For Each compileError In Me.CompilerErrors.Contents
                    If Not IsNothing(compileError.VBFile()) Then
                        If Not IsNothing(compileError.VBFile().CompilerErrors) Then
                            compileError.VBFile().CompilerErrors.Add(compileError)
                        End If
                    End If
                Next
            End If
            Me.PctDoneComputer.EndTask()


            Me.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.ConversionDone, Nothing, Nothing, "Conversion Done")
        Catch ex As Exception
            ' Any exception goes to HandleException, and ConversionDone is then not raised.
            HandleException(Me, ex)
        End Try
    End Sub

End Class
