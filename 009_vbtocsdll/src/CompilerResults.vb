Imports System.CodeDom.Compiler
Imports System.Text.RegularExpressions

''' <summary>
''' Wraps compiler output as a list of project-aware errors, keeping only those whose ShouldIgnore
''' is False.
''' </summary>
Public NotInheritable Class CompilerResults
    Inherits VBConverterObject

#Region "Constructors"

    ' The errors whose fixes read a text or a column that Mono's mcs gives otherwise than csc. A
    ' row: error number; mcs's text (quoted as csc quotes) and csc's text for it; a pattern ending
    ' at mcs's column whose first group starts at csc's column; "" where the two agree. mcs places
    ' a member access at its last name ("a.b.C"), csc at its start; an error in a cast at the
    ' operand, csc at the cast's "(" (CS0030) or, as its fix reads it, at the type (CS0221); an
    ' attribute's at its name, where the fixes read the "[" before it.
    Private Const Dotted As String = "((\w+\.)+)$"
    Private Const InCast As String = "\(([\w.\[\]*]+\)[\s(-]*(\w+\.)*)$"
    Private Const AtCast As String = "(\([\w.\[\]*]+\)[\s(-]*(\w+\.)*)$"
    Private Const AtBracket As String = "(\[[^\[]*)$"
    Private Shared ReadOnly McsForms(,) As String = { _
        {"CS0012", "Consider adding a reference to assembly '(.*)'$", "You must add a reference to assembly '$1'.", ""}, _
        {"CS0019", "", "", Dotted}, _
        {"CS0023", "^The '(.*)' operator cannot be applied to operand of type '(.*)'$", "Operator '$1' cannot be applied to operand of type '$2'", ""}, _
        {"CS0029", "", "", Dotted}, _
        {"CS0030", "", "", AtCast}, _
        {"CS0117", "", "", Dotted}, _
        {"CS0120", "^An object reference is required to access non-static member '(.*)'$", "An object reference is required for the non-static field, method, or property '$1'", ""}, _
        {"CS0176", "", "", Dotted}, _
        {"CS0221", "", "", InCast}, _
        {"CS0234", "^The type or namespace name '(.*)' does not exist in the namespace '(.*)'\. Are you missing an assembly reference\?$", "The type or namespace name '$1' does not exist in the class or namespace '$2' (are you missing an assembly reference?)", ""}, _
        {"CS0252", "^Possible unintended reference comparison\. Consider casting the left side expression to type '(.*)' to get value comparison$", "Possible unintended reference comparison; to get a value comparison, cast the left hand side to type '$1'", ""}, _
        {"CS0253", "^Possible unintended reference comparison\. Consider casting the right side expression to type '(.*)' to get value comparison$", "Possible unintended reference comparison; to get a value comparison, cast the right hand side to type '$1'", ""}, _
        {"CS0266", "", "", Dotted}, _
        {"CS0572", "^'(.*)': cannot reference a type through an expression\. Consider using '(.*)' instead$", "'$1': cannot reference a type through an expression; try '$2' instead", ""}, _
        {"CS0592", "", "", Dotted}, _
        {"CS0657", "", "", AtBracket}, _
        {"CS0662", "", "", AtBracket}, _
        {"CS1503", "^Argument '#(\d+)' cannot convert '(.*)' expression to type '(.*)'$", "Argument '$1': cannot convert from '$2' to '$3'", Dotted}, _
        {"CS1620", "^Argument '#(\d+)' is missing '(\w+)' modifier$", "Argument '$1' must be passed with the '$2' keyword", Dotted}}

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Each CodeDom error goes through CreateCompilerErrorClass, the same path the text-based
    ''' constructor uses.
    ''' </summary>
    Public Sub New(ByVal compilerResults As CodeDom.Compiler.CompilerResults, _
                   ByVal project As VBProjectFile)

        Me.New()
        UnderlyingResults = compilerResults
        Me.Project = project


        Dim ce As CompilerError

        For Each cerr As System.CodeDom.Compiler.CompilerError In UnderlyingResults.Errors
            ' Mono's compiler quotes names as `x' and starts a warning taken as an error with
            ' "Warning as Error: "; the fixes read csc's quoting, 'x', and its bare text.
            cerr.ErrorText = Replace(Replace(cerr.ErrorText, "`", "'"), "Warning as Error: ", "")
            Dim row As Integer = -1
            For i As Integer = 0 To McsForms.GetUpperBound(0)
                If McsForms(i, 0) = cerr.ErrorNumber Then row = i
            Next
            If row >= 0 AndAlso McsForms(row, 1) <> "" Then cerr.ErrorText = Regex.Replace(cerr.ErrorText, McsForms(row, 1), McsForms(row, 2))
            ce = CompilerError.CreateCompilerErrorClass(cerr, project)
            If row >= 0 AndAlso McsForms(row, 3) <> "" AndAlso cerr.Column > 1 Then
                Dim m As Match = Regex.Match(Left(ce.LineText, cerr.Column - 1), McsForms(row, 3))
                If m.Success Then cerr.Column = m.Groups(1).Index + 1
            End If
            If Not ce.ShouldIgnore Then
                Me.CompilerErrors.Add(ce)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Parses raw compiler text such as "file.ext(line,col): kind code: message" into errors.
    ''' </summary>
    Public Sub New(ByVal errorStrings As ArrayList, _
                   ByVal project As VBProjectFile)

        Me.New()

        Me.Project = project
        Me.CompilerErrors = New CompilerErrorCollection

        Dim ce As CompilerError
        Dim line As Integer
        Dim col As Integer
        Dim stype As String
        Dim err As String
        Dim s As String
        Dim lineNumPos As Integer
        Dim signPos As Integer
        Dim signPos2 As Integer
        Dim filename As String

        ' filename, line, col, stype and err are reset for each string, so a string lacking a
        ' part leaves that part empty or zero.
        For Each es As String In errorStrings

            filename = "" : line = 0 : col = 0 : stype = "" : err = ""

            lineNumPos = InStr(es, "." & TargetLanguageFileExtension & "(")
            If lineNumPos > 0 Then
                ' Keeps the dot and extension: for "a.cs(3,5): ..." with extension "cs", this
                ' gives "a.cs".
                filename = Left(es, lineNumPos + TargetLanguageFileExtension.Length)
            End If

            signPos = InStr(es, ")" & ":")

            If lineNumPos > 0 AndAlso signPos > 0 AndAlso signPos > lineNumPos Then
                '  Should now get the line number, which is between these positions
                s = Mid(es, lineNumPos + TargetLanguageFileExtension.Length + 2, signPos - lineNumPos - TargetLanguageFileExtension.Length - 2)
                Dim s2() As String = s.Split(CChar(","))
                ' Both line and column are set only when a comma is present; a non-numeric part
                ' leaves the value at zero.
                If UBound(s2) > 0 Then
                    If IsNumeric(s2(0)) Then
                        line = CInt(s2(0))
                    End If
                    If IsNumeric(s2(1)) Then
                        col = CInt(s2(1))
                    End If
                End If
            End If

            ' The rest of the text starts after "):"; without that marker the whole string is
            ' parsed.
            If signPos > 0 Then
                s = Mid(es, signPos + 2)
            Else
                s = es

            End If

            signPos2 = InStr(s, ":")

            If signPos2 > 0 Then
                Dim s3 As String = s.Trim

                Dim s4() As String = s3.Split(CChar(" "))

                ' The second space-separated word, with colons removed, becomes stype; for "error
                ' BC30451: x" that is "BC30451".
                If UBound(s4) > 0 Then
                    stype = Replace(s4(1), ":", "")
                End If

                err = Mid(s, signPos2 + 1).Trim
            End If

            Dim cerr As New System.CodeDom.Compiler.CompilerError(filename, line, col, stype, err)

            ce = CompilerError.CreateCompilerErrorClass(cerr, project)
            If Not ce.ShouldIgnore Then
                Me.CompilerErrors.Add(ce)
            End If
        Next


    End Sub

#End Region


#Region "Properties"

    Private m_CompilerResults As CodeDom.Compiler.CompilerResults

    Public Property Project() As VBProjectFile

    ''' <summary>
    ''' Created on first read, so the getter never returns Nothing, even after Nothing is assigned.
    ''' </summary>
    Public Property CompilerErrors() As CompilerErrorCollection
        Get
            If IsNothing(m_CompilerErrors) Then
                m_CompilerErrors = New CompilerErrorCollection

            End If

            Return m_CompilerErrors
        End Get
        Set(ByVal value As CompilerErrorCollection)
            m_CompilerErrors = value
        End Set
    End Property

    Private m_CompilerErrors As CompilerErrorCollection

#End Region

    ''' <summary>
    ''' Underlying .NET compiler results class
    ''' </summary>
    Private Property UnderlyingResults() As CodeDom.Compiler.CompilerResults
        Get
            Return m_CompilerResults
        End Get
        Set(ByVal value As CodeDom.Compiler.CompilerResults)
            m_CompilerResults = value

        End Set
    End Property

    Public Function NumberErrors() As Integer
        Return Me.CompilerErrors.NumberErrors()
    End Function

    Public Function NumberWarnings() As Integer
        Return Me.CompilerErrors.NumberWarnings()
    End Function

    Public Function Signature() As Integer
        Dim s As Integer = 0
        Dim t As Integer = 1
        Dim sign As Integer = 1

        Dim d As Integer
        For Each ce As CompilerError In Me.CompilerErrors.Contents
            d = t * (ce.cError.Column + _
                      2 * ce.cError.Line + _
                      3 * ExtractNumber(ce.cError.ErrorNumber))

            Try
                s += d * sign
            Catch e As System.OverflowException
                sign *= -1
                s += d * sign
            End Try

            t += 2
        Next

        Return s
    End Function

    ''' <summary>
    ''' Keeps each character that IsNumeric accepts; "BC30451" gives 30451. If there are no digits,
    ''' or s is Nothing, it gives 0.
    ''' </summary>
    Private Function ExtractNumber(ByVal s As String) As Integer
        Dim r As String = ""

        For i As Integer = 1 To Len(s)
            If IsNumeric(Mid(s, i, 1)) Then
                r &= Mid(s, i, 1)
            End If
        Next

        If r = "" Then Return 0
        ExtractNumber = CInt(r)

    End Function

End Class
