' Carries one Visual Basic source file through conversion to C# or J#. Construction with a file
' name registers the file in the database (SyncDatabase), and Parse splits the raw lines and
' builds PhysicalLines. ConvertToTargetLanguage then assembles TargetLines: a header of defines,
' package and import statements, then every convertible logical line, optionally wrapped in a
' namespace. WriteTargetLinesTo writes those lines out. The counting and cross-reference methods
' later read the target lines, compiler errors and database rows keyed by Id and write file-level
' statistics back. Most collections are created lazily on first get, so callers never see Nothing
' from them.
Option Strict On
Option Explicit On 

Imports System.IO
Imports System.Text
Imports JetOleDb


Public Class VBFile
    Inherits VBFileObject

    ''' <summary>
    ''' One entry per source line, filled by Parse in order; the statistics and cross-reference
    ''' methods walk this collection.
    ''' </summary>
    Private m_PhysicalLines As PhysicalLineCollection
    Private m_LogicalLines As LogicalLineCollection
    Private m_ProjectFile As VBProjectFile

    ''' <summary>
    ''' Created empty on first access through Identifiers; nothing in this class fills it.
    ''' </summary>
    Private m_Identifiers As IdentifierIndexedCollection

    Private m_ImportDefinitions As ImportDefinitionCollection

    ''' <summary>
    ''' Cache built on the first get of AllImportDefinitions and never rebuilt unless the setter
    ''' replaces it.
    ''' </summary>
    Private m_AllImportDefinitions As ArrayList

    ''' <summary>
    ''' Shared, so a value set while converting one file is seen by every VBFile instance;
    ''' ConvertToTargetLanguage sets it to 1 when it opens a namespace block and never resets it.
    ''' </summary>
    Public Shared indentLevel As Integer = 0

    ''' <summary>
    ''' Rebuilt from scratch by every ConvertToTargetLanguage call, so earlier target lines are
    ''' discarded.
    ''' </summary>
    Private m_TargetLines As TargetLineCollection

    ''' <summary>
    ''' These three flags are set from outside and read only in ConvertToTargetLanguage, where each
    ''' one adds a single extra import when the namespace is not already imported.
    ''' </summary>
    Private m_NeedsInteropServices As Boolean = False
    Private m_NeedsCompilerServices As Boolean = False
    Private m_NeedsThreading As Boolean = False

    Private m_CompilerErrors As CompilerErrorCollection

    Private m_DeletedImportNames As ArrayList

    ''' <summary>
    ''' Holds the line most recently created by Parse, so after parsing it refers to the last line
    ''' of the file.
    ''' </summary>
    Private CurrentPhysicalLine As PhysicalLine

    Private m_OriginalLineNbr As Hashtable

    Private m_OptionStrictLine As OptionStrictLine

    Private m_OptionExplicitLine As OptionExplicitLine

    Private m_ResolutionErrors As ArrayList

    'The id field in the File table
    Private m_Id As Integer

    Private m_IsLinkedFile As Boolean

    ''' <summary>
    ''' Parameterless construction skips SyncDatabase, so Id stays 0 until it is assigned.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal fileName As String)
        MyBase.New(fileName)
        ' Runs after the base constructor so that Directory and FileNameWithoutDirectory are
        ' already available for the database lookup.
        SyncDatabase()
    End Sub

    Public Function Row() As FileTable
        ' A new FileTable is built from the current Id on each call, so Id must already be set,
        ' normally by SyncDatabase.
        Return New FileTable(Id)
    End Function

    Public Property Id() As Integer
        Get
            Return Me.m_Id
        End Get
        Set(ByVal value As Integer)
            Me.m_Id = value
        End Set
    End Property


    Public Property IsLinkedFile() As Boolean
        Get
            Return Me.m_IsLinkedFile
        End Get
        Set(ByVal value As Boolean)
            Me.m_IsLinkedFile = value
        End Set
    End Property
    ''' <summary>
    ''' Like the other lazily created collections below, this getter allocates an empty list on
    ''' first read, so callers can add to it directly.
    ''' </summary>
    Public Property ResolutionErrors() As ArrayList
        Get
            If IsNothing(m_ResolutionErrors) Then
                m_ResolutionErrors = New ArrayList
            End If
            Return m_ResolutionErrors
        End Get

        Set(ByVal value As ArrayList)
            m_ResolutionErrors = value
        End Set
    End Property

    Public Property OptionStrictLine() As OptionStrictLine
        Get
            Return Me.m_OptionStrictLine
        End Get
        Set(ByVal value As OptionStrictLine)
            Me.m_OptionStrictLine = value
        End Set
    End Property

    Public Property OptionExplicitLine() As OptionExplicitLine
        Get
            Return Me.m_OptionExplicitLine
        End Get
        Set(ByVal value As OptionExplicitLine)
            Me.m_OptionExplicitLine = value
        End Set
    End Property

    Public Property OriginalLineNbr() As Hashtable
        Get
            If IsNothing(Me.m_OriginalLineNbr) Then
                Me.m_OriginalLineNbr = New Hashtable
            End If
            Return Me.m_OriginalLineNbr
        End Get
        Set(ByVal value As Hashtable)
            Me.m_OriginalLineNbr = value
        End Set
    End Property

    Public Property DeletedImportNames() As ArrayList
        Get
            If IsNothing(Me.m_DeletedImportNames) Then
                Me.m_DeletedImportNames = New ArrayList
            End If

            Return Me.m_DeletedImportNames
        End Get
        Set(ByVal value As ArrayList)
            Me.m_DeletedImportNames = value
        End Set
    End Property

    Public Property CompilerErrors() As CompilerErrorCollection
        Get
            If IsNothing(Me.m_CompilerErrors) Then
                Me.m_CompilerErrors = New CompilerErrorCollection
            End If


            Return Me.m_CompilerErrors
        End Get

        Set(ByVal value As CompilerErrorCollection)
            Me.m_CompilerErrors = value
        End Set
    End Property

    Public Property NeedsInteropServices() As Boolean
        Get
            Return Me.m_NeedsInteropServices

        End Get
        Set(ByVal value As Boolean)
            Me.m_NeedsInteropServices = value

        End Set
    End Property

    Public Property NeedsThreading() As Boolean
        Get
            Return Me.m_NeedsThreading

        End Get
        Set(ByVal value As Boolean)
            Me.m_NeedsThreading = value
        End Set
    End Property

    Public Property NeedsCompilerServices() As Boolean
        Get
            Return Me.m_NeedsCompilerServices
        End Get

        Set(ByVal value As Boolean)
            Me.m_NeedsCompilerServices = value

        End Set
    End Property

    Public Property TargetLines() As TargetLineCollection
        Get
            If IsNothing(Me.m_TargetLines) Then
                Me.m_TargetLines = New TargetLineCollection
            End If
            Return Me.m_TargetLines

        End Get
        Set(ByVal value As TargetLineCollection)
            Me.m_TargetLines = value

        End Set
    End Property
    ''' <summary>
    ''' Mixes the file's own import type names with the project's import keys, so a namespace
    ''' imported in both places appears twice. Later changes to either source are not reflected once
    ''' the list exists, unless it is set to Nothing first.
    ''' </summary>
    Public Property AllImportDefinitions() As ArrayList
        Get
            If m_AllImportDefinitions Is Nothing Then
                m_AllImportDefinitions = New ArrayList
                Dim impdef As ImportDefinition
                For Each impdef In Me.ImportDefinitions.Contents
                    m_AllImportDefinitions.Add(impdef.TypeName.Value)
                Next

                Dim key As String
                For Each key In Me.Project.ImportDefinitions.Keys
                    m_AllImportDefinitions.Add(key)
                Next
            End If
            Return Me.m_AllImportDefinitions
        End Get
        Set(ByVal value As ArrayList)
            Me.m_AllImportDefinitions = value

        End Set
    End Property

    ''' <summary>
    ''' A file that was never assigned a project gets a fresh empty VBProjectFile here, which the
    ''' conversion and path methods then read settings from.
    ''' </summary>
    Public Property Project() As VBProjectFile
        'Get or create the project file object
        Get


            If IsNothing(m_ProjectFile) Then

                m_ProjectFile = New VBProjectFile
            End If

            Return Me.m_ProjectFile
        End Get
        Set(ByVal value As VBProjectFile)
            Me.m_ProjectFile = value
        End Set
    End Property


    Public Property PhysicalLines() As PhysicalLineCollection
        Get
            If IsNothing(m_PhysicalLines) Then
                Me.m_PhysicalLines = New PhysicalLineCollection
            End If
            Return Me.m_PhysicalLines
        End Get
        Set(ByVal Value As PhysicalLineCollection)
            m_PhysicalLines = Value
        End Set
    End Property

    Public Property LogicalLines() As LogicalLineCollection
        Get
            If IsNothing(m_LogicalLines) Then
                Me.m_LogicalLines = New LogicalLineCollection
            End If
            Return Me.m_LogicalLines
        End Get
        Set(ByVal Value As LogicalLineCollection)
            m_LogicalLines = Value
        End Set
    End Property

    Public Property Identifiers() As IdentifierIndexedCollection
        Get
            If IsNothing(m_Identifiers) Then
                Me.m_Identifiers = New IdentifierIndexedCollection
            End If
            Return Me.m_Identifiers
        End Get
        Set(ByVal Value As IdentifierIndexedCollection)
            m_Identifiers = Value
        End Set
    End Property

    Public Property ImportDefinitions() As ImportDefinitionCollection
        Get
            If IsNothing(m_ImportDefinitions) Then
                Me.m_ImportDefinitions = New ImportDefinitionCollection
            End If
            Return Me.m_ImportDefinitions
        End Get
        Set(ByVal Value As ImportDefinitionCollection)
            m_ImportDefinitions = Value
        End Set
    End Property


    Private Sub SyncDatabase()
        ' J# conversions never touch the database, so Id stays 0 for them.
        If TargetLanguage = TargetLanguageType.JSharp Then
            Exit Sub
        End If

        Id = InsertOrFindFile(Directory, FileNameWithoutDirectory)
        ' A zero id executes Stop, which breaks into an attached debugger.
        If Id = 0 Then Stop

    End Sub

    Public Sub Parse()

        Try

            Dim lineNbr As Integer = 0


            ' A file with no Lines produces no physical lines and raises no error.
            If IsNothing(Me.Lines) Then
                Exit Sub
            End If

            'Split into logical lines:  lines with : and lines terminated with _
            Dim ls As CompoundLineSplitter = New CompoundLineSplitter(Me)
            ' Both splitters run before the loop below, so the physical lines are built from
            ' Me.Lines after they have been split.
            ls.SplitLines()

            Dim iftsplitter As IfThenElseSplitter = New IfThenElseSplitter(Me)
            iftsplitter.SplitLines()

            Dim Line As String
            For Each Line In Me.Lines
                ' Line numbers are 1-based: the first line is 1.
                lineNbr = lineNbr + 1
                CurrentPhysicalLine = New PhysicalLine(Line, lineNbr, Me)
                CurrentPhysicalLine.Parse(True)
                Me.PhysicalLines.Add(CurrentPhysicalLine)
            Next

        Catch ex As Exception
            ' Any exception is reported and swallowed, so PhysicalLines may hold only the lines
            ' parsed before the failure.
            HandleException(Project, ex)

        Finally

        End Try


    End Sub

    Public Sub WriteTargetLinesTo(ByVal sw As StreamWriter)

        ' FormatLines runs first so that each line's Text is final before it is written.
        Me.TargetLines.FormatLines()

        ' Writing follows the NextTargetLine links rather than collection order, so those links
        ' must already be set, which ConvertToTargetLanguage does at its end with SetPrevNext.
        Dim tl As TargetLine = CType(TargetLines.First, TargetLine)

        Do While Not IsNothing(tl)
            sw.WriteLine(tl.Text)
            tl = tl.NextTargetLine
        Loop

    End Sub

    ''' <summary>
    ''' This method and the five like it below each build a new collection on every call. They look
    ''' only at the top-level logical lines of each physical line, not at lines nested inside them.
    ''' </summary>
    Public Function ClassLines() As LogicalLineCollection

        Dim rc As New LogicalLineCollection

        Dim pl As PhysicalLine
        Dim ll As LogicalLine
        For Each pl In Me.PhysicalLines.Contents
            For Each ll In pl.LogicalLines.Contents

                If ll.IsClassLine Then
                    rc.Add(ll)
                End If
            Next
        Next

        Return rc

    End Function
    Public Function SubLines() As LogicalLineCollection
        Dim rc As LogicalLineCollection = New LogicalLineCollection

        Dim pl As PhysicalLine
        Dim ll As LogicalLine
        For Each pl In Me.PhysicalLines.Contents
            For Each ll In pl.LogicalLines.Contents

                If ll.IsSubLine Then
                    rc.Add(ll)
                End If
            Next
        Next
        Return rc
    End Function

    Public Function InterfaceLines() As LogicalLineCollection
        Dim rc As LogicalLineCollection = New LogicalLineCollection

        Dim pl As PhysicalLine
        Dim ll As LogicalLine
        For Each pl In Me.PhysicalLines.Contents
            For Each ll In pl.LogicalLines.Contents

                If ll.IsInterfaceLine Then
                    rc.Add(ll)
                End If
            Next
        Next
        Return rc
    End Function
    Public Function FunctionLines() As LogicalLineCollection
        Dim rc As LogicalLineCollection = New LogicalLineCollection

        Dim pl As PhysicalLine
        Dim ll As LogicalLine
        For Each pl In Me.PhysicalLines.Contents
            For Each ll In pl.LogicalLines.Contents

                If ll.IsFunctionLine Then
                    rc.Add(ll)
                End If
            Next
        Next

        Return rc
    End Function
    Public Function PropertyGetLines() As LogicalLineCollection
        Dim rc As LogicalLineCollection = New LogicalLineCollection

        Dim pl As PhysicalLine
        Dim ll As LogicalLine
        For Each pl In Me.PhysicalLines.Contents
            For Each ll In pl.LogicalLines.Contents

                If ll.IsPropertyGetLine Then
                    rc.Add(ll)
                End If
            Next
        Next

        Return rc
    End Function
    Public Function ConditionalConstantLines() As LogicalLineCollection
        Dim rc As LogicalLineCollection = New LogicalLineCollection

        Dim pl As PhysicalLine
        Dim ll As LogicalLine
        For Each pl In Me.PhysicalLines.Contents
            For Each ll In pl.LogicalLines.Contents

                If ll.IsConditionalConstantLine Then
                    rc.Add(ll)
                End If
            Next
        Next

        Return rc
    End Function


    ''' <summary>
    ''' Flattens the tree: each top-level logical line contributes its own AllLogicalLines
    ''' collection. The result is rebuilt on every read, so loops that use it more than once pay for
    ''' the rebuild each time.
    ''' </summary>
    Public ReadOnly Property AllLogicalLines() As LogicalLineCollection
        Get
            Dim rc As New LogicalLineCollection
            Dim ll As LogicalLine
            For Each ll In Me.LogicalLines.Contents
                rc.Add(CType(ll.AllLogicalLines, VBConverterObjectCollection))
            Next
            Return rc

        End Get
    End Property

    ''' <summary>
    ''' Default property: the loop variable is typed IdentifierToken, so every token returned for
    ''' the requested type must be an IdentifierToken or the cast fails.
    ''' </summary>
    Default Public ReadOnly Property AllLogicalTokensOfType(ByVal type As Type) As TokenCollection
        Get
            Dim rc As New TokenCollection
            Dim ll As LogicalLine
            Dim t As IdentifierToken
            For Each ll In Me.LogicalLines.Contents
                For Each t In ll.AllTokensOfType(type).Contents
                    rc.Add(t)
                Next
            Next
            Return rc
        End Get
    End Property

    Public Function TargetFileName() As String

        ' Example: with Project.Directory "C:\proj" and FileName "C:\proj\sub\a.vb", projsplit has
        ' upper bound 1, so low is 2 and high is 3. That gives rc "sub\a.vb\", and cutting the
        ' last four characters leaves "sub\a", returned as "sub\a.cs" for C#.
        Dim projsplit() As String = Split(Me.Project.Directory, "\")
        Dim filesplit() As String = Split(Me.FileName, "\")


        'The target file name is the path from the project file minus the actual project file name with extensions
        Dim low As Integer = UBound(projsplit) + 1
        Dim high As Integer = UBound(filesplit)

        Dim rc As String = ""

        Dim i As Integer
        For i = low To high
            rc = rc & filesplit(i) & "\"
        Next

        ' The four characters removed are the trailing backslash added by the loop plus a
        ' three-character ".vb" extension.
        Return Left(rc, rc.Length - 4) & "." & TargetLanguageFileExtension

    End Function

    Public Function CompleteTargetFileName() As String

        'Here get the complete target file name based on the target directory property on the project
        'and on the target file name
        Dim cfn As String

        ' Linked files are written to the target-language subdirectory beside the source file, not
        ' under the project's target directory.
        If Me.IsLinkedFile Then
            Dim pos As Integer = ModMain.InStrLast(FileName, "\")

            'First get c:\myproject
            cfn = Left(FileName, pos)

            'Then concatenate on the c:\myproject\obj subdir
            cfn = cfn & TargetLanguageDirectory & "\"

            'Now get just the filename without any of the parent directories
            cfn = cfn & Mid(FileName, pos + 1)

            ' The comparison is case-insensitive, and a name without a ".vb" ending keeps its
            ' extension unchanged.
            If Right(cfn, 3).ToUpper = ".VB" Then
                cfn = Left(cfn, cfn.Length - 3) & "." & TargetLanguageFileExtension
            End If

        Else
            'Just get the filename of the file, no parent directories
            cfn = Project.TargetDirectory & TargetFileName()

        End If

        If Project.IsVS2005 Then
            ' The project's "My Project" folder maps to "Properties" in the target path.
            cfn = Replace(cfn, "\My Project\", "\Properties\")
        End If

        Return cfn

    End Function

    Public Sub ConvertToTargetLanguage()

        Try
            Dim s As String

            'In order to not duplicate imports statements, keep a list of all the ones we have put out already
            Dim allimportstatements As New Hashtable

            TargetLines = New TargetLineCollection

            'We may want to define constants based on project debug constants
            If Not IsNothing(Project.DebugDefineConstants) Then
                Dim constant As String
                For Each constant In Project.DebugDefineConstants.Keys
                    ' Any constant whose value is not the text FALSE, compared in upper case,
                    ' becomes a #define. For example, DEBUG=True and TRACE=1 both produce #define
                    ' lines, but X=false does not.
                    If Not CStr(Project.DebugDefineConstants.Item(constant)).ToUpper = "FALSE" Then
                        TargetLines.Add("#define " & constant, Nothing)
                    End If
                Next
            End If

            'Stick the conditional constants at the beginning of the file
            Dim ll As LogicalLine
            For Each ll In Me.ConditionalConstantLines.Contents
                TargetLines.Add(ll.ToTargetLanguage(""), ll)
            Next

            Dim needsNamespace As Boolean = False

            'If we are converting to Java then always convert the namespace statement
            If TargetLanguage = ModMain.TargetLanguageType.JSharp _
                AndAlso Project.RootNamespace <> "" _
                AndAlso Me.FileName.ToUpper <> "..\ASSEMBLYINFO.VB" Then
                TargetLines.Add("package " & Project.RootNamespace & ";", Nothing)
                ' Setting this flag here keeps the body loop from opening a C#-style namespace
                ' block for J# output.
                needsNamespace = True
            End If

            Dim importName As String
            ' Project-level imports are written for every file, before the file's own imports.
            For Each importName In Me.Project.ImportDefinitions.Keys
                If TargetLanguage = ModMain.TargetLanguageType.CSharp Then
                    TargetLines.Add("using " & importName & ";", Nothing)
                Else
                    TargetLines.Add("import " & importName & ".*;", Nothing)
                End If


                allimportstatements.Add(importName, importName)
            Next

            Dim impdef As ImportDefinition
            For Each impdef In Me.ImportDefinitions.Contents
                s = impdef.ToTargetLanguage("")
                ' A file import is written only if its converted text has not been written yet and
                ' its type name is not already a project-level import.
                If Not allimportstatements.ContainsKey(s) _
                    AndAlso Not Project.ImportDefinitions.ContainsKey(impdef.TypeNameString) Then
                    TargetLines.Add(s, CType(impdef.Line, LogicalLine))

                    allimportstatements.Add(s, "")
                End If

            Next

            ' The second key test matches a J# import statement stored as text from the file-level
            ' loop.
            If NeedsInteropServices AndAlso Not allimportstatements.ContainsKey("System.Runtime.InteropServices") AndAlso Not allimportstatements.ContainsKey("import System.Runtime.InteropServices.*;") Then
                If TargetLanguage = ModMain.TargetLanguageType.CSharp Then
                    TargetLines.Add("using System.Runtime.InteropServices;", Nothing)
                Else
                    TargetLines.Add("import System.Runtime.InteropServices.*;", Nothing)
                End If
                allimportstatements.Add("System.Runtime.InteropServices", "System.Runtime.InteropServices")
            End If


            If NeedsCompilerServices AndAlso Not allimportstatements.ContainsKey("Microsoft.VisualBasic.CompilerServices") Then
                If TargetLanguage = ModMain.TargetLanguageType.CSharp Then
                    TargetLines.Add("using Microsoft.VisualBasic.CompilerServices;", Nothing)
                Else
                    TargetLines.Add("import Microsoft.VisualBasic.CompilerServices.*;", Nothing)
                End If

                allimportstatements.Add("Microsoft.VisualBasic.CompilerServices", "Microsoft.VisualBasic.CompilerServices")
            End If

            If NeedsThreading AndAlso Not allimportstatements.ContainsKey("System.Threading") Then
                If TargetLanguage = ModMain.TargetLanguageType.CSharp Then
                    TargetLines.Add("using System.Threading;", Nothing)
                Else
                    TargetLines.Add("import System.Threading.*;", Nothing)
                End If

                allimportstatements.Add("System.Threading", "System.Threading")
            End If

            'Put out the root namespace as an import if
            '1. It is set on the file
            '2. The file does not need a namespace statement
            '3. It has not already been dealt with
            If Not IsNothing(Project.RootNamespace) _
                AndAlso Not NeedsNamespaceStatement() _
                AndAlso Not allimportstatements.ContainsKey(Project.RootNamespace) _
                AndAlso Project.RootNamespace <> "" Then

                If TargetLanguage = ModMain.TargetLanguageType.CSharp Then
                    TargetLines.Add("using " & Project.RootNamespace & ";", Nothing)
                Else
                    TargetLines.Add("import " & Project.RootNamespace & ".*;", Nothing)
                End If
            End If

            ' A blank line separates the header from the body whenever any import was recorded.
            If allimportstatements.Count > 0 Then
                TargetLines.Add("", Nothing)
            End If

            Dim al As LogicalLine
            For Each al In Me.AllLogicalLines.Contents
                If al.ShouldConvertToTargetLanguage Then
                    ' The namespace block opens just before the first body line that is not blank,
                    ' an attribute, a comment or an Imports line, so those leading lines stay
                    ' outside the block. AssemblyInfo.vb, named with the parent-relative path, is
                    ' never wrapped.
                    If Not needsNamespace AndAlso _
                        Not al.IsBlankLine AndAlso _
                        Not al.IsAttributeLine AndAlso _
                        Not al.IsCommentLine AndAlso _
                        Not al.IsImportsLine AndAlso _
                        Me.NeedsNamespaceStatement AndAlso _
                        Me.Project.RootNamespace <> "" _
                        AndAlso Me.FileName.ToUpper <> "..\ASSEMBLYINFO.VB" Then
                        Me.TargetLines.Add("namespace " & Me.Project.RootNamespace, Nothing)
                        Me.TargetLines.Add("{", Nothing)
                        indentLevel = 1

                        ' Set so that the block opens only once and the closing brace is added at
                        ' the end.
                        needsNamespace = True
                    End If

                    s = al.ToTargetLanguageComplete
                    TargetLines.Add(s, al)

                    ' The startup object's Main method is emitted right after that object's
                    ' converted line. The cast requires the line to be a
                    ' NamedAggregrateLogicalLine; any other type throws and is caught below.
                    If al.IsStartupObject Then
                        If TargetLanguage = ModMain.TargetLanguageType.CSharp Then
                            TargetLines.Add("[STAThread]", al)
                            TargetLines.Add("static void Main()", al)

                        Else
                            TargetLines.Add("/** @attribute System.STAThread() */", al)
                            TargetLines.Add("public static void main(String[] args)", al)
                        End If

                        TargetLines.Add("{", al)
                        TargetLines.Add("Application.Run(new " & CType(al, NamedAggregrateLogicalLine).Name.Value & "());", al)
                        TargetLines.Add("}", al)
                    End If

                End If
            Next

            ' Only C# needs a closing brace; J# uses a package statement, which has no block.
            If needsNamespace AndAlso TargetLanguage = ModMain.TargetLanguageType.CSharp Then
                TargetLines.Add("}", Nothing)
            End If

            ' Links each target line to its neighbours, which WriteTargetLinesTo relies on when it
            ' walks NextTargetLine.
            TargetLines.SetPrevNext()

        Catch ex As Exception
            HandleException(Project, ex)

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Returns True exactly when the project has a non-empty root namespace.
    ''' </summary>
    Private Function NeedsNamespaceStatement() As Boolean

        'We will convert the namespace statement if there is a root namespace option on the Project

        If Me.Project.RootNamespace <> "" Then
            Return True
        End If

        Return False

    End Function


    Public Function IdentifierReferenceTokens() As TokenCollection


        'Go thru Tokens and return all of those of type Identifier token
        Dim rc As TokenCollection = New TokenCollection

        Dim ll As LogicalLine
        Dim irt As IdentifierReferenceToken
        ' Searches every nested logical line, not only the top-level ones.
        For Each ll In Me.AllLogicalLines.Contents
            For Each irt In ll.IdentifierReferenceTokens.Contents
                rc.Add(irt)
            Next
        Next

        Return rc

    End Function

    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()

        ' An Option line produces a problem only when the project turns the option on and the file
        ' has an explicit line turning it off. A file without such a line produces no problem.
        If Me.Project.OptionExplicit Then
            If Not IsNothing(Me.OptionExplicitLine) Then
                If Me.OptionExplicitLine.IsOff() Then
                    InsertFileProblem(Me, ProblemTypes.File_Option_Explicit_Off, "")
                End If
            End If
        End If

        If Me.Project.OptionStrict Then
            If Not IsNothing(Me.OptionStrictLine) Then
                If Me.OptionStrictLine.IsOff() Then
                    InsertFileProblem(Me, ProblemTypes.File_Option_Strict_Off, "")
                End If
            End If
        End If

        ' A file counts as empty when it has no lines or a single zero-length line.
        If Me.Lines.Count = 0 OrElse _
           (Me.Lines.Count = 1 AndAlso _
            CStr(Me.Lines(0)).Length = 0) Then
            Dim lt As String = SubstituteLongDescription(ProblemTypes.Empty_File, FileNameWithoutDirectory)
            InsertFileProblem(Me, ProblemTypes.Empty_File, lt)

        End If

        Dim vbll As LogicalLine
        ' Each logical line, nested ones included, then adds its own problems.
        For Each vbll In Me.AllLogicalLines.Contents


            vbll.InsertVBCodeProblems()

        Next
    End Sub

    Public Function NbrTargetLines() As Integer

        ' Counts the lines produced by the last ConvertToTargetLanguage call; it is zero before
        ' the first call.
        Return Me.TargetLines.ContentsCount

    End Function

    Public Function NbrTargetLinesInError() As Integer

        Try
            'Return the number of target lines with compiler errors
            Dim rc As Integer = 0
            ' Starts at -1 so that the first error is always counted.
            Dim currentlinenbr As Integer = -1
            Dim err As CompilerError
            For Each err In Me.CompilerErrors.Contents

                'Count # of target lines in error
                'Do NOT count same line twice
                If err.cError.Line <> currentlinenbr Then
                    rc = rc + 1
                    currentlinenbr = err.cError.Line
                End If

            Next

            Return rc


        Catch ex As Exception
            HandleException(Project, ex)
            Return 0

        Finally

        End Try

    End Function

    Public Sub MarkDeadCode()

        'Mark all those lines after a return as dead
        If Not ApplicationSettings.CommentOutDeadCode Then
            ' When the setting is off, no line is marked dead.
            Exit Sub
        End If

        Dim ll As LogicalLine
        ' Lines are visited in flattened order, so a return or exit line that an earlier line
        ' already marked dead does not start a new marking.
        For Each ll In Me.AllLogicalLines.Contents
            If ll.IsExitRoutineLine OrElse ll.IsReturnLine Then
                If Not ll.IsDead Then
                    ll.MarkNextLinesAsDead()

                End If
            End If
            ' A custom RaiseEvent line is always marked dead together with every line nested under
            ' it.
            If ll.IsCustomRaiseEventLine Then
                ll.IsDead = True

                Dim childll As LogicalLine
                For Each childll In ll.AllLogicalLines.Contents
                    childll.IsDead = True

                Next
            End If


        Next
    End Sub
    ''' <summary>
    ''' Duplicates are found with Equals by a linear scan, so each add costs time proportional to
    ''' the number of errors already held.
    ''' </summary>
    Public Sub AddResolutionError(ByVal r As ResolutionError)
        If Me.ContainsResolutionError(r) = False Then
            'Don't allow duplicates into the database
            ResolutionErrors.Add(r)
        End If
    End Sub

    Public Function ContainsResolutionError(ByVal newR As ResolutionError) As Boolean
        Dim r As ResolutionError
        For Each r In Me.ResolutionErrors
            If r.Equals(newR) Then
                Return True
            End If

        Next
        Return False
    End Function


    Public Sub UpdateLinesOfCode()
        Try
            'The LinesOfCode on File object, depends on Identifiers, Compiler errors, Notes and problems on every logical line in the file
            'So don't compute the LinesOfCode until those others have been resolved.
            UpdateFile(Id, Me.PhysicalLines.ContentsCount, NbrTargetLines(), NbrTargetLinesInError(), PctAccurate(), NbrNotes(), NbrProblems(), NbrCompilerErrors())

        Catch ex As Exception
            HandleException(ex)

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Example: 200 target lines with 10 in error gives (200 - 10) / 200 = 0.95. With no target
    ''' lines it returns 0 instead of dividing by zero.
    ''' </summary>
    Public Function PctAccurate() As Double

        Try
            Dim nbr As Integer = NbrTargetLines()
            Dim nbrerror As Integer = NbrTargetLinesInError()
            If nbr = 0 Then
                Return 0
            Else
                Return (nbr - nbrerror) / nbr
            End If

        Catch ex As Exception
            HandleException(ex)
            Return 0

        Finally

        End Try

    End Function

    ''' <summary>
    ''' These three counts come from the database by project Id and file Id, so they reflect only
    ''' what has already been stored for this file.
    ''' </summary>
    Public Function NbrCompilerErrors() As Integer
        Return GetNbrCompilerErrorsForFile(Project.Id, Id)
    End Function

    Public Function NbrNotes() As Integer
        Return GetNbrNotesForFile(Project.Id, Id)
    End Function

    Public Function NbrProblems() As Integer
        Return GetNbrProblemsForFile(Project.Id, Id)
    End Function

    Public Sub UpdateLineCrossRef()
        'This relies on the LineNumberMapping already being present
        Try
            Dim linenbr As Integer
            Dim xref As String = ""

            Dim origlinenbr As Integer = 0

            Dim pl As PhysicalLine
            For Each pl In Me.PhysicalLines.Contents

                If pl.LogicalLines.ContentsCount = 0 Then
                    'This is a commented out line and so has no mapping
                    linenbr = 0
                Else
                    ' The first logical line's target line number stands for the whole physical
                    ' line.
                    Dim ll As LogicalLine = CType(pl.LogicalLines.Contents(0), LogicalLine)
                    linenbr = ll.TargetLineNbr
                End If


                origlinenbr = origlinenbr + 1

                ' Builds pairs in order. Example: three source lines mapped to 4, 0 and 6 give
                ' "1,4,2,0,3,6," and the trailing comma is removed below.
                xref = xref & origlinenbr & "," & linenbr & ","

            Next pl

            ' A length above 1 means at least one pair was added, so a file with no physical lines
            ' leaves any stored row untouched.
            If xref.Length > 1 Then
                xref = Left(xref, xref.Length - 1)


                'The xref string consists of a comma separated list of origline#,newline#,oroginline#,newline#
                'to put in the database. Only if the xref string has something in it should we record it

                Dim safeFileName As String = Replace(FileName, "'", "''")
                ' Any earlier row is deleted before inserting, so each file keeps a single
                ' cross-reference row.
                ExecSql("delete from linecrossref where vbfilename='" & safeFileName & "'")
                ExecSql("insert into linecrossref(vbfilename, linecrossref) values ('" & safeFileName & "','" & xref & "')")
            End If

        Catch ex As Exception
            HandleException(ex)

        Finally

        End Try
    End Sub

    Public Function LineCrossRef() As String()

        Try
            Dim rdr As OleDbDataReader
            Dim xref As String

            ' Reads the row written by UpdateLineCrossRef, using the same quote doubling so the
            ' file name matches.
            rdr = ExecSelect("select linecrossref from linecrossref where vbfilename='" & Replace(FileName, "'", "''") & "'")

            rdr.Read()
            ' If no row exists, reading the value throws; the handler then returns Nothing, so
            ' callers must expect Nothing.
            xref = rdr.GetString(0)
            rdr.Close()

            ' The array alternates source and target line numbers: "1,4,2,0" becomes
            ' {"1","4","2","0"}, so index 2k holds source line k+1 and index 2k+1 holds its target
            ' line.
            Return Split(xref, ",")


        Catch ex As Exception
            HandleException(ex)
            Return Nothing

        Finally

        End Try

    End Function

    Public Function ShouldGenerateProblemsForFile() As Boolean
        ' Compared in upper case, so the two designer file names are excluded whatever their
        ' casing, and only those two.
        Dim upperName As String = FileNameWithoutDirectory.ToUpper
        If upperName = "RESOURCES.DESIGNER.VB" OrElse _
            upperName = "SETTINGS.DESIGNER.VB" Then
            Return False
        End If
        Return True
    End Function

End Class
