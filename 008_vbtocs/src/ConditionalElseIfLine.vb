' Recognises and converts a #ElseIf conditional-compilation line. Match picks lines whose first
' token is #ElseIf. Parse then gathers the condition tokens between that keyword and an optional
' trailing Then into Expression, and ToTargetLanguage writes that expression after #elif.
' InsertVBCodeProblems logs a problem when the condition holds anything other than identifiers,
' And, Or and Not.
Option Strict On
Option Explicit On 

Public NotInheritable Class ConditionalElseIfLine
    Inherits NonAggregateLogicalLine
#Region " Member Variables "
''' <summary>
''' Condition tokens filled by Parse, which first resets the field to Nothing, so it stays Nothing
''' when parsing fails.
''' </summary>
Private m_Expression As _
                ConstantLogicalTokenCollection
#End Region

Public Sub New()
    MyBase.New()
End Sub
Public Sub New(ByVal ul As UndefinedLine)
    MyBase.New(ul)
End Sub

Public Overrides Function IsConditionalLine() As Boolean

    Return True
End Function

Public Property Expression() As ConstantLogicalTokenCollection
    Get
        Return m_Expression
    End Get
    Set(ByVal Value As ConstantLogicalTokenCollection)
        m_Expression = Value
    End Set
End Property
Protected Overrides Function Parse() As Boolean

    Dim lastToken As Token

    Expression = Nothing
    ' At least the #ElseIf keyword and one condition token are needed.
    If LogicalTokenCount < 2 Then
        Return False
    End If

    lastToken = LastLogicalToken
    If lastToken Is Nothing Then
        Return False
    End If

    ' A trailing Then is left out of the range, so for #ElseIf DEBUG Then the range runs from
    ' index 1 to 1 and holds only DEBUG.
    If lastToken.IsThenToken Then
        Expression = New ConstantLogicalTokenCollection( _
                        Tokens, _
                        SecondLogicalToken.LogicalLineIndex, _
                        lastToken.LogicalLineIndex - 1)
    Else
        Expression = New ConstantLogicalTokenCollection( _
                        Tokens, _
                        SecondLogicalToken.LogicalLineIndex, _
                        lastToken.LogicalLineIndex)
    End If
    Return True

End Function
Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean

    Get
        ' An empty line has no first token to test, so it cannot match.
        If u.LogicalTokenCount = 0 Then
            Return False
        End If

        If u.FirstLogicalToken.IsPoundElseIfToken Then
            Return True
        End If
        Return False
    End Get
End Property

''' <summary>
''' For #ElseIf DEBUG Then this yields #elif DEBUG.
''' </summary>
Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
    Return "#elif " & Expression.ToTargetLanguage
End Function
Public Function IsComplexConditional() As Boolean
    Return Expression.IsComplexConditional
End Function
Public Overrides Sub InsertVBCodeProblems()

    MyBase.InsertVBCodeProblems()

    If IsComplexConditional Then
        ModDatabase.InsertLineProblem _
                                    (Me, _
                                    ModProblemTypes.ProblemTypes.Complex_Conditional_ElseIf, _
                                    "")
    End If
End Sub
End Class
