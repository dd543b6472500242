''' <summary>
''' Wraps a script as a one-file project and runs its conversion. Each script file is converted and
''' its text collected, then the project is compiled. The loop then fixes and recompiles until
''' FixProject reports no change, the compile limit is reached, or an error signature repeats. The
''' last compile's errors become the project's errors. Progress is reported as tasks started and
''' ended in pairs through PctDoneComputer.
''' </summary>
Public NotInheritable Class VBScriptProject
    Inherits VBProjectFile

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal script() As String)
        Me.New()
        RootNamespace = ""
        StartupObject = ""
        FileName = "__scriptproject"
        Id = InsertOrFindProject(Me)
        Dim scriptFile As VBScriptFile
        scriptFile = New VBScriptFile(script)
        scriptFile.Project = Me
        ' The script file is keyed by its own file name in VbFiles.
        VbFiles.Add(scriptFile.FileName, scriptFile)
        AddBuiltInReferences()
    End Sub

    Public Overrides Function IsVBScriptProject() As Boolean

        Return True
    End Function

    ''' <summary>
    ''' Returns the converted text of the first file in VbFiles, which is the only one for a script
    ''' project. Returns an empty string if there are none.
    ''' </summary>
    Public Function ConvertedText() As String
        Dim scriptFile As VBScriptFile
        For Each scriptFile In VbFiles.Values
            Return scriptFile.ConvertedText
        Next
        Return ""
    End Function


    Protected Overrides Sub ConvertToTargetLanguage()
        Try
            ' The first progress task is started and ended with no work in between. File
            ' conversion runs as the task after it.
            PctDoneComputer.StartNextTask()
            PctDoneComputer.EndTask()
            PctDoneComputer.StartNextTask()
            Dim scriptFile As VBScriptFile
            For Each scriptFile In VbFiles.Values
                StatusMessage("Converting Script File")
                scriptFile.ConvertToTargetLanguage()
                scriptFile.WriteTargetLinesToConvertedText()
            Next
            PctDoneComputer.EndTask()
            PctDoneComputer.StartNextTask()
            StatusMessage("Making Final Corrections")
            Dim compilerErrorSignatures As Hashtable
            compilerErrorSignatures = New Hashtable
            Dim compiler As TargetLanguageCompiler
            compiler = New TargetLanguageCompiler(Me)
            compiler.CompileProject()
            ' Records the first compile's error signature, so a later compile that yields the same
            ' set stops the loop.
            compilerErrorSignatures.Add(compiler.CompilerResults.Signature, 1)
            PctDoneComputer.EndTask()
            PctDoneComputer.StartNextTask()
            Dim maxCompiles As Integer
            Dim nbrCompiles As Integer
            ' Example: nbrCompiles starts at 1 for the first compile. Each successful FixProject
            ' increments it before recompiling. When it reaches 25, the loop exits without
            ' compiling, so at most 24 compiles run.
            maxCompiles = 25
            nbrCompiles = 1
            While compiler.FixProject()
                nbrCompiles += 1
                If nbrCompiles >= maxCompiles Then
                    RaiseConversionEvent(ConversionEventType.MaxCompilesReached, Me, maxCompiles, "Max Compiles of " & maxCompiles & " Reached")
                    Exit While
                End If
                StatusMessage("Making Final Corrections " & nbrCompiles)
                compiler.CompileProject()
                ' A signature seen before means the fixes have led back to an earlier error set.
                ' Recompiling further would repeat it, so the loop ends.
                If Not compilerErrorSignatures.ContainsKey(compiler.CompilerResults.Signature) Then
                    compilerErrorSignatures.Add(compiler.CompilerResults.Signature, 1)
                Else
                    RaiseConversionEvent(ConversionEventType.ReoccurringCompilerErrors, Me, Nothing, "This set of compiler errors happened before.")
                    Exit While
                End If
            End While
            ' Project errors come from whichever compile ran last.
            Me.CompilerErrors = compiler.CompilerResults.CompilerErrors
            Dim file As VBFile
            For Each file In VbFiles.Values
                file.CompilerErrors = Nothing
            Next
            If Not IsNothing(Me.CompilerErrors) Then
                Dim ce As CompilerError
                For Each ce In Me.CompilerErrors.Contents
                    If Not IsNothing(ce.VBFile) AndAlso Not IsNothing(ce.VBFile.CompilerErrors) Then
                        ce.VBFile.CompilerErrors.Add(ce)
                    End If
                Next
            End If
            PctDoneComputer.EndTask()
            RaiseConversionEvent(ConversionEventType.ConversionDone, Nothing, Nothing, "Conversion Done")
        Catch ex As Exception
            HandleException(Me, ex)
        End Try
    End Sub


End Class
