' Handles an #If ... Then line that opens a conditional-compilation block, which a
' ConditionalEndIfLine closes. Match requires #If first and Then last. Parse stores the tokens in
' between as Expression, and ToTargetLanguage turns that expression into a C# #if directive.
' Unlike ordinary block openers, the line asks for no brace after it and is not expected to hold
' identifiers.
Option Strict On
Option Explicit On 

Public NotInheritable Class ConditionalIfThenLine
    Inherits AggregateLogicalLine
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
''' <summary>
''' Returning False marks this line as one that should not hold identifiers.
''' </summary>
Public Overrides Function ShouldContainIdentifiers() _
                    As Boolean
    Return False
End Function
Public Overrides Function IsConditionalIfThenLine() As Boolean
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
    ' At least the #If keyword and one more token are needed.
    If LogicalTokenCount < 2 Then
        Return False
    End If

    lastToken = LastLogicalToken
    If lastToken Is Nothing Then
        Return False
    End If

    ' Match already demands a trailing Then, but Parse checks again, so the range stops before
    ' Then either way; for #If DEBUG Then it holds only DEBUG.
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
        Dim lst As Token

        If u.LogicalTokenCount < 2 Then
            Return False
        End If

        lst = u.LastLogicalToken
        If lst Is Nothing Then
            Return False
        End If

        ' Both ends are tested, so an #If line that lacks a trailing Then does not match.
        If u.FirstLogicalToken.IsPoundIfToken AndAlso _
                lst.IsThenToken Then
            Return True
        End If

        Return False

    End Get
End Property

''' <summary>
''' A C# #if directive opens no block, so no brace follows this line.
''' </summary>
Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean

    Get
        Return False
    End Get
End Property

''' <summary>
''' For #If DEBUG Then this yields #if DEBUG.
''' </summary>
Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
    Return "#if " & Expression.ToTargetLanguage
End Function
Public Function IsComplexConditional() As Boolean
    Return Expression.IsComplexConditional
End Function
Public Overrides Sub InsertVBCodeProblems()

    MyBase.InsertVBCodeProblems()

    ' Complex means the condition holds a token other than an identifier, And, Or or Not.
    If IsComplexConditional Then
        ModDatabase.InsertLineProblem _
                                    (Me, _
                                    ModProblemTypes.ProblemTypes.Complex_Conditional_If, _
                                    "")
    End If

End Sub

End Class
