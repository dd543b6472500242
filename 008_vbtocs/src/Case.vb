' Converts the arms of a Select Case. CaseSplitter breaks a Case line at a separating colon into
' two lines, and CaseLine.Parse splits the Case expressions at top-level commas into
' CaseExpression collections. Each CaseExpression renders as a case or default label.
' CaseLine.ToTargetLanguage writes those labels with the body found by CaseBlock, unless the
' parent SelectLine has been switched to if statements; in that case ChangeToIfStatement rebuilds
' the labels as an if or else-if header. Both paths cast Parent to SelectLine, so a CaseLine must
' sit under one.
Option Strict Off
Option Explicit On 

Imports System.Collections
Imports System.Text
Imports VB = Microsoft.VisualBasic

Public NotInheritable Class CaseTokenCollection
    Inherits TokenCollection
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Exactly three tokens of the form Is, =, x reduce to the conversion of x, so Is = 5
        ' becomes 5. Anything else uses the normal conversion.
        If Me.ContentsCount = 3 AndAlso Me.FirstToken.IsIsToken AndAlso Me.SecondToken.IsEqualsToken Then
            Return Me.ThirdToken.ToTargetLanguage("")
        End If
        Return MyBase.ToTargetLanguage("")

    End Function

End Class 'CaseTokenCollection
Public NotInheritable Class CaseToken
    Inherits KeywordToken
    Public Overrides Function IsCaseToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Case"
        End Get
    End Property


End Class 'CaseToken

Public NotInheritable Class CaseSplitter
    Inherits LineSplitter
    Public Sub New(ByVal vbFile As VBFile)
        MyBase.New(vbFile)
    End Sub
    ''' <summary>
    ''' After leading whitespace is removed, the first four characters must be CASE in any letter
    ''' case. Any word starting with those letters also passes.
    ''' </summary>
    Protected Overrides Function IsSplitLine(ByVal s As String) As Boolean
        Dim st As String = VB.LTrim(s)
        If st.Length < 4 Then
            Return False
        End If
        If VB.Left(st, 4).ToUpper <> "CASE" Then
            Return False
        End If
        Return True
    End Function 'IsSplitLine
    ''' <summary>
    ''' Splits at the first colon outside a string literal that is at the start of the line or
    ''' preceded by a space or tab. For example, Case 1 : x = 2 becomes Case 1 : and x = 2, while
    ''' Case 1: x = 2 stays whole because its colon follows 1.
    ''' </summary>
    Protected Overrides Function SplitLine(ByVal s As String) As ArrayList
        Dim CharArray() As Char = s.ToCharArray
        Dim InQuote As Boolean = False
        Dim FirstLine As String = VB.Trim(s)
        Dim SecondLine As String = ""
        For i As Integer = 0 To VB.UBound(CharArray)
            Dim ch As Char = CharArray(i)
            If ch = ":"c Then
                If Not (InQuote OrElse (i > 0 AndAlso (CharArray(i - 1) <> " "c AndAlso CharArray(i - 1) <> vbTab(0)))) Then
                    FirstLine = VB.Trim(VB.Left(s, i + 1))
                    SecondLine = VB.Trim(VB.Right(s, s.Length - i - 1))
                    Exit For
                End If
            ElseIf ch = Chr(34) Then
                If InQuote Then
                    ' A doubled quote inside a string is an escaped quote, so both characters are
                    ' consumed and the string stays open.
                    If i < VB.UBound(CharArray) AndAlso CharArray(i + 1) = Chr(34) Then
                        i += 1
                    Else
                        InQuote = False
                    End If
                Else
                    InQuote = True
                End If
            End If
        Next i

        Dim AL As New ArrayList
        ' When there is no second part, or the second part is only a comment, the original
        ' untrimmed line is returned as the single element.
        If SecondLine = "" OrElse _
            IsCommentLine(SecondLine) Then
            AL.Add(s)
            Return AL
        End If
        AL.Add(FirstLine)
        AL.Add(SecondLine)
        Return AL

    End Function 'SplitLine
    ''' <summary>
    ''' A comment is a leading apostrophe, or REM in any letter case followed by whitespace or by
    ''' nothing.
    ''' </summary>
    Private Function IsCommentLine(ByVal s As String) As Boolean
        Dim st As String = VB.Trim(s)
        If VB.Left(st, 1) = "'" Then
            Return True
        End If
        If st.Length > 2 Then
            If VB.Left(st, 3).ToUpper = "REM" AndAlso (st.Length = 3 OrElse Char.IsWhiteSpace(st.Chars(3))) Then
                Return True
            End If
        End If
        Return False
    End Function

End Class
Public NotInheritable Class CaseLine
    Inherits NonAggregateLogicalLine
    ''' <summary>
    ''' Created on first access through Expressions, so it is never Nothing to callers.
    ''' </summary>
    Private m_Expressions As CaseExpressionCollection
    ''' <summary>
    ''' Starts False and is only stored and returned here.
    ''' </summary>
    Private m_HasValidTermination As Boolean = False

    Public Sub New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Overrides Function IsCaseLine() As Boolean
        Return True
    End Function
    Public Property HasValidTermination() As Boolean
        Get
            Return m_HasValidTermination
        End Get
        Set(ByVal Value As Boolean)
            m_HasValidTermination = Value
        End Set
    End Property
    Public ReadOnly Property Expressions() As CaseExpressionCollection
        Get
            If m_Expressions Is Nothing Then
                m_Expressions = New CaseExpressionCollection
            End If
            Return m_Expressions
        End Get
    End Property
    ''' <summary>
    ''' Splits the tokens from the one after Case to the last logical token at commas that sit at
    ''' parenthesis depth zero. For example, Case 1, f(2, 3) gives two expressions: 1 and f(2, 3).
    ''' The separating commas are dropped, and the final expression is always added, even when it is
    ''' empty after a trailing comma.
    ''' </summary>
    Protected Overrides Function Parse() As Boolean
        ' A bare Case with no expression fails to parse.
        If Me.LogicalTokenCount < 2 Then
            Return False
        End If
        Dim LT As Token = Me.LastLogicalToken
        If LT Is Nothing Then
            Return False
        End If
        Dim ce As CaseExpression = New CaseExpression
        Dim ParenCount As Integer = 0
        For i As Integer = Me.SecondLogicalToken.LogicalLineIndex To LT.LogicalLineIndex
            Dim t As Token = CType(Me.Tokens(i), Token)
            If t.IsLeftParenToken Then
                ParenCount += 1
            End If
            If t.IsRightParenToken Then
                ParenCount -= 1
            End If
            If t.IsCommaToken And ParenCount = 0 Then
                Me.Expressions.Contents.Add(ce)
                ce = New CaseExpression
            Else
                ce.Add(t)
            End If
        Next
        Me.Expressions.Contents.Add(ce)
        Return True
    End Function 'Parse
    Public Shared Shadows ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then
                Return False
            End If
            If u.FirstLogicalToken.IsCaseToken Then
                Return True
            End If
            Return False
        End Get 'Match
    End Property
    ''' <summary>
    ''' Collects the lines after this Case up to the next Case of the same Select, or up to the End
    ''' Select that closes it. A nested Select raises the depth, so its inner Case and End Select
    ''' lines are included. For example, Case 1, x = 1, Select y, Case 2, End Select, Case 3 returns
    ''' the four lines from x = 1 through the inner End Select.
    ''' </summary>
    Public Function CaseBlock() As LogicalLineCollection
        Dim SelectCount As Integer = 0
        Dim AL As New LogicalLineCollection
        Dim LL As LogicalLine = Me.NextLogicalLine
        Do While LL IsNot Nothing
            If LL.IsSelectLine Then
                SelectCount += 1
            End If
            If LL.IsEndSelectLine Then
                SelectCount -= 1
                If SelectCount < 0 Then
                    Return AL
                End If
            End If
            If LL.IsCaseLine AndAlso SelectCount = 0 Then
                Return AL
            End If
            AL.Add(LL)
            LL = LL.NextLogicalLine
        Loop
        Return AL
    End Function
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' The cast assumes the parent is a SelectLine.
        Dim sl As SelectLine = CType(Me.Parent, SelectLine)
        If sl.ChangedToIfStatements Then
            Return Me.ChangeToIfStatement
        End If
        ' Every label except the last gets its own copy of the block body after it, and the last
        ' label is appended with no body. For example, Case 1, 2 gives case 1:, the body, then
        ' case 2:. This depends on Expressions joining the labels with CrLf.
        Dim s As String = Me.CaseBlock.ToTargetLanguageComplete
        Dim SB As New StringBuilder
        Dim ex() As String = VB.Split(Me.Expressions.ToTargetLanguage(""), vbCrLf)
        For i As Integer = 0 To VB.UBound(ex) - 1
            Dim expre As String = ex(i)
            SB.Append(expre)
            SB.Append(vbCrLf)
            SB.Append(s)
            SB.Append(vbCrLf)
        Next
        SB.Append(ex(VB.UBound(ex)))
        SB.Append(vbCrLf)
        Return SB.ToString

    End Function
    Public Function SelectLine() As SelectLine
        Return CType(Me.Parent, SelectLine)
    End Function
    Public Function ChangeToIfStatement() As String
        Dim sl As SelectLine = Me.SelectLine
        Dim selected As String = sl.Expression.ToTargetLanguage("")
        Dim completeIfStatement As String = ""
        For Each cas As String In VB.Split(Me.Expressions.ToTargetLanguage(""), vbCrLf)
            Dim s As String = cas
            Dim ifStatement As String = ""

            ' A label of the form case X: is reduced to X by dropping its first five characters
            ' and its trailing colon, so case 7: becomes 7.
            If s Like "case *:" Then
                s = VB.Mid(s, 6, s.Length - 6)
            End If

            ' A default label gives an empty header when this is the first arm after the Select
            ' line, and a bare else otherwise. Either way it replaces anything accumulated so far.
            If s = "default:" Then
                If Me.PreviousSigificantLine.IsSelectLine Then
                    completeIfStatement = ""
                Else
                    completeIfStatement = "else"
                End If
            Else
                ' The first arm after the Select line starts with if and later arms with else if.
                ' Several labels on one line are merged into a single condition by
                ' CombineIfStatements.
                If Me.PreviousSigificantLine.IsSelectLine Then
                    ifStatement = ModMain.MakeIfStatementFromCase(selected, s)
                    completeIfStatement = Me.CombineIfStatements(completeIfStatement, ifStatement)

                Else
                    ifStatement = "else " & ModMain.MakeIfStatementFromCase(selected, s)
                    completeIfStatement = Me.CombineIfStatements(completeIfStatement, ifStatement)
                End If

            End If
        Next

        ' Opens the branch body. For any arm other than the first, a closing brace is put in front
        ' to end the previous branch.
        completeIfStatement = completeIfStatement & vbCrLf & "{"
        If Not Me.PreviousSigificantLine.IsSelectLine Then
            completeIfStatement = "}" & vbCrLf & completeIfStatement
        End If
        Return completeIfStatement

    End Function
    ''' <summary>
    ''' Merges two if headers into one condition joined with ||. It strips the leading if ( or else
    ''' if ( and the final character of each, so if (a) and if (b) become if ((a) || (b)). The
    ''' result keeps else if when either input had it.
    ''' </summary>
    Private Function CombineIfStatements(ByVal completeIfStatement As String, ByVal ifStatement As String) As String
        If completeIfStatement = "" Then
            Return ifStatement
        End If
        Dim Current As String
        Dim [New] As String
        Dim WasElseIf As Boolean = False
        If completeIfStatement Like "if (*" Then
            Current = VB.Mid(completeIfStatement, 5)
            Current = VB.Left(Current, Current.Length - 1)
        Else
            If completeIfStatement Like "else if (*" Then
                WasElseIf = True
                Current = VB.Mid(completeIfStatement, 10)
                Current = VB.Left(Current, Current.Length - 1)
            End If
        End If
        If ifStatement Like "if (*" Then
            [New] = VB.Mid(ifStatement, 5)
            [New] = VB.Left([New], [New].Length - 1)
        Else
            If ifStatement Like "else if (*" Then
                WasElseIf = True
                [New] = VB.Mid(ifStatement, 10)
                [New] = VB.Left([New], [New].Length - 1)
            End If
        End If
        If WasElseIf Then
            Return "else if ((" & Current & ") || (" & [New] & "))"
        Else
            Return "if ((" & Current & ") || (" & [New] & "))"
        End If


    End Function
    ''' <summary>
    ''' A line is complex when it has several comma-separated expressions. It is also complex when
    ''' more than one token remains after ignoring Case, =, Is and comment tokens, counting every
    ''' token in Tokens.Contents, not only logical ones.
    ''' </summary>
    Public Function IsComplexCaseLine() As Boolean
        If Me.Expressions.ContentsCount > 1 Then
            Return True
        End If

        Dim NonCaseTokenCount As Integer = 0
        Dim Token As Token
        For Each Token In Me.Tokens.Contents
            If Not Token.IsCaseToken AndAlso _
                Not Token.IsEqualsToken AndAlso _
                Not Token.IsIsToken AndAlso _
                Not Token.IsCommentToken Then
                NonCaseTokenCount += 1
            End If
        Next
        If NonCaseTokenCount > 1 Then
            Return True
        End If
        Return False
    End Function
    Public Overrides Sub InsertVBCodeProblems()
        ' A complex Case line is recorded as a Complex_Case problem through ModDatabase.
        If Me.IsComplexCaseLine Then
            ModDatabase.InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Complex_Case, "")
        End If
    End Sub

End Class
Public NotInheritable Class CaseExpressionCollection
    Inherits VBConverterObjectCollection
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Joins each expression's label with CrLf and leaves no trailing break; CaseLine splits on
    ''' exactly this separator. IsFirstElement works as a counter, so only the first label gets no
    ''' break before it.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim IsFirstElement As Integer
        Dim SB As New StringBuilder

        IsFirstElement = 0
        For Each CE As CaseExpression In Me.Contents
            If IsFirstElement > 0 Then
                SB.Append(vbCrLf)
            End If
            SB.Append(CE.ToTargetLanguage(""))

            IsFirstElement += 1

        Next

        Return SB.ToString
    End Function


End Class 'CaseExpressionCollection
Public NotInheritable Class CaseExpression
    Inherits TokenCollection
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

    ''' <summary>
    ''' A single token gives default: for Else and case value: for anything else. Three tokens of
    ''' the form Is = x give case x:. Otherwise the full conversion gets a colon, and leading Is or
    ''' = prefixes are stripped repeatedly; for example, converted text = 5 becomes case 5:.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If Me.ContentsCount = 1 Then
            If Me.FirstToken.IsElseToken Then
                Return "default:"
            End If
            Return "case " & Me.FirstToken.ToTargetLanguage("") & ":"
        End If
        Dim cref As String = ""
        If Me.ContentsCount = 3 AndAlso Me.FirstToken.IsIsToken AndAlso Me.SecondToken.IsEqualsToken Then
            cref = "case " & Me.ThirdToken.ToTargetLanguage("") & ":"
            Return cref
        End If
        cref = MyBase.ToTargetLanguage("") & ":"
        While True
            If VB.Left(cref, 3).ToUpper = "IS " Then
                cref = VB.Right(cref, cref.Length - 3)
            Else
                If VB.Left(cref, 2).ToUpper = "= " Then
                    cref = VB.Right(cref, cref.Length - 2)
                Else
                    Exit While
                End If
            End If
        End While
        cref = "case " & cref
        Return cref
    End Function
End Class 'CaseExpression
