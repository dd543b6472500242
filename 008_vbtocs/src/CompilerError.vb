''' <summary>
''' Wraps a System.CodeDom compiler error reported against converted code and tries to repair the
''' target line it points at. CreateCompilerErrorClass looks up the error number in a table of
''' concrete subclasses that is built by reflection on first use, and falls back to
''' DefaultCompilerError. The constructor finds the TargetLine from the error's file name and line
''' number and takes a snapshot of its text. Fix then picks replacement text from the subclass's
''' FixLine or from the line's AvailableLines pool, records a CompilerErrorFix and overwrites the
''' line. Because UsedLines and AvailableLines belong to the TargetLine, every error object on the
''' same line sees the same pools.
''' </summary>
Public MustInherit Class CompilerError
    Inherits VBConverterObject

    Protected Sub New()
        'Used by PopulateErrorClasses to create the objects that get registered
    End Sub

    Protected Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        Me.New()
        Me.CodeDomError = ce
        Me.Project = project
        ' TargetLine must be resolved before the snapshot is taken. LineText, LineBeforeColumn and
        ' LineAfterColumn all read this copy, so later changes to the line's Text do not affect
        ' them.
        Me.TargetLine = FindTargetLine()
        If Me.TargetLine IsNot Nothing Then
            m_LineText = Me.TargetLine.Text
        Else
            ' Empty rather than Nothing when no line is found, so the text helpers work on an
            ' empty string.
            m_LineText = ""
        End If
    End Sub

    Public Overridable Function ShouldIgnore() As Boolean
        Return False
    End Function

    Public Overridable Function ShouldFix() As Boolean
        ' Comment statements are never rewritten. With no target line the base still answers True,
        ' and Fix then depends on its own null checks.
        If Me.TargetLine IsNot Nothing AndAlso Me.TargetLine.IsCommentStatement Then
            Return False
        End If
        Return True
    End Function

    Public Property Id As Integer

    Public Property FixMethod As ModFixMethod.FixMethod

    Public Property TargetLine As TargetLine
    ''' <summary>
    ''' Set by FixLine or RefixLine overrides to signal a change; Fix and Refix reset it before each
    ''' attempt.
    ''' </summary>
    Public Property Fixed As Boolean

    ''' <summary>
    ''' When a subclass returns True, Fix keeps the FixLine result even if that text was already
    ''' used on this target line.
    ''' </summary>
    Protected Overridable Function ForceFix() As Boolean
        Return False
    End Function

    Public Shared Function CreateCompilerErrorClass(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile) As CompilerError
        Try
            ' The registered type is built through its constructor that takes the CodeDom error
            ' and the project. Unregistered numbers, and any exception during creation, end in a
            ' DefaultCompilerError.
            If ErrorClasses.ContainsKey(ce.ErrorNumber) Then
                Dim errorClass As Type = CType(ErrorClasses.Item(ce.ErrorNumber), Type)
                Dim args() As Object = {ce, project}
                Dim result As CompilerError = CType(System.Activator.CreateInstance(errorClass, args), CompilerError)
                Return result
            Else
                Return New DefaultCompilerError(ce, project)
            End If
        Catch ex As Exception
            HandleException(ex)
            Return New DefaultCompilerError(ce, project)
        End Try
    End Function

    Public Property Project As VBProjectFile

    Public Property CodeDomError As System.CodeDom.Compiler.CompilerError

    Public Shared ReadOnly Property ErrorClasses As Hashtable
        Get
            If m_ErrorClasses Is Nothing Then
                ' The table is assigned before PopulateErrorClasses runs because that routine adds
                ' entries through this same property. The non-Nothing field stops the getter from
                ' populating the table a second time.
                m_ErrorClasses = New Hashtable
                PopulateErrorClasses()
            End If
            Return m_ErrorClasses
        End Get
    End Property
    Private Shared m_ErrorClasses As Hashtable

    Private Shared Sub PopulateErrorClasses()
        'Gets all non-abstract classes that inherit from CompilerError and registers
        'them in a hashtable by the key that is returned from the function ErrorNumber.
        Dim thisAssembly As Reflection.Assembly = GetType(CompilerError).Assembly
        For Each t As Type In thisAssembly.GetTypes
            If t.IsSubclassOf(GetType(CompilerError)) AndAlso Not t.IsAbstract Then
                Try
                    ' Each subclass is created once with no arguments just to read its
                    ' ErrorNumber. If creation fails, or Hashtable.Add throws on a number that is
                    ' already registered, the exception goes to HandleException and that type is
                    ' skipped.
                    Dim c As CompilerError = CType(Activator.CreateInstance(t), CompilerError)
                    ErrorClasses.Add(c.ErrorNumber, t)
                Catch ex As Exception
                    HandleException(ex)
                End Try
            End If
        Next
    End Sub

    Public Function FindTargetLine() As TargetLine
        Try
            Dim sourceFile As VBFile = Me.VBFile()
            If sourceFile Is Nothing Then Return Nothing
            Dim LineNumber As Integer = CodeDomError.Line
            If LineNumber = 0 Then
                Return Nothing
            End If
            Dim t As TargetLine = CType(sourceFile.TargetLines(LineNumber - 1), TargetLine)
            ' For CS0654 reported on a closing bracket, the line before it is taken instead.
            If t.IsEndingBracket AndAlso CodeDomError.ErrorNumber = "CS0654" Then
                t = t.PreviousTargetLine
            End If
            Return t
        Catch ex As Exception
            HandleException(Project, ex)
            Return Nothing
        End Try
    End Function

    Public Function VBFile() As VBFile
        ' A VBScript project resolves to its first file, when it has one, whatever file name the
        ' error reports.
        If Project.IsVBScriptProject Then
            For Each vbsf As VBScriptFile In Project.VbFiles.Values
                Return vbsf
            Next
        End If
        Dim fileName As String = CodeDomError.FileName
        If fileName = "" Then Return Nothing
        If Project.IsVS2005 Then
            ' Mid from i + 4 drops four characters starting at the matched backslash. That covers
            ' the whole \dir\ segment only when TargetLanguageDirectory is two characters long.
            Dim i As Integer = InStr(fileName, "\" & TargetLanguageDirectory & "\")
            If i <> 0 Then
                fileName = Mid(fileName, i + 4)
            End If
            'Deal with My Project stuff.  Sigh.
            If fileName.ToUpper Like "PROPERTIES\*" Then
                fileName = "My Project\" & Mid(fileName, 12)
            End If
        Else
            If TargetLanguage = TargetLanguageType.CSharp Then
                'Comes back with c:\projects\...
                Dim i As Integer = InStr(fileName, "\")
                If i <> 0 Then
                    fileName = Right(fileName, fileName.Length - i)
                End If
            Else
                Dim i As Integer = InStr(fileName, "\" & TargetLanguageDirectory & "\")
                If i <> 0 Then
                    fileName = Mid(fileName, i + 4)
                End If
            End If

        End If
        ' Upper-cases the path and replaces the target extension with .VB. The extra 1 removes the
        ' dot, so with extension cs, "projects\a.cs" becomes "PROJECTS\A.VB".
        fileName = Left(fileName.ToUpper, fileName.Length - TargetLanguageFileExtension.Length - 1) & ".VB"
        ' An exact key wins. Otherwise the first key that ends with this path is used, so a
        ' shortened path still finds a file stored under a longer key.
        If Not Project.VbFiles.ContainsKey(fileName) Then
            For Each key As String In Project.VbFiles.Keys
                If key Like ("*" & fileName.ToUpper) Then
                    Return CType(Project.VbFiles(key), VBFile)
                End If
            Next
            Return Nothing
        Else
            Return CType(Project.VbFiles(fileName), VBFile)
        End If
    End Function

    ''' <summary>
    ''' Offers candidate replacement text for the line unless that text was already used or offered.
    ''' Does nothing without a target line.
    ''' </summary>
    Protected Sub AddAvailableLine(ByVal line As String)
        If Me.TargetLine Is Nothing Then Exit Sub
        If Me.TargetLine.UsedLines.ContainsKey(line) Then Exit Sub
        If Me.TargetLine.AvailableLines.ContainsKey(line) Then Exit Sub
        Me.TargetLine.AvailableLines.Add(line, line)
    End Sub

    ''' <summary>
    ''' Marks the text as used and withdraws it from the available pool, so later attempts on the
    ''' same target line do not choose it again.
    ''' </summary>
    Protected Sub AddUsedLine(ByVal line As String)
        If Me.TargetLine Is Nothing Then Exit Sub
        If Not Me.TargetLine.UsedLines.ContainsKey(line) Then
            Me.TargetLine.UsedLines.Add(line, line)
        End If
        If Me.TargetLine.AvailableLines.ContainsKey(line) Then
            Me.TargetLine.AvailableLines.Remove(line)
        End If
    End Sub

    ''' <summary>
    ''' Returns whether the target line was changed. Fixed is reset here and then set either by a
    ''' subclass FixLine or by the fallbacks below.
    ''' </summary>
    Public Function Fix() As Boolean
        Try
            If Not ShouldFix() Then
                Return False
            End If
            Dim fixedLine As String = ""
            Fixed = False
            Dim currentTime As Long = Now.Ticks
            Dim tL As TargetLine = Me.TargetLine
            If IsDefaultCompilerError() Then
                'Currently we can only handle default compiler errors if there's one availablel
                'line remaining.  More work needs to be done on having them auto-fix but I don't
                'think that this will ever be possible.
                If tL IsNot Nothing AndAlso tL.AvailableLines.Count > 0 Then
                    ' Takes one entry from the pool and stops; which one comes first depends on
                    ' the collection's enumeration order.
                    For Each s As String In tL.AvailableLines.Keys
                        fixedLine = s
                        Exit For
                    Next
                    Fixed = True
                Else
                    Return False
                End If
            Else
                ' Case statements are rewritten as If blocks by the TargetLine itself. The
                ' in-place form is used when the Select has already been turned into Ifs, passing
                ' True unless the previous significant line is the Select line.
                If tL IsNot Nothing AndAlso tL.IsCaseStatement Then
                    Dim SelectLine As SelectLine = CType(tL.LogicalLine.Parent, SelectLine)
                    If SelectLine.ChangedToIfStatements Then
                        tL.ChangeCaseStatementToIfBlockInPlace(Not (tL.LogicalLine.PreviousSigificantLine.IsSelectLine))
                    Else
                        tL.ChangeCaseStatementToIfBlock()
                    End If
                    ' After the rewrite the file's target lines are packed, and the method returns
                    ' True without recording a CompilerErrorFix.
                    VBFile.TargetLines.PackLines()
                    Fixed = True
                    Return Fixed
                End If

                ' Subclasses return the repaired text and set Fixed. The base returns the
                ' unchanged snapshot and leaves Fixed False.
                fixedLine = FixLine()

                If Not Fixed AndAlso ErrorNumber() = "CS0246" Then
                End If

                If Not Fixed AndAlso tL IsNot Nothing AndAlso tL.AvailableLines.Count > 0 Then
                    'Default to the first available line when we can't figure out
                    'a specific error to fix.  This fixes the SetAndReturnError problem
                    'where an object is instantiated twice.
                    For Each s As String In tL.AvailableLines.Keys
                        fixedLine = s
                        Exit For
                    Next
                    Fixed = True
                ElseIf tL IsNot Nothing AndAlso Fixed AndAlso tL.UsedLines.ContainsKey(fixedLine) AndAlso Not ForceFix() Then
                    'This case can occur when undefined twice in a row for the same default error.  Another
                    'available line would be available so just take it instead of complaining.
                    If tL.AvailableLines.Count > 0 Then
                        For Each s As String In tL.AvailableLines.Keys
                            fixedLine = s
                            Exit For
                        Next
                    Else
                        ' With nothing left in the pool the repeated text is refused and no change
                        ' is recorded.
                        Return False
                    End If
                End If
            End If

            ' The chosen text is marked used even when Fixed is False, for example the unchanged
            ' snapshot from the base FixLine.
            AddUsedLine(fixedLine)
            If Fixed Then
                Dim newFix As New CompilerErrorFix
                newFix.TextAfter = fixedLine
                newFix.CompilerError = Me
                If Me.TargetLine IsNot Nothing Then
                    newFix.NbrAvailableLines = Me.TargetLine.AvailableLines.Count
                    newFix.NbrUsedLines = Me.TargetLine.UsedLines.Count
                Else
                    newFix.NbrUsedLines = 0
                    newFix.NbrAvailableLines = 0
                End If
                'Need to also save the CompilerErrorFix for this line, or not if the line or file has disappeared
                'when mods have been applied.
                If tL IsNot Nothing Then
                    ' TextBefore is the line's current Text, which can differ from the LineText
                    ' snapshot if earlier changes have been applied to this line.
                    newFix.TextBefore = Me.TargetLine.Text
                    Me.TargetLine.Fixes.Add(newFix)
                    Me.TargetLine.Text = fixedLine
                End If
                ' Update is skipped for VBScript projects; the change is still recorded in the
                ' line's Fixes.
                If Not Project.IsVBScriptProject Then
                    newFix.Update()
                End If
            End If
            Return Fixed
        Catch ex As Exception
            HandleException(Project, ex)
            Return False
        End Try
    End Function

    Public Overridable Function RefixLine() As String
        Return LineText()
    End Function

    ''' <summary>
    ''' Works like Fix but is driven by RefixLine and needs a target line. Here TextBefore is the
    ''' constructor snapshot rather than the current text, and Update runs for every project type.
    ''' </summary>
    Public Function Refix() As Boolean
        Try
            If Me.TargetLine Is Nothing Then
                Return False
            End If
            Fixed = False
            Dim fixedLine As String = RefixLine()
            If Fixed Then
                Dim newFix As New CompilerErrorFix
                newFix.TextAfter = fixedLine
                newFix.TextBefore = LineText()
                newFix.CompilerError = Me
                Me.TargetLine.Fixes.Add(newFix)
                Me.TargetLine.Text = fixedLine
                newFix.Update()
            End If
            Return Fixed
        Catch ex As Exception
            HandleException(Project, ex)
            Return False
        End Try
    End Function

    Public Overridable Function FixLine() As String
        Return LineText()
    End Function

    Public Function Column() As Integer
        Return CodeDomError.Column
    End Function

    Public Function ErrorText() As String
        Return CodeDomError.ErrorText
    End Function

    ''' <summary>
    ''' Returns the zero-based word of the trimmed error text split on single spaces, with
    ''' apostrophes removed. For "The name 'x' does not exist", word 2 gives x; a word number past
    ''' the end gives "".
    ''' </summary>
    Protected Function ErrorTextWord(ByVal wordNbr As Integer) As String
        Dim trimmedText As String = ErrorText().Trim
        Dim s() As String = trimmedText.Split(" "c)
        If UBound(s) < wordNbr Then
            Return ""
        End If
        Dim word As String = s(wordNbr).Trim
        word = Replace(word, "'", "")
        ' VB's Replace returns Nothing for an empty word, which doubled spaces can produce, so an
        ' empty string is restored here.
        If word Is Nothing Then
            word = ""
        End If
        Return word
    End Function

    Protected Function LineBeforeColumn() As String
        Try
            ' Column is 1-based, so column 5 gives the first 4 characters; a column of 1 or less
            ' gives "".
            If Column() <= 1 Then Return ""
            Return Left(LineText(), Column() - 1)
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    Protected Function LineAfterColumn() As String
        Try
            If Column() = 0 Then Return ""
            ' Includes the character at the column, so column 5 starts at the fifth character. A
            ' negative column makes Mid throw, and the catch returns "".
            Return Mid(LineText(), Column())
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    Public Function LineText() As String
        If m_LineText Is Nothing Then Return ""
        Return m_LineText
    End Function
    Private m_LineText As String

    Public Function ErrorNumberAsInteger() As Integer
        Dim result As String = CodeDomError.ErrorNumber
        ' Strips CompilerErrorPrefix and parses the rest. An empty or non-numeric remainder gives
        ' 0.
        result = Replace(result, CompilerErrorPrefix, "")
        If result Is Nothing OrElse Not IsNumeric(result) Then
            Return 0
        End If
        Return CInt(result)
    End Function

    Public Function LastCompilerErrorFix() As CompilerErrorFix
        'Note that this is an entirely separate thing from Line.Fixes.  Line.Fixes
        'is multiple fixes per line.  This is a pointer to the last fix that was
        'applied to the line that resulted in this class being instantiated.  This
        'fix may result from a different applied fix as we undo changes to target
        'lines due to the heirarchial nature of mods.
        If Me.TargetLine Is Nothing Then Return Nothing
        If Me.TargetLine.Fixes Is Nothing Then Return Nothing
        If Me.TargetLine.Fixes.ContentsCount = 0 Then Return Nothing
        Return CType(Me.TargetLine.Fixes.Last, CompilerErrorFix)
    End Function

    Protected Sub ErrorFixingCompilerError(ByVal msg As String)
        Project.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.ErrorFixingCompilerError, Me, Nothing, msg)
    End Sub

    Public Function TargetLines() As TargetLineCollection
        Try
            ' Any failure, such as VBFile returning Nothing, gives Nothing, and PackLines then
            ' does nothing.
            Return VBFile.TargetLines
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Sub PackLines()
        Dim tlc As TargetLineCollection = TargetLines()
        If tlc IsNot Nothing Then
            tlc.PackLines()
        End If
    End Sub

    Public Function LogicalLine() As LogicalLine
        Dim tL As TargetLine = Me.TargetLine
        If tL Is Nothing Then Return Nothing
        Return tL.LogicalLine
    End Function

    Protected Sub InsertConversionNote(ByVal noteType As ModConversionNoteType.ConversionNoteType)
        ' Each overload stores a note keyed by Id and then raises a ConversionNote event. Id is
        ' assigned only by Insert, so notes written before Insert carry 0.
        ModDatabase.InsertConversionNote(noteType, Id)
        Project.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.ConversionNote, noteType, Me, "")
    End Sub

    Protected Sub InsertConversionNote(ByVal noteType As ModConversionNoteType.ConversionNoteType, ByVal afterLineText As String)
        ModDatabase.InsertConversionNote(noteType, Id, afterLineText)
        Project.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.ConversionNote, noteType, Me, "")
    End Sub

    Protected Sub InsertConversionNote(ByVal noteType As ModConversionNoteType.ConversionNoteType, ByVal fileId As Integer, ByVal projectId As Integer, ByVal lineNbr As Integer, ByVal beforeLineText As String, ByVal afterLineText As String, ByVal vbLineNbr As Integer, ByVal vbLineText As String)
        ModDatabase.InsertConversionNote(noteType, Id, fileId, projectId, lineNbr, beforeLineText, afterLineText, vbLineNbr, vbLineText, False)
        Project.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.ConversionNote, noteType, Me, "")
    End Sub

    Public Sub Insert()
        ' Stores this error and keeps the returned value as Id for the conversion notes.
        Id = ModDatabase.InsertCompilerError(Me)
    End Sub

    Public Function AvailableLineCount() As Integer
        If Me.TargetLine Is Nothing Then Return 0
        Return Me.TargetLine.AvailableLines.Count
    End Function

    ''' <summary>
    ''' Subclasses return the compiler error code they handle. PopulateErrorClasses registers them
    ''' under this value, and CreateCompilerErrorClass matches it against the CodeDom ErrorNumber.
    ''' </summary>
    Public MustOverride Function ErrorNumber() As String
End Class
