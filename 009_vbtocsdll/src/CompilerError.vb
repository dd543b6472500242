''' <summary>
''' Wraps one compiler error from compiling the converted project and tries to repair the converted
''' line it points at. CreateCompilerErrorClass picks a concrete subclass by error number from a
''' registry built by reflection, falling back to DefaultCompilerError. The constructor then maps
''' the error back to its VB file and target line and keeps a copy of that line's text. Fix gets
''' replacement text from the subclass's FixLine, checks it against the target line's UsedLines and
''' AvailableLines, records a CompilerErrorFix and writes the text onto the line. Refix records its
''' result the same way, using RefixLine.
''' </summary>
Public MustInherit Class CompilerError
    Inherits VBConverterObject

    ''' <summary>
    ''' Shared map from error-number string to concrete subclass Type, filled on first access to
    ''' ErrorClasses.
    ''' </summary>
    Private Shared m_ErrorClasses As Hashtable
    Private m_CompilerError As System.CodeDom.Compiler.CompilerError
    Private m_Project As VBProjectFile
    Private m_Fixed As Boolean
    ''' <summary>
    ''' Nothing when the file or line cannot be resolved; every member that uses it checks for that
    ''' first.
    ''' </summary>
    Private m_TargetLine As TargetLine

    Private m_FixMethod As ModFixMethod.FixMethod
    ''' <summary>
    ''' Text of the target line as it was at construction; FixLine and RefixLine return it unchanged
    ''' by default, and Refix uses it as the before-text.
    ''' </summary>
    Private m_LineText As String
    Private m_Id As Integer

    ''' <summary>
    ''' PopulateErrorClasses calls this on a bare instance to get the key it registers the subclass
    ''' under, so each concrete subclass must return its number without needing cError or Project.
    ''' </summary>
    MustOverride Function ErrorNumber() As String

    ''' <summary>
    ''' Lets PopulateErrorClasses create subclasses just to read ErrorNumber, with no error or
    ''' project attached.
    ''' </summary>
    Protected Sub New()

    End Sub

    ''' <summary>
    ''' cError and Project must be set before FindTargetLine runs, because VBFile reads both.
    ''' </summary>
    Protected Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyClass.New()
        cError = ce
        Me.Project = project
        Me.TargetLine = FindTargetLine()
        If Not Me.TargetLine Is Nothing Then
            m_LineText = Me.TargetLine.Text
        Else
            m_LineText = ""
        End If
    End Sub

    Overridable Function ShouldIgnore() As Boolean
        Return False
    End Function

    Overridable Function ShouldFix() As Boolean
        ' Target lines that are already comment statements are not touched again.
        If Not Me.TargetLine Is Nothing AndAlso Me.TargetLine.IsCommentStatement Then
            Return False
        End If
        Return True
    End Function

    Public Property Id() As Integer
        Get
            Id = m_Id
        End Get
        Set(ByVal Value As Integer)
            m_Id = Value
        End Set
    End Property

    Public Property FixMethod() As ModFixMethod.FixMethod
        Get
            Return m_FixMethod
        End Get
        Set(ByVal Value As ModFixMethod.FixMethod)
            m_FixMethod = Value
        End Set
    End Property

    Public Property TargetLine() As TargetLine
        Get
            Return m_TargetLine
        End Get
        Set(ByVal Value As TargetLine)
            m_TargetLine = Value
        End Set
    End Property

    Public Property Fixed() As Boolean
        Get
            Fixed = m_Fixed
        End Get
        Set(ByVal Value As Boolean)
            m_Fixed = Value
        End Set
    End Property

    ''' <summary>
    ''' When a subclass returns True, Fix keeps the FixLine text even if that text is already in
    ''' UsedLines.
    ''' </summary>
    Protected Overridable Function ForceFix() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Looks up ce.ErrorNumber and builds the subclass through its (ce, project) constructor. A
    ''' failure, such as a subclass with no such public constructor, is reported and yields a
    ''' DefaultCompilerError, as does an unregistered number.
    ''' </summary>
    Public Shared Function CreateCompilerErrorClass(
    ByVal ce As System.CodeDom.Compiler.CompilerError, _
    ByVal project As VBProjectFile) _
    As CompilerError
        Try
            If CompilerError.ErrorClasses.containsKey(ce.ErrorNumber) Then
                Dim t As Type = ErrorClasses.Item(ce.ErrorNumber)
                Dim args() As Object = {ce, project}
                Return Activator.CreateInstance(t, args)
            Else
                Return New DefaultCompilerError(ce, project)
            End If
        Catch ex As Exception
            HandleException(ex)
            Return New DefaultCompilerError(ce, project)
        End Try
    End Function

    Public Property Project() As VBProjectFile
        Get
            Project = m_Project
        End Get
        Set(ByVal Value As VBProjectFile)
            m_Project = Value
        End Set
    End Property

    Public Property cError() As System.CodeDom.Compiler.CompilerError
        Get
            Return m_CompilerError
        End Get
        Set(ByVal Value As System.CodeDom.Compiler.CompilerError)
            m_CompilerError = Value
        End Set
    End Property

    Public Shared ReadOnly Property ErrorClasses() As Hashtable
        Get
            ' The Hashtable is assigned before PopulateErrorClasses runs because that routine adds
            ' through this property; assigning afterwards would re-enter the initialisation.
            If m_ErrorClasses Is Nothing Then
                m_ErrorClasses = New Hashtable
                PopulateErrorClasses()
            End If
            ErrorClasses = m_ErrorClasses
        End Get
    End Property

    ''' <summary>
    ''' Scans every type in this assembly and registers each non-abstract CompilerError subclass
    ''' under its ErrorNumber. Hashtable.Add throws on a duplicate key, so a later subclass claiming
    ''' the same number is reported and skipped, as is one without a parameterless constructor.
    ''' </summary>
    Private Shared Sub PopulateErrorClasses()
        Dim a As System.Reflection.Assembly
        Dim types() As Type
        Dim t As Type
        Dim ce As CompilerError
        a = GetType(CompilerError).Assembly
        types = a.GetTypes()
        For Each t In types
            If t.IsSubclassOf(GetType(CompilerError)) Then
                If Not t.IsAbstract Then
                    Try
                        ce = Activator.CreateInstance(t)
                        ErrorClasses.Add(ce.ErrorNumber, t)
                    Catch ex As Exception
                        HandleException(ex)
                    End Try
                End If
            End If
        Next
    End Sub

    Function FindTargetLine() As TargetLine
        Try
            Dim vbFile As VBFile
            Dim iErrorLine As Integer
            Dim tl As TargetLine

            vbFile = Me.VBFile()
            If vbFile Is Nothing Then Return Nothing
            iErrorLine = cError.Line
            If iErrorLine = 0 Then Return Nothing
            tl = CType(vbFile.TargetLines.Index(iErrorLine - 1), TargetLine)
            ' For error CS0654 reported on a closing bracket, the line before it is used as the
            ' target instead.
            If tl.IsEndingBracket AndAlso _
             cError.ErrorNumber = "CS0654" Then
                tl = tl.PreviousTargetLine
            End If
            Return tl
        Catch ex As Exception
            HandleException(Me.Project, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Maps the compiler's output file name back to a key of Project.VbFiles. A VBScript project
    ''' returns whichever file the enumeration yields first, regardless of name.
    ''' </summary>
    Function VBFile() As VBFile
        Dim scriptFile As VBScriptFile
        Dim f As String

        If Project.IsVBScriptProject() Then
            For Each scriptFile In Project.VbFiles.Values
                Return scriptFile
            Next
        End If

        f = Me.cError.FileName
        If f = "" Then Return Nothing
        ' Skips four characters from the backslash in front of the target directory, then turns a
        ' leading "Properties\" folder into "My Project\": "Properties\Settings.cs" becomes "My
        ' Project\Settings.cs", since Mid from 12 drops the 11 characters of "Properties\".
        If Project.IsVS2005 Then
            Dim i As Integer

            i = InStr(f, "\" & ModCSharp.TargetLanguageDirectory & "\")
            If i Then
                f = Mid(f, i + 4)
            End If
            If f.ToUpper Like "PROPERTIES\*" Then
                f = "My Project\" & Mid(f, 12)
            End If
        ElseIf TargetLanguage = TargetLanguageType.CSharp Then
            ' Drops everything up to and including the target directory, e.g. "C:\p\CS\Form1.cs"
            ' gives "Form1.cs".
            Dim i As Integer = InStr(f, "\" & ModCSharp.TargetLanguageDirectory & "\")
            If i Then
                f = Microsoft.VisualBasic.Right(f, f.Length - i - ModCSharp.TargetLanguageDirectory.Length - 1)
            End If
        Else
            Dim i As Integer

            i = InStr(f, "\" & ModCSharp.TargetLanguageDirectory & "\")
            If i Then
                f = Mid(f, i + 4)
            End If
        End If

        ' Upper-cases the name, cuts the target extension and its dot, and appends ".VB": with
        ' extension "cs", "Form1.cs" gives "FORM1.VB".
        f = Microsoft.VisualBasic.Left(f.ToUpper, f.Length - ModCSharp.TargetLanguageFileExtension.Length - 1) & ".VB"
        ' Without an exact key, the first key ending in that name is used, which matches files
        ' stored under a longer path; if none matches, the result is Nothing.
        If Not Project.VbFiles.ContainsKey(f) Then
            Dim key As String
            For Each key In Project.VbFiles.Keys
                If key Like "*" & f.ToUpper Then
                    Return CType(Project.VbFiles.Item(key), VBFile)
                End If
            Next
            Return Nothing
        End If
        Return CType(Project.VbFiles.Item(f), VBFile)

    End Function

    ''' <summary>
    ''' Offers candidate text for the target line. The text is ignored if it was already used or
    ''' already offered, and it serves as both key and value.
    ''' </summary>
    Protected Sub AddAvailableLine(ByVal line As String)
        If Me.TargetLine Is Nothing Then Exit Sub
        If Me.TargetLine.UsedLines.ContainsKey(line) Then Exit Sub
        If Me.TargetLine.AvailableLines.ContainsKey(line) Then Exit Sub
        Me.TargetLine.AvailableLines.Add(line, line)
    End Sub

    ''' <summary>
    ''' Marks the text as applied and withdraws it from AvailableLines, so a given text is never in
    ''' both sets at once.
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
    ''' Takes one of three paths. DefaultCompilerError has no specific repair and takes the first
    ''' AvailableLines key, in Hashtable order rather than insertion order. A Case statement is
    ''' rewritten as an If block. All other errors use FixLine, falling back to an alternative text
    ''' when FixLine claims no fix or returns text already used.
    ''' </summary>
    Function Fix() As Boolean
        Try
            If Not ShouldFix() Then Return False
            Dim usedLine As String

            usedLine = ""
            Me.Fixed = False

            Dim ticks As Long = Now.Ticks

            Dim tl As TargetLine
            tl = Me.TargetLine

            If IsDefaultCompilerError() Then
                If Not tl Is Nothing AndAlso tl.AvailableLines.Count() > 0 Then
                    Dim key As String
                    For Each key In tl.AvailableLines.Keys
                        usedLine = key
                        Exit For
                    Next
                    Me.Fixed = True
                    GoTo out
                Else
                    Return False
                End If
            ElseIf Not tl Is Nothing AndAlso tl.IsCaseStatement Then
                Dim selectLine As SelectLine
                ' A parent that is not a SelectLine makes this cast throw, and the Catch turns
                ' that into a False result.
                selectLine = CType(tl.LogicalLine.Parent(), SelectLine)

                If selectLine.ChangedToIfStatements Then
                    ' When the Select was already converted, the Case is rewritten in place; the
                    ' flag is True unless the previous significant line is the Select line itself.
                    tl.ChangeCaseStatementToIfBlockInPlace(Not tl.LogicalLine.PreviousSigificantLine().IsSelectLine())
                Else
                    tl.ChangeCaseStatementToIfBlock()
                End If
                ' The Case path repacks the file's lines and returns without adding to UsedLines
                ' and without recording a CompilerErrorFix.
                Me.VBFile.TargetLines.PackLines()
                Me.Fixed = True
                Fix = Me.Fixed
                Exit Function
            End If

            usedLine = FixLine()

            ' FixLine claimed no fix, so the first alternative offered earlier is applied instead.
            If Not Me.Fixed AndAlso Not tl Is Nothing AndAlso _
             tl.AvailableLines.Count() > 0 Then

                Dim key As String
                For Each key In tl.AvailableLines.Keys
                    usedLine = key
                    Exit For
                Next

                Me.Fixed = True
            ElseIf Not tl Is Nothing AndAlso Me.Fixed AndAlso _
             tl.UsedLines.ContainsKey(usedLine) _
             AndAlso Not Me.ForceFix Then
                ' FixLine produced text that was already applied once; another alternative is
                ' tried, or the fix gives up when none is left.
                If tl.AvailableLines.Count() > 0 Then
                    Dim key As String
                    For Each key In tl.AvailableLines.Keys
                        usedLine = key
                        GoTo out
                    Next
                Else
                    Return False
                End If
            End If
out:
            ' Runs even when Fixed is False, so the unchanged FixLine text also counts as used for
            ' later attempts on this line.
            Me.AddUsedLine(usedLine)

            If Me.Fixed Then
                ' The counts are read after AddUsedLine, so they already reflect this fix.
                ' TextBefore is the line's current text, which is then replaced, and Update is not
                ' called for VBScript projects.
                Dim errorFix As New CompilerErrorFix
                errorFix.TextAfter = usedLine
                errorFix.CompilerError = Me
                If Not TargetLine Is Nothing Then
                    errorFix.NbrAvailableLines = TargetLine.AvailableLines.Count()
                    errorFix.NbrUsedLines = TargetLine.UsedLines.Count()
                Else
                    errorFix.NbrUsedLines = 0
                    errorFix.NbrAvailableLines = 0
                End If

                If Not tl Is Nothing Then
                    errorFix.TextBefore = Me.TargetLine.Text()
                    TargetLine.Fixes.Add(errorFix)
                    Me.TargetLine.Text = usedLine
                End If
                If Not Me.Project.IsVBScriptProject Then
                    errorFix.Update()
                End If
            End If
            Fix = Me.Fixed
        Catch ex As Exception
            HandleException(Me.Project, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' By default this returns the stored text and leaves Fixed False, so Refix changes nothing
    ''' unless a subclass overrides it.
    ''' </summary>
    Overridable Function RefixLine() As String
        Return Me.LineText
    End Function

    ''' <summary>
    ''' Unlike Fix, this does no UsedLines or AvailableLines bookkeeping and takes TextBefore from
    ''' the stored text instead of the line's current text.
    ''' </summary>
    Function Refix() As Boolean
        Try
            If TargetLine Is Nothing Then Return False
            Me.Fixed = False
            Dim usedLine As String

            usedLine = RefixLine()

            If Me.Fixed Then
                Dim fix As New CompilerErrorFix
                fix.TextAfter = usedLine
                fix.TextBefore = Me.LineText
                fix.CompilerError = Me
                Me.TargetLine.Fixes.Add(fix)
                Me.TargetLine.Text = usedLine
                fix.Update()
            End If
            Return Me.Fixed
        Catch ex As Exception
            HandleException(Project, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The base version leaves Fixed False, so Fix falls back to AvailableLines or gives up.
    ''' </summary>
    Overridable Function FixLine() As String
        Return Me.LineText
    End Function


    Function Column() As Integer
        Return cError.Column
    End Function

    Function ErrorText() As String
        Return cError.ErrorText
    End Function

    ''' <summary>
    ''' Index is zero-based over the trimmed error text split on single spaces, with quotes removed:
    ''' word 2 of "The name 'x' does not exist" is "x". An index past the last word gives "", and
    ''' double spaces produce empty words.
    ''' </summary>
    Protected Function ErrorTextWord(ByVal wordNbr As Integer) As String
        Dim words(), word, s As String

        s = Me.ErrorText.Trim()
        words = s.Split(" ")
        If UBound(words) < wordNbr Then Return ""
        word = words(wordNbr).Trim
        word = Replace(word, "'", "")
        If word Is Nothing Then word = ""
        Return word
    End Function

    ''' <summary>
    ''' Column is 1-based: column 5 returns the first 4 characters, and a column of 1 or less gives
    ''' "".
    ''' </summary>
    Protected Function LineBeforeColumn() As String
        Try
            If Me.Column <= 1 Then Return ""
            Return Microsoft.VisualBasic.Left(Me.LineText, Me.Column - 1)
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Returns the text from Column onward, that character included. Column 0 gives "", and a
    ''' negative column makes Mid throw, which the Catch turns into "".
    ''' </summary>
    Protected Function LineAfterColumn() As String
        Try
            If Me.Column = 0 Then Return ""
            Return Mid(Me.LineText, Me.Column)
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    Public Function LineText() As String
        If m_LineText Is Nothing Then Return ""
        Return m_LineText
    End Function

    ''' <summary>
    ''' Strips CompilerErrorPrefix and converts the rest; if the prefix is "CS", "CS0654" gives 654,
    ''' and a non-numeric remainder gives 0. SortErrors relies on this.
    ''' </summary>
    Function ErrorNumberAsInteger() As Integer
        Dim errNbr As String
        errNbr = cError.ErrorNumber
        errNbr = Replace(errNbr, CompilerErrorPrefix, "")
        If errNbr Is Nothing OrElse Not IsNumeric(errNbr) Then Return 0
        ErrorNumberAsInteger = CInt(errNbr)
    End Function

    Function LastCompilerErrorFix() As CompilerErrorFix
        If TargetLine Is Nothing Then Return Nothing
        If TargetLine.Fixes Is Nothing Then Return Nothing
        If TargetLine.Fixes().ContentsCount = 0 Then Return Nothing
        Return CType(TargetLine.Fixes().Last, CompilerErrorFix)
    End Function

    Protected Sub ErrorFixingCompilerError(ByVal msg As String)
        Project.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.ErrorFixingCompilerError, Me, Nothing, msg)
    End Sub

    ''' <summary>
    ''' A missing VB file makes the property access throw, and the Catch returns Nothing instead.
    ''' </summary>
    Public Function TargetLines() As TargetLineCollection
        Try
            Return Me.VBFile().TargetLines
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Sub PackLines()
        Dim tl As TargetLineCollection
        tl = Me.TargetLines()
        If Not tl Is Nothing Then tl.PackLines()
    End Sub

    Public Function LogicalLine() As LogicalLine
        Dim targetLine As TargetLine
        targetLine = Me.TargetLine()
        If targetLine Is Nothing Then Return Nothing
        Return targetLine.LogicalLine()
    End Function

    ''' <summary>
    ''' The note is keyed by Me.Id, which stays 0 until Insert has stored this error.
    ''' </summary>
    Protected Sub InsertConversionNote(ByVal noteType As ModConversionNoteType.ConversionNoteType)
        ModDatabase.InsertConversionNote(noteType, Me.Id)
        Me.Project.RaiseConversionEvent(ConversionEventType.ConversionNote, noteType, Me, "")
    End Sub

    Protected Sub InsertConversionNote(ByVal noteType As ModConversionNoteType.ConversionNoteType, _
    ByVal afterLineText As String)
        ModDatabase.InsertConversionNote(noteType, Me.Id, afterLineText)
        Me.Project.RaiseConversionEvent(ConversionEventType.ConversionNote, noteType, Me, "")
    End Sub

    Protected Sub InsertConversionNote(ByVal noteType As ModConversionNoteType.ConversionNoteType, _
    ByVal fileId As Integer, ByVal projectId As Integer, _
    ByVal lineNbr As Integer, ByVal beforeLineText As String, _
    ByVal afterLineText As String, ByVal vbLineNbr As Integer, ByVal vbLineText As String)
        ModDatabase.InsertConversionNote(noteType, _
        Me.Id, fileId, _
        projectId, lineNbr, beforeLineText, _
        afterLineText, vbLineNbr, vbLineText, False)
        Me.Project.RaiseConversionEvent(ConversionEventType.ConversionNote, noteType, Me, "")
    End Sub

    Sub Insert()
        Me.Id = ModDatabase.InsertCompilerError(Me)
    End Sub

    Function AvailableLineCount() As Integer
        If Me.TargetLine Is Nothing Then Return 0
        Return Me.TargetLine.AvailableLines.Count
    End Function

End Class
