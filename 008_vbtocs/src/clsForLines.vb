' Converts For...Next headers, but not For Each, into C-style for statements. Parse splits the
' line at the Equals, To and optional Step tokens into start, end and step expressions. It also
' records either a variable declared in the header or a reference to an existing one.
' ToTargetLanguage reads those results, so Parse must succeed first, and it picks the comparison
' and the increment from the step text. ForLineAbstract holds the loop variable and names
' ExitForLine as the line type for leaving the loop.
Imports System.Text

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
    ''' Tells For apart from For Each only by checking whether the second token is Each; it does not
    ''' look at the first token.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean

        Get
            If u.SecondLogicalToken.IsEachToken() Then
                Return False
            Else
                Return True
            End If

        End Get

    End Property

    Private m_StartExpression As NumericTokenCollection	' after the equals sign
    Public Property StartExpression() As NumericTokenCollection

        Get
            Return m_StartExpression
        End Get
        Set(ByVal Value As NumericTokenCollection)
            m_StartExpression = Value
        End Set

    End Property

    Private m_EndExpression As NumericTokenCollection
    Public Property EndExpression() As NumericTokenCollection

        Get
            Return m_EndExpression
        End Get
        Set(ByVal Value As NumericTokenCollection)
            m_EndExpression = Value
        End Set

    End Property

    Private m_StepExpression As NumericTokenCollection
    Public Property StepExpression() As NumericTokenCollection

        Get
            Return m_StepExpression
        End Get
        Set(ByVal Value As NumericTokenCollection)
            m_StepExpression = Value
        End Set

    End Property

    Protected Overrides Function Parse() As Boolean
        Dim equalsIndex As Integer, toIndex, stepIndex As Integer
        Dim lastToken As Token
        ' The shortest valid header, "For i = 1 To n", has six logical tokens, so anything shorter
        ' is rejected.
        If LogicalTokenCount < 6 Then Return False

        ' When "As" is the third token, the variable is declared here and its definition spans the
        ' second through fourth tokens. Exactly one of LoopControlVariableDef and
        ' LoopControlVariable is left set.
        If ThirdLogicalToken.IsAsToken() Then
            LoopControlVariableDef = New VariableDefinition(Me, SecondLogicalToken.LogicalLineIndex, FourthLogicalToken.LogicalLineIndex)
            LoopControlVariable = Nothing
        Else
            LoopControlVariable = New IdentifierReferenceToken(SecondLogicalToken)
            LoopControlVariableDef = Nothing
        End If

        ' An index of -1 means the token is absent; Equals and To are required, while Step is
        ' optional.
        equalsIndex = Me(GetType(EqualsToken))

        If equalsIndex = -1 Then Return False

        toIndex = Me(GetType(ToToken))
        If toIndex = -1 Then Return False

        stepIndex = Me(GetType(StepToken))

        ' Each range leaves out the keyword tokens themselves. Start runs from after the equals
        ' sign to before To. End runs from after To to before Step, or else to the last token.
        ' Step runs from after Step to the last token.
        StartExpression = New NumericTokenCollection(Tokens, equalsIndex + 1, toIndex - 1)
        lastToken = LastLogicalToken()
        If IsNothing(lastToken) Then
            Return False
        End If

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
        Dim downLoop As Boolean

        Dim result As New StringBuilder()

        result.Append("for (")

        If Not IsNothing(LoopControlVariableDef) Then
            If IsNothing(LoopControlVariableDef.Type) Then
                result.Append(TargetObjectClass)
            Else
                result.Append(LoopControlVariableDef.Type.ToTargetLanguage())
            End If
            result.Append(" ")
        End If
        ' Without a Step clause the increment defaults to "1".
        Dim stepAmt As String = "1"
        If Not IsNothing(StepExpression) Then
            stepAmt = StepExpression.ToTargetLanguage()
        End If

        ' fix for step - 4
        If stepAmt Like "- *" Then
            stepAmt = "-" & Mid(stepAmt, 3)
        End If

        downLoop = False
        ' The direction comes from the step text alone. A leading minus selects a >= test, while
        ' any other step, including one held in a variable, gives a <= test.
        If stepAmt.Trim() Like "-*" Then
            downLoop = True
        End If

        ' A declared variable is named through its definition, and an existing one through its
        ' reference token.
        Dim counter As String = ""
        If IsNothing(LoopControlVariable) Then
            counter = LoopControlVariableDef.Name.ToTargetLanguage()
        Else
            counter = LoopControlVariable.ToTargetLanguage()
        End If

        result.Append(counter)
        result.Append(" = ")
        result.Append(StartExpression.ToTargetLanguage())
        result.Append("; ")

        If downLoop Then
            result.Append(counter)
            result.Append(" >= ")
            result.Append(EndExpression.ToTargetLanguage())
            result.Append("; ")

            result.Append(counter)
            ' For example, "For i = 10 To 1 Step -2" gives stepAmt "-2", so the header ends "i >=
            ' 1; i -= 2)" if the expressions render as written. A non-numeric negative step such
            ' as "-n" is written as "+= -n".
            If stepAmt = "-1" Then
                result.Append("--)")
            ElseIf Left(stepAmt, 1) = "-" AndAlso IsNumeric(Mid(stepAmt, 2)) Then
                result.Append(" -= ")
                result.Append(Mid(stepAmt, 2))
                result.Append(")")
            Else
                result.Append(" += ")
                result.Append(stepAmt)
                result.Append(")")
            End If
        Else
            result.Append(counter)
            result.Append(" <= ")
            result.Append(EndExpression.ToTargetLanguage())
            result.Append("; ")

            result.Append(counter)
            ' A step of exactly "1" becomes ++, and any other upward step, such as "2", becomes
            ' "+= 2".
            If stepAmt = "1" Then
                result.Append("++)")
            Else
                result.Append(" += ")
                result.Append(stepAmt)
                result.Append(")")
            End If
        End If

        Return result.ToString()
    End Function

    Public Overrides Function IsExitableLine() As Boolean

        Return True
    End Function

End Class

''' <summary>
''' Base for For loop lines. It holds the loop variable either as a definition or as a reference,
''' and it names ExitForLine as the matching exit line type.
''' </summary>
Public MustInherit Class ForLineAbstract
    Inherits AggregateLogicalLine
    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Private m_LoopControlVariableDef As VariableDefinition
    Public Property LoopControlVariableDef() As VariableDefinition

        Get
            Return m_LoopControlVariableDef
        End Get
        Set(ByVal Value As VariableDefinition)
            m_LoopControlVariableDef = Value
        End Set

    End Property

    Private m_LoopControlVariable As IdentifierReferenceToken
    Public Property LoopControlVariable() As IdentifierReferenceToken

        Get
            Return m_LoopControlVariable
        End Get
        Set(ByVal Value As IdentifierReferenceToken)
            m_LoopControlVariable = Value
        End Set

    End Property

    Public Overrides Function ExitLineType() As System.Type
        Return GetType(ExitForLine)
    End Function
End Class
