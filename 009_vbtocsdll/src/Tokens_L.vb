''' <summary>
''' Supplies label tokens and lines, the left parenthesis and comparison tokens, and built-in
''' rewriters for LBound, LCase, Left and Len. LabelLine matches a line whose first token ends in a
''' colon, wraps that token in a LabelToken, and emits a C# label, adding a no-op when a closing or
''' Catch line follows, and a catch block that jumps to the label when it is an On Error GoTo
''' target. Each built-in checks the function name and argument shape in Match, which records the
''' arguments, expression and ending position that ToTargetLanguage then reads.
''' LeftParenToken.MatchingRightParenToken is the depth-counting scan that Inherits parsing uses to
''' bound generic arguments.
''' </summary>
Public NotInheritable Class LabelIdentifierToken
	Inherits DefiningIdentifierToken

    Public Sub New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New( _
		ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
        ByVal logicalLineIndex As Integer, _
		ByVal value As String, _
        ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    Public Overrides Function IsLabelIdentifierToken() As Boolean
        Return True
    End Function

End Class 'LabelIdentifierToken

Public NotInheritable Class LabelLine
	Inherits NonAggregateLogicalLine

	Private m_Name As LabelToken
    Private m_TargetOfOnErrorGoto As Boolean

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    ''' <summary>
    ''' Parse resets this to False; when it is True, ToTargetLanguage places a catch block jumping
    ''' to the label ahead of the label.
    ''' </summary>
    Public Property TargetOfOnErrorGoto() As Boolean
        Get
            Return m_TargetOfOnErrorGoto
        End Get
        Set(ByVal value As Boolean)
            m_TargetOfOnErrorGoto = value
        End Set
    End Property

    Public Property Name() As LabelToken
        Get
            Return m_Name
        End Get
        Set(ByVal value As LabelToken)
            m_Name = value
        End Set
    End Property

    Public Overrides Function IsLabelLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Matches when the first token is an identifier reference whose text ends in a colon, as in
    ''' "Retry:"; an empty line fails.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then
                Return False
            End If
            If u.FirstLogicalToken.IsIdentifierReferenceToken Then
                Dim sr As IdentifierReferenceToken
                sr = CType(u.FirstLogicalToken, IdentifierReferenceToken)
                If Right(sr.Value, 1) = ":" Then
                    Return True
                End If
            End If
            Return False

        End Get
    End Property

    Protected Overrides Function Parse() As Boolean

        'note that the name is not resolved, or the definition
        TargetOfOnErrorGoto = False
        ' The label token keeps the trailing colon, which later code strips where a bare name is
        ' needed.
        Name = New LabelToken(FirstLogicalToken)
        Return True
    End Function

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' J# output is the original line as a comment carrying a warning, since labels are not
        ' converted there.
        If TargetLanguage = TargetLanguageType.JSharp Then
            Return "// " & Text() & " - Warning - Labels not supported in J#"
        End If

        Dim nsl As LogicalLine
        Dim targetLabel As String

        targetLabel = Name.ToTargetLanguage
        'C# requires the nop statement between the start of a with block and a label
        nsl = NextSigificantLine()
        If Not IsNothing(nsl) AndAlso TargetLanguage = TargetLanguageType.CSharp Then
            If nsl.IsAggregateClosureLine OrElse nsl.IsCatchLine Then
                ' "1.GetHashCode()" serves as a statement with no effect, so the label still has
                ' something to precede.
                targetLabel = targetLabel & vbCrLf & "1.GetHashCode() ; //nop"
            End If
        End If
        ' For label "Handler:" this gives a closing brace, "catch", a block containing "goto
        ' Handler;", a blank line, then the label; the goto uses the name with its final colon cut
        ' off.
        If TargetOfOnErrorGoto Then
            targetLabel = "}" & vbCrLf & _
                            "catch" & vbCrLf & _
                            "{" & vbCrLf & _
                            "goto " & Strings.Left(Name.ToTargetLanguage, Name.ToTargetLanguage.Length - 1) & ";" & vbCrLf & _
                            "}" & vbCrLf & vbCrLf & _
                            targetLabel
        End If

        Return targetLabel

    End Function

End Class 'LabelLine

Public NotInheritable Class LabelToken
	Inherits DefiningIdentifierToken
	Private m_label As LabelToken

    Public Sub New()

    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New( _
		ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
        ByVal logicalLineIndex As Integer, _
		ByVal value As String, _
		ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    Public Overrides Function IsLabelToken() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The reserved-word test ignores the trailing colon, so "break:" is checked as "break", while
    ''' the prefix is added to the full value.
    ''' </summary>
    Protected Overrides Sub RenameIfTargetReservedWord()
        If IsTargetLanguageReserveWord(Left(Value, Value.Length - 1)) Then
            Value = TargetSpecialChar & Value
        End If
    End Sub

End Class 'LabelToken

Public Class LBoundFunction
	Inherits BuiltInStatement

	''' <summary>
	''' Matches LBound(a) and LBound(a, 1) only; any other dimension argument or argument count is
	''' no match.
	''' </summary>
	Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean

        Try
            AllTokens = tc
            Me.StartPos = startPos
            If Not IsStatementNamed("LBound") Then
                Return False
            End If
            If NbrCallingArguments() = 2 Then
                If Not CallingArgument(1).ToTargetLanguage = "1" Then
                    Return False
                End If
            Else
                If NbrCallingArguments() <> 1 Then
                    Return False
                End If
            End If
            ParseExpression()
            ParseEndingPos()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Always "0", because C# arrays start at index zero.
        Return "0"

    End Function

End Class 'LBoundFunction

Public Class LCaseFunction
    Inherits BuiltInStatement

    ''' <summary>
    ''' Needs exactly one string argument, as judged by HasOneStringArgument; the call becomes a
    ''' ToLower() call on the converted expression.
    ''' </summary>
    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean

        Try
            AllTokens = tc
            Me.StartPos = startPos
            If Not IsStatementNamed("LCase") Then
                Return False
            End If
            If Not HasOneStringArgument() Then
                Return False
            End If

            ParseExpression()
            ParseEndingPos()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return Expression.ToTargetLanguage & ".ToLower()"

    End Function

End Class 'LCaseFunction

Public Class LeftFunction
    Inherits BuiltInStatement

    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean

        Try
            AllTokens = tc
            Me.StartPos = startPos
            If Not IsStatementNamed("Left") Then
                Return False
            End If
            If NbrCallingArguments() <> 2 Then
                Return False
            End If
            ' Matches only when the first token of the first argument is string-typed; Left(s, n)
            ' gives s.Substring(0, Math.Min(n, s.Length)), the whole string when n is past its end.
            If Not CallingArgument(0).Token(0).IsStringType Then
                Return False
            End If

            ParseExpression()
            ParseEndingPos()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' The first argument's converted text is written twice, once as the receiver and once
        ' inside Math.Min.
        Return CallingArgument(0).ToTargetLanguage & ".Substring(0, Math.Min(" & CallingArgument(1).ToTargetLanguage & ", " & CallingArgument(0).ToTargetLanguage & ".Length))"

    End Function

End Class 'LeftFunction

''' <summary>
''' The "(" token; it becomes "[" when used for indexing and "&lt;" when it opens a generic type
''' argument list.
''' </summary>
Public NotInheritable Class LeftParenToken
	Inherits ParenthesisToken

    Public Sub New()
    End Sub

    Public Overrides Function IsLeftParenToken() As Boolean
        Return True
    End Function

    Public Sub New( _
		ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
		ByVal logicalLineIndex As Integer, _
		ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "("
        End Get
    End Property

    Public Overrides ReadOnly Property ArrayToken() As String
        Get
            Return "["
        End Get
    End Property

    ''' <summary>
    ''' Counts depth from 1, adding 1 for each "(" and subtracting 1 for each ")" along the
    ''' following logical tokens. For "( a ( b ) )" the depth goes 1, 2, 1, 0, and the second ")" is
    ''' returned. The result is Nothing if the tokens run out, or if a token's next token is itself.
    ''' </summary>
    Public Function MatchingRightParenToken() As RightParenToken
        Dim i As Integer
        Dim t As Token

        i = 1
        t = NextLogicalToken()
        Do While Not IsNothing(t)
            If t.IsLeftParenToken Then
                i = i + 1
            End If
            If t.IsRightParenToken Then
                i = i - 1
                If i = 0 Then
                    Return CType(t, RightParenToken)
                End If
            End If
            If t Is t.NextLogicalToken Then
                Return Nothing
            End If
            t = t.NextLogicalToken
        Loop
        Return Nothing
    End Function

    ''' <summary>
    ''' True for "(Of T)", that is, when the next token is Of; an exception, such as there being no
    ''' next token, is reported and treated as False.
    ''' </summary>
    Public Overrides Function IsAroundGenericType() As Boolean
        Try
            If NextLogicalToken.IsOfToken Then
                Return True
            Else
				Return False
			End If
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    Public Overrides Function GenericTypeToken() As String
		Return "<"
	End Function

End Class 'LeftParenToken

Public NotInheritable Class LeftShiftToken
    Inherits ShiftToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "<<"
        End Get
    End Property

    Public Overrides Function IsLeftShiftToken() As Boolean
        Return True
    End Function

End Class 'LeftShiftToken

Public Class LenFunction
    Inherits BuiltInStatement

    ''' <summary>
    ''' Needs exactly one string argument, as judged by HasOneStringArgument; Len becomes a read of
    ''' the Length property on the converted expression.
    ''' </summary>
    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean

        Try
            AllTokens = tc
            Me.StartPos = startPos
            If Not IsStatementNamed("Len") Then
                Return False
            End If
            If Not HasOneStringArgument() Then
                Return False
            End If
            ParseExpression()
            ParseEndingPos()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return Expression.ToTargetLanguage & ".Length"

    End Function

End Class 'LenFunction

Public NotInheritable Class LessThanOrEqualToken
	Inherits RelationalOperatorToken

    ''' <summary>
    ''' The keyword text is "&lt;=", the same in both languages.
    ''' </summary>
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "<="
        End Get
    End Property

    Public Overrides Function IsLessThanOrEqualToken() As Boolean
        Return True
    End Function

End Class 'LessThanOrEqualToken
