' Rewrites a line that the C# compiler rejected because a name does not exist in the current
' context (CS0103), returning the replacement text and setting Fixed. FixLine first tries a fixed
' table of Visual Basic runtime names and property-setter "value" spellings in
' FixWellKnownIdentifiers. It then resolves the identifier token at the error through
' IdentifierReferenceToken and qualifies it, turns a call-style "name(...)" into an indexer, or
' finally changes the case of the first letter. Every rewrite keeps LineBeforeColumn and replaces
' only the identifier that starts at the error column.
Option Strict Off
Option Explicit On
Public NotInheritable Class CompilerErrorCS0103
	Inherits CompilerError

	Sub New()
	End Sub
	Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

    ''' <summary>
    ''' Returns True with newLine filled when the name matches a known pattern; on False, newLine is
    ''' left untouched and FixLine goes on to its other strategies.
    ''' </summary>
    Private Function FixWellKnownIdentifiers(ByRef newLine As String) As Boolean
        Dim newIdent As String
        ' The replacement is an empty line, so the call is dropped from the output.
        If Name() = "defaultInstance" AndAlso LogicalLine.Text.Trim = "InitializeComponent()" Then
            newLine = ""
            Return True
        End If

        Dim tline As LogicalLine
        ' Catches spellings such as "Value" or "VALUE" inside a property setter, where C# needs
        ' the lowercase keyword.
        If Name.ToUpper = "VALUE" AndAlso Name() <> "value" Then
            tline = TargetLine.LogicalLine
            If tline IsNot Nothing AndAlso tline.ContainingPropertySetLine IsNot Nothing Then
                newIdent = "value"
                GoTo FoundIdentifier
            End If
        End If

        Dim sColAfter As String = LineAfterColumn()
        ' In a Like pattern the parentheses are literal, so this matches text starting with
        ' "value()"; the 7 removed characters are that prefix, e.g. "value() + 1;" becomes "value
        ' + 1;".
        If sColAfter Like "value()*" Then
            tline = TargetLine.LogicalLine
            If tline IsNot Nothing AndAlso tline.ContainingPropertySetLine IsNot Nothing Then
                newLine = LineBeforeColumn() & "value" & Right(sColAfter, sColAfter.Length - 7)
                Return True
            End If
        End If

        ' Matching is case-insensitive, e.g. "len" or "LEN" both become "Strings.Len"; a name
        ' starting with "vb" keeps its own spelling after the Constants prefix, and any other name
        ' returns False.
        Select Case Name().ToUpper
            Case "ISNUMERIC"
                newIdent = "Information.IsNumeric"
            Case "ISDATE"
                newIdent = "Information.IsDate"
            Case "REPLACE"
                newIdent = "Strings.Replace"
            Case "LEFT"
                newIdent = "Strings.Left"
            Case "LEN"
                newIdent = "Strings.Len"
            Case "LCASE"
                newIdent = "Strings.LCase"
            Case "PARSE"
                newIdent = "System.Enum.Parse"
            Case "UCASE"
                newIdent = "Strings.UCase"
            Case "TRIM"
                newIdent = "Strings.Trim"
            Case "MID"
                newIdent = "Strings.Mid"
            Case "RIGHT"
                newIdent = "Strings.Right"
            Case "MSGBOX"
                newIdent = "Interaction.MsgBox"
            Case "IIF"
                newIdent = "Interaction.IIf"

            Case "CONSOLE"
                newIdent = "Console"
            Case "WRITELINE"
                newIdent = "Console.WriteLine"
            Case "READLINE"
                newIdent = "Console.ReadLine"
            Case Else
                If Name.ToUpper Like "VB*" Then
                    newIdent = "Microsoft.VisualBasic.Constants." & Name()
                Else
                    Return False
                End If
        End Select

' Reached from the setter "value" case and from the Select, so newIdent is always assigned here.
FoundIdentifier:
        newLine = MakeNewLineFromNewIdentifier(newIdent)
        Return True
    End Function
    Public Overrides Function FixLine() As String
        Dim Newline As String = ""
        Dim newIdent As String
        Dim colAfter As String = LineAfterColumn()
        If FixWellKnownIdentifiers(Newline) Then
            Fixed = True
            Return Newline
        End If
        ' First pass: the resolved full name is used only when it equals a deleted import name
        ' plus "." plus the name, e.g. deleted "System.IO" and name "File" resolving to
        ' "System.IO.File".
        Dim idToken As IdentifierReferenceToken = IdentifierReferenceToken()
        If idToken IsNot Nothing Then
            idToken.ResolveIdentifier(False)
            Dim idDef As IIdentifierDefinition = idToken.Definition
            If idDef IsNot Nothing Then
                newIdent = idDef.FullName()
                If newIdent <> Name() Then
                    If VBFile() IsNot Nothing Then
                        For Each sImportName As String In VBFile.DeletedImportNames
                            If newIdent = sImportName & "." & Name() Then GoTo BestFitNamespace
                        Next sImportName
                    End If
                End If
            End If
        End If

        ' When "(" directly follows the name, it and its matching ")" become brackets, e.g.
        ' "arr(2);" becomes "arr[2];". If no match is found, the edit to this local copy is
        ' discarded, because later steps read LineAfterColumn again.
        If colAfter.Length > Name.Length Then
            If Mid(colAfter, Name.Length + 1, 1) = "(" Then
                Mid(colAfter, Name.Length + 1, 1) = "["
                Dim rParen As Integer = ModMain.FindMatchingRightParen(colAfter, Name.Length)
                If rParen <> -1 Then
                    Mid(colAfter, rParen + 1, 1) = "]"
                    Fixed = True
                    Return LineBeforeColumn() & colAfter
                End If
            End If
        End If

        'Now handle the case where the object is defined in the enclosing namespace.
        idToken = IdentifierReferenceToken()
        If idToken IsNot Nothing Then
            idToken.ResolveIdentifier(False)
            Dim idDef As IIdentifierDefinition = idToken.Definition
            If idDef IsNot Nothing Then
                newIdent = idDef.FullName
                If newIdent <> Name() Then
                    AddVbIdentifierAsAvailable()
                    GoTo BestFitNamespace
                End If
            End If
        End If

        'Now handle the case where the object is declared in the global namespace
        AddVbIdentifierAsAvailable()
        Newline = LineBeforeColumn() & ModMain.ChangeCaseFirstLetter(LineAfterColumn)
        Fixed = True
        Return Newline
BestFitNamespace:
        Newline = MakeNewLineFromNewIdentifier(newIdent)
        Fixed = True
        Return Newline
    End Function
    ''' <summary>
    ''' Builds the line with the token's own Value in place of the identifier at the column and
    ''' registers it through AddAvailableLine; does nothing when no token matches.
    ''' </summary>
    Private Sub AddVbIdentifierAsAvailable()
        Dim idToken As IdentifierReferenceToken = IdentifierReferenceToken()
        Dim colAfter As String = LineAfterColumn()
        If idToken IsNot Nothing Then
            Dim newIdent As String = idToken.Value
            Dim newLine As String = LineBeforeColumn() & newIdent & Mid(colAfter, ModMain.IdentifierLength(colAfter) + 1)
            AddAvailableLine(newLine)
        End If
    End Sub
    ''' <summary>
    ''' Skips as many characters as IdentifierLength reports for the text after the column, e.g.
    ''' with a length of 3, "len(s);" and "Strings.Len" give "Strings.Len(s);".
    ''' </summary>
    Private Function MakeNewLineFromNewIdentifier(ByVal newIdent As String) As String
        Dim colAfter As String = LineAfterColumn()
        Return LineBeforeColumn() & newIdent & Mid(colAfter, ModMain.IdentifierLength(colAfter) + 1)
    End Function
	
	''' <summary>
	''' Compares only the last dotted segment, case-insensitively, returning the first matching
	''' token on the logical line, or Nothing when there is no line or no match.
	''' </summary>
	Function IdentifierReferenceToken() As IdentifierReferenceToken
        Dim line As LogicalLine = TargetLine.LogicalLine
        If IsNothing(line) Then Return Nothing
        Dim lastTerm As String = LastTermInName().ToUpper
        For Each t As IdentifierReferenceToken In line.IdentifierReferenceTokens.Contents
            If t.LastTerm.Text.ToUpper = lastTerm Then Return t
        Next
        Return Nothing
    End Function
    Private Function Name() As String
        Return ErrorTextWord(2)
    End Function
	''' <summary>
	''' Keeps the text after the last dot, e.g. "a.b.Count" gives "Count"; a name with no dot is
	''' returned whole.
	''' </summary>
	Private Function LastTermInName() As String
		Dim identName As String
		identName = Name()
		Dim ls() As String
		ls = Split(identName, ".")
		LastTermInName = ls(UBound(ls))
	End Function
	Public Overrides Function ErrorNumber() As String
		ErrorNumber = "CS0103"
	End Function
End Class
