''' <summary>
''' Converts a VB counted For loop line into a C-style for header. Match accepts a line whose second
''' logical token is not Each. Parse then splits the tokens at the first =, To and optional Step
''' into start, end and step expressions. It records the control variable either as a plain
''' reference or, for the "For x As T" form, as a new definition. ToTargetLanguage reads those
''' results, so Parse must have succeeded first, and it picks &lt;= or &gt;= and ++, --, += or -=
''' from the textual sign of the step.
''' </summary>
Public NotInheritable Class ForLine
    Inherits ForLineAbstract

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsForLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Returns True for every line whose second logical token is not Each; the first token is not
    ''' checked here.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If Not u.SecondLogicalToken.IsEachToken() Then
                Return True
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Each field holds the token range between two keywords and is set by Parse; m_StepExpression
    ''' stays Nothing when the line has no Step.
    ''' </summary>
    Private m_StartExpression As NumericTokenCollection
    Private m_EndExpression As NumericTokenCollection
    Private m_StepExpression As NumericTokenCollection
    Public Property StartExpression() As NumericTokenCollection
        Set(ByVal Value As NumericTokenCollection)
            m_StartExpression = Value
        End Set
        Get
            Return m_StartExpression
        End Get
    End Property
    Public Property EndExpression() As NumericTokenCollection
        Set(ByVal Value As NumericTokenCollection)
            m_EndExpression = Value
        End Set
        Get
            Return m_EndExpression
        End Get
    End Property
    Public Property StepExpression() As NumericTokenCollection
        Set(ByVal Value As NumericTokenCollection)
            m_StepExpression = Value
        End Set
        Get
            Return m_StepExpression
        End Get
    End Property

    Protected Overloads Overrides Function Parse() As Boolean
        ' Six tokens is the shortest counted form, For i = 1 To 10; a line with fewer tokens
        ' cannot be parsed.
        If LogicalTokenCount() < 6 Then Return False
        ' In "For i As Integer = ..." the variable is declared inline, so the definition spans
        ' from the name to the type token. The plain reference is cleared so that ToTargetLanguage
        ' knows which form applies.
        If ThirdLogicalToken.IsAsToken Then
            LoopControlVariableDef = New VariableDefinition(Me, SecondLogicalToken.LogicalLineIndex, FourthLogicalToken.LogicalLineIndex)
            LoopControlVariable = Nothing
        Else
            LoopControlVariable = New IdentifierReferenceToken(SecondLogicalToken)
            LoopControlVariableDef = Nothing
        End If
        ' Each search starts at token 0, so the first =, To and Step in the whole line are used. A
        ' missing = or To fails the parse, while a missing Step is allowed.
        Dim equalsIndex As Integer = IndexOfFirstTokenType(GetType(EqualsToken), 0)
        If equalsIndex = -1 Then Return False
        Dim toIndex As Integer = IndexOfFirstTokenType(GetType(ToToken), 0)
        If toIndex = -1 Then Return False
        Dim stepIndex As Integer = IndexOfFirstTokenType(GetType(StepToken), 0)
        ' Start runs from the token after = up to the one before To; for "For i = 1 To 10 Step 2"
        ' that is just "1".
        StartExpression = New NumericTokenCollection(CType(Tokens(), TokenCollection), equalsIndex + 1, toIndex - 1)
        Dim lastToken As Token = LastLogicalToken()
        If IsNothing(lastToken) Then Return False
        ' Without Step, the end expression runs to the last token; with Step, it stops before Step
        ' and the step expression takes the rest.
        If stepIndex = -1 Then
            EndExpression = New NumericTokenCollection(Tokens, toIndex + 1, lastToken.LogicalLineIndex)
            StepExpression = Nothing
        Else
            EndExpression = New NumericTokenCollection(Tokens, toIndex + 1, stepIndex - 1)
            StepExpression = New NumericTokenCollection(Tokens, stepIndex + 1, lastToken.LogicalLineIndex)
        End If
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim sb As New System.Text.StringBuilder
        sb.Append("for (")
        ' A type is written only for an inline definition, falling back to TargetObjectClass when
        ' no As type was resolved.
        If Not IsNothing(LoopControlVariableDef) Then
            If IsNothing(LoopControlVariableDef.Type) Then
                sb.Append(TargetObjectClass)
            Else
                sb.Append(CType(LoopControlVariableDef.Type, IVBConverterObject).ToTargetLanguage)
            End If
            sb.Append(" ")
        End If
        ' The default step of 1 applies when no Step was parsed.
        Dim increment As String = "1"
        If Not IsNothing(StepExpression) Then
            increment = StepExpression.ToTargetLanguage("")
        End If
        ' Collapses a rendered "- 2" into "-2" so that the sign tests below see a leading minus
        ' directly.
        If increment Like "- *" Then
            increment = "-" + Mid(increment, 3)
        End If
        Dim negative As Boolean = False
        ' Direction comes only from the text: a step beginning with a minus sign counts downward.
        ' Any other step, including an expression that may be negative at run time, counts upward
        ' with <=.
        If increment.Trim Like "-*" Then
            negative = True
        End If
        Dim CVName As String = ""
        ' The inline definition supplies the name when no plain reference was recorded.
        If IsNothing(LoopControlVariable) Then CVName = LoopControlVariableDef.Name.ToTargetLanguage Else CVName = LoopControlVariable.ToTargetLanguage
        sb.Append(CVName)
        sb.Append(" = ")
        sb.Append(StartExpression.ToTargetLanguage)
        sb.Append("; ")
        If negative Then
            sb.Append(CVName)
            sb.Append(" >= ")
            sb.Append(EndExpression.ToTargetLanguage)
            sb.Append("; ")
            sb.Append(CVName)
            ' Worked examples: Step -1 gives "i--)" and Step -2 gives "i -= 2)". Step -n, whose
            ' remainder is not numeric, keeps its sign and emits "i += -n)".
            If increment = "-1" Then
                sb.Append("--)")
            Else
                If Left(increment, 1) = "-" AndAlso IsNumeric(Mid(increment, 2)) Then
                    sb.Append(" -= ")
                    sb.Append(Mid(increment, 2))
                    sb.Append(")")
                Else
                    sb.Append(" += ")
                    sb.Append(increment)
                    sb.Append(")")
                End If
            End If
        Else
            sb.Append(CVName)
            sb.Append(" <= ")
            sb.Append(EndExpression.ToTargetLanguage)
            sb.Append("; ")
            sb.Append(CVName)
            ' Step 1, or no step, gives "i++)"; any other upward step gives "i += step)".
            If increment = "1" Then
                sb.Append("++)")
            Else
                sb.Append(" += ")
                sb.Append(increment)
                sb.Append(")")
            End If
        End If
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Reports the loop as exitable, consistent with ExitLineType in the base class naming
    ''' ExitForLine.
    ''' </summary>
    Public Overrides Function IsExitableLine() As Boolean
        Return True
    End Function
End Class
