''' <summary>
''' Converts one Case line of a Select block either into C# case labels or, when the parent
''' SelectLine was switched to if statements, into an if or else-if header. Parse splits the tokens
''' after Case at top-level commas into CaseExpression items, and both renderings split the
''' collection's CRLF-joined labels back into single labels. The parent must be a SelectLine,
''' because ToTargetLanguage and SelectLine cast to it.
''' </summary>
Public NotInheritable Class CaseLine
  Inherits NonAggregateLogicalLine

  ''' <summary>
  ''' Any line starting with Case matches, Case Else included; an empty line never matches.
  ''' </summary>
  Shared Shadows ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
    Get
      If u.LogicalTokenCount = 0 Then Return False
      If u.FirstLogicalToken.IsCaseToken Then Return True
      Return False
    End Get
  End Property

  Public Sub New()
    'do nothing
  End Sub

  Public Sub New(ByVal ul As UndefinedLine)
    MyBase.New(ul)
  End Sub

  Public Overrides Function IsCaseLine() As Boolean
    'copied automatically by MakeNodes add-in
    Return True
  End Function

  Private m_HasValidTermination As Boolean = False
  Public Property HasValidTermination() As Boolean
    Get
      Return m_HasValidTermination
    End Get
    Set(ByVal Value As Boolean)
      m_HasValidTermination = Value
    End Set
  End Property
  ''' <summary>
  ''' Created on first access, so callers get an empty collection instead of Nothing before Parse
  ''' runs.
  ''' </summary>
  Private m_Expressions As CaseExpressionCollection
  Public ReadOnly Property Expressions() As CaseExpressionCollection
    Get
      If m_Expressions Is Nothing Then
        m_Expressions = New CaseExpressionCollection()
      End If
      Return m_Expressions
    End Get
  End Property

  Protected Overrides Function Parse() As Boolean
    If LogicalTokenCount < 2 Then Return False
    Dim lastToken As Token = LastLogicalToken
    If lastToken Is Nothing Then Return False
    Dim ce As New CaseExpression
    Dim count As Integer = 0
    Dim t As Token
    ' Paren depth keeps commas inside calls from splitting, e.g. Case 1, f(2, 3) yields two
    ' expressions: 1 and f(2, 3).
    For i As Integer = SecondLogicalToken.LogicalLineIndex To lastToken.LogicalLineIndex
      t = DirectCast(Tokens(i), Token)
      If t.IsLeftParenToken Then count += 1
      If t.IsRightParenToken Then count -= 1
      If t.IsCommaToken And count = 0 Then
        Me.Expressions.Contents.Add(ce)
        ce = New CaseExpression
      Else
        ce.Add(t)
      End If
    Next
    Me.Expressions.Contents.Add(ce)
    Return True
  End Function

  ''' <summary>returns a collection of all LogicalLines until the next case line or the end select of this select block</summary>
  ''' <returns></returns>
  Public Function CaseBlock() As LogicalLineCollection
    Dim result As New LogicalLineCollection
    ' Counts Selects opened after this case so that their Case and End Select lines are skipped,
    ' e.g. Case 1, Select y, Case 2, End Select, Case 3 collects the inner four lines and stops at
    ' Case 3.
    Dim nestedSelectCount As Integer = 0
    Dim l As LogicalLine = NextLogicalLine
    While l IsNot Nothing
      If l.IsSelectLine Then nestedSelectCount += 1
      If l.IsEndSelectLine Then
        nestedSelectCount -= 1
        If nestedSelectCount < 0 Then
          'we have reached an "EndSelect" corresponding to the select line to which 'ME' belongs
          Return result
        End If
      End If
      'if a case
      If l.IsCaseLine AndAlso nestedSelectCount = 0 Then
        Return result
      End If
      result.Add(l)
      l = l.NextLogicalLine
    End While
    'we have reached the last line in the file
    Return result
  End Function

  ''' <summary>
  ''' The block text follows every label except the last, e.g. Case 1, 2 with body B gives case 1:,
  ''' B, case 2:, each on its own line.
  ''' </summary>
  Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
    Dim sl As SelectLine = DirectCast(Me.Parent, SelectLine)
    If sl.ChangedToIfStatements Then Return ChangeToIfStatement()
    Dim bTargetLanguage As String = CaseBlock.ToTargetLanguageComplete()
    Dim sb As New System.Text.StringBuilder
    Dim ss() As String = Split(Expressions.ToTargetLanguage, vbCrLf)
    For i As Integer = 0 To UBound(ss) - 1
      sb.Append(ss(i))
      sb.Append(vbCrLf)
      sb.Append(bTargetLanguage)
      sb.Append(vbCrLf)
    Next

    sb.Append(ss(UBound(ss)))
    sb.Append(vbCrLf)
    Return sb.ToString()
  End Function

  Public Function SelectLine() As SelectLine
    Return DirectCast(Parent, SelectLine)
  End Function

  ''' <summary>
  ''' The first case after the Select yields if and later cases yield else if; several labels on one
  ''' line are ORed through CombineIfStatements.
  ''' </summary>
  Public Function ChangeToIfStatement() As String
    Dim sl As SelectLine = SelectLine()
    Dim expr As String = sl.Expression.ToTargetLanguage
    Dim result As String = ""
    For Each s As String In Split(Expressions.ToTargetLanguage(), vbCrLf)
      Dim c As String = s
      Dim caseIf As String = ""
      If c Like "case *:" Then
        ' Cuts off "case " and the colon, e.g. case 5: has 7 characters, so Mid from position 6
        ' for 1 character gives 5.
        c = Mid(c, 6, c.Length - 6)
      End If
      ' Directly after the Select, Case Else opens a plain block; otherwise it becomes else.
      If c = "default:" Then
        If PreviousSigificantLine.IsSelectLine Then
          result = ""
        Else
          result = "else"
        End If
      ElseIf PreviousSigificantLine.IsSelectLine Then
        caseIf = ModMain.MakeIfStatementFromCase(expr, c)
        result = CombineIfStatements(result, caseIf)
      Else
        caseIf = "else " + ModMain.MakeIfStatementFromCase(expr, c)
        result = CombineIfStatements(result, caseIf)
      End If
    Next
    result &= vbCrLf & "{"

    ' Every case except the first closes the brace left open by the case before it.
    If Not PreviousSigificantLine.IsSelectLine Then
      result = "}" & vbCrLf & result
    End If
    Return result
  End Function
  'Testing on Results
  '  Case 1, 10
  '-------------------------
  'If (1 || 10) then {....}
  '  Case 1, 10, 14
  '-------------------
  'If ((1 || 10) || 14) then {....}
  Private Function CombineIfStatements(ByVal completeIfStatement As String, ByVal ifStatement As String) As String
    ' Each side is cut down to its condition by removing if ( or else if ( and the final ), e.g.
    ' if (x = a) with if (x = b) becomes if ((x = a) || (x = b)); else if on either side keeps
    ' else if.
    If completeIfStatement = "" Then Return ifStatement
    Dim left As String, right As String
    Dim isElseIf As Boolean = False
    If completeIfStatement Like "if (*" Then
      left = Mid(completeIfStatement, 5)
      left = Microsoft.VisualBasic.Left(left, left.Length - 1)
    ElseIf completeIfStatement Like "else if (*" Then
      isElseIf = True
      left = Mid(completeIfStatement, 10)
      left = Microsoft.VisualBasic.Left(left, left.Length - 1)
    End If
    If ifStatement Like "if (*" Then
      right = Mid(ifStatement, 5)
      right = Microsoft.VisualBasic.Left(right, right.Length - 1)
    ElseIf ifStatement Like "else if (*" Then
      isElseIf = True
      right = Mid(ifStatement, 10)
      right = Microsoft.VisualBasic.Left(right, right.Length - 1)
    End If
    If isElseIf Then
      Return "else if ((" & left & ") || (" & right & "))"
    Else
      Return "if ((" & left & ") || (" & right & "))"
    End If
  End Function
  ''' <summary>
  ''' Complex when there are several tests, or more than one token is left after dropping Case, =,
  ''' Is and comments, e.g. Case Is &gt; 5 leaves &gt; and 5; otherwise it falls through and returns
  ''' False.
  ''' </summary>
  Public Function IsComplexCaseLine() As Boolean
    If Expressions.ContentsCount > 1 Then Return True
    Dim count As Integer = 0
    For Each t As Token In Tokens.Contents
      If t.IsCaseToken OrElse t.IsEqualsToken OrElse t.IsIsToken OrElse t.IsCommentToken Then Continue For
      count += 1
    Next
    If count > 1 Then Return True
  End Function
  Public Overrides Sub InsertVBCodeProblems()
    If IsComplexCaseLine() Then
      ModDatabase.InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Complex_Case, "")
    End If

  End Sub
End Class
