' Recognises a VB Throw statement and renders it in the target language. Match accepts a line
' whose first logical token is a Throw keyword. Parse then captures the tokens after that keyword
' as the thrown expression, and leaves it Nothing for a bare Throw. ToTargetLanguage wraps the
' expression in throw (...). For a bare Throw it emits throw; in C#, and in other targets it
' throws the enclosing catch variable, or e.
Imports System.Text.RegularExpressions
Imports vbtocs.LogicalLine

Public NotInheritable Class ThrowLine
    Inherits NonAggregateLogicalLine

#Region " New Code "
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#End Region
#Region " Internal Members"
    ''' <summary>
    ''' Tokens from the second logical token through the last; Nothing for a bare Throw.
    ''' </summary>
    Private m_Expression As ExceptionTokenCollection

#End Region
#Region " Public Properties "
    Public Property Expression() As ExceptionTokenCollection
        Get
            Return m_Expression
        End Get
        Set(ByVal Value As ExceptionTokenCollection)
            m_Expression = Value
        End Set
    End Property
#End Region
#Region "Instance Methods"
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then
                Return False
            End If
            If u.FirstLogicalToken.IsThrowToken Then
                Return True
            End If
            Return False
        End Get
    End Property
    Protected Overrides Function Parse() As Boolean
        Expression = Nothing
        ' A bare Throw has fewer than two tokens, so Expression stays Nothing and the output
        ' becomes a rethrow.
        If LogicalTokenCount < 2 Then
            Return True
        End If

        Dim lastToke As Token = LastLogicalToken
        If IsNothing(lastToke) Then
            Return False
        End If

        Expression = New ExceptionTokenCollection(CType(Me.Tokens, TokenCollection), SecondLogicalToken.LogicalLineIndex, lastToke.LogicalLineIndex)
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If Expression Is Nothing Then
            If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.CSharp Then
                Return "throw;"
            End If

            ' Outside C#, a bare Throw names the catch variable explicitly, and falls back to e
            ' when no named Catch encloses it.
            Dim enclosingCatch As CatchLine = Me.ContainingCatchLine
            If Not enclosingCatch Is Nothing Then
                If Not enclosingCatch.Name Is Nothing Then
                    Return "throw (" & enclosingCatch.Name.ToTargetLanguage & ");"
                End If
            End If
            Return "throw (e);"
        End If

        Return "throw (" & Expression.ToTargetLanguage & ");"
    End Function
#End Region
End Class
