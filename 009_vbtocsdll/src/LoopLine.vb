Option Strict Off
''' <summary>
''' Closing line of a Do loop. It may close either a DoLine or a WhileLine, and emits the C# "}
''' while (...);" tail.
''' </summary>
Public NotInheritable Class LoopLine
    Inherits AggregateClosureLine

    Private m_WhileCondition As LogicalTokenCollection
    Private m_UntilCondition As LogicalTokenCollection

    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(DoLine)
        End Get
    End Property
    Public Overrides ReadOnly Property AlternateClosesLine() As System.Type
        Get
            Return GetType(WhileLine)
        End Get
    End Property
    Public Property WhileCondition() As LogicalTokenCollection
        Get
            Return m_WhileCondition
        End Get
        Set(ByVal value As LogicalTokenCollection)
            m_WhileCondition = value
        End Set
    End Property
    Public Property UntilCondition() As LogicalTokenCollection
        Get
            Return m_UntilCondition
        End Get
        Set(ByVal value As LogicalTokenCollection)
            m_UntilCondition = value
        End Set
    End Property

    ''' <summary>
    ''' A line matches when its first logical token is Loop. A line with no logical tokens never
    ''' matches.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then
                Return False
            End If
            If u.FirstLogicalToken.IsLoopToken Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

#Region " Overridden properties "
    Public Overrides Function IsLoopLine() As Boolean
        Return True
    End Function

#End Region

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    ''' <summary>
    ''' Returns False only when there is no logical token. A bare Loop still succeeds, with no
    ''' condition set. A While token takes precedence, so Until is not searched once While is found.
    ''' </summary>
    Protected Overrides Function Parse() As Boolean
        UntilCondition = Nothing

        ' Item gives -1 when the token type is absent.
        Dim whilePos As Integer = IndexOfFirstTokenType(GetType(WhileToken))

        Dim lastToken As Token = LastLogicalToken
        If IsNothing(lastToken) Then Return False
        Dim lastPos As Integer = lastToken.LogicalLineIndex

        If whilePos <> -1 Then
            ' The condition runs from the token after While up to the last logical token's index.
            WhileCondition = New LogicalTokenCollection(Tokens, whilePos + 1, lastPos)
            Return True
        End If

        Dim untilPos As Integer = IndexOfFirstTokenType(GetType(UntilToken))
        If untilPos <> -1 Then
            UntilCondition = New LogicalTokenCollection(Tokens, untilPos + 1, lastPos)
        End If

        Return True
    End Function

    ''' <summary>
    ''' A C# do-while repeats while its condition is true, so an Until condition is negated. For
    ''' example, Loop Until done gives "} while (!done);".
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim explicitCondition As String = ""

        If Not IsNothing(WhileCondition) Then
            explicitCondition = WhileCondition.ToTargetLanguage
        ElseIf Not IsNothing(UntilCondition) Then
            If UntilCondition.ContentsCount = 1 Then
                'If we just have !stopflag in an until loop we need to
                'convert to "stopflag" not "!stopflag" as if we don't
                'negate a simple !boolvar no parens are generated (not
                'just parens are not generated but also the Bang Token
                'is added to the negated token list
                '
                'If the Until condition is more complicated, e.g.
                'k=j then we need the ToTargetLanguage so the Bang
                'Token treatment applies
                explicitCondition = "!" & UntilCondition.ToTargetLanguage()
            Else
                explicitCondition = "!(" & UntilCondition.ToTargetLanguage() & ")"
            End If
        Else
            ' We have a strange situation.  This loop neither has a while/until condition
            ' Presumably we should have an unstructured exit do
            ' Make a guess.  If the loop closes a Do, use its Until condition
            ' If After a do, is is an "infinite" loop
            ' Otherwise (it closes a while) generate end of loop

            If IsNothing(StartingLine) Then
                ' There is no known opening line, so the loop is emitted as unconditional: "}
                ' while (true);".
                explicitCondition = "true"
            ElseIf StartingLine.IsDoLine Then
                ' Bare Loop after Do Until: the condition written on the Do line is moved to this
                ' tail and negated, as for Loop Until.
                Dim startDoLine As DoLine = DirectCast(StartingLine, DoLine)
                If Not IsNothing(startDoLine.UntilCondition) Then
                    If startDoLine.UntilCondition.ContentsCount = 1 Then
                        'If we just have !stopflag in an until loop we need to
                        'convert to "stopflag" not "!stopflag" as if we don't
                        'negate a simple !boolvar no parens are generated (not
                        'just parens are not generated but also the Bang Token
                        'is added to the negated token list
                        '
                        'If the Until condition is more complicated, e.g.
                        'k=j then we need the ToTargetLanguage so the Bang
                        'Token treatment applies
                        explicitCondition = "!" & startDoLine.UntilCondition.ToTargetLanguage()
                    Else
                        explicitCondition = "!(" & startDoLine.UntilCondition.ToTargetLanguage() & ")"
                    End If
                Else
                    ' Plain Do ... Loop with no condition anywhere repeats forever.
                    explicitCondition = "true"
                End If
            ElseIf StartingLine.IsWhileLine Then
                ' A While line already holds the condition, so only the closing brace is emitted,
                ' with no do-while tail.
                Return "}"
            End If
        End If

        Return "} while (" & explicitCondition & ");"
    End Function

End Class
