Option Explicit On 

''' <summary>
''' Single-line If such as "If x &gt; 0 Then y = 1"; an If line ending in Then is left to the block
''' form.
''' </summary>
Public NotInheritable Class SimpleIfThenLine
    Inherits NonAggregateLogicalLine
    '''constructor SimpleIfThenLine()
    Public Sub New()
        MyBase.New()
    End Sub
    '''constructor SimpleIfThenLine(UndefinedLine)
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Overrides Function IsSimpleIfThenLine() As Boolean
        Return True
    End Function
    '''property ContainsElse {boolean}
    Private m_ContainsElse As Boolean
    Public Property ContainsElse() As Boolean
        Get
            Return m_ContainsElse
        End Get
        Set(ByVal Value As Boolean)
            m_ContainsElse = Value
        End Set
    End Property
    '''property IfExpression {LogicalTokenCollection}
    Private m_IfExpression As LogicalTokenCollection
    Public Property IfExpression() As LogicalTokenCollection
        Get
            Return m_IfExpression
        End Get
        Set(ByVal Value As LogicalTokenCollection)
            m_IfExpression = Value
        End Set
    End Property
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then Return False
            Dim start As Token = u.FirstLogicalToken
            Dim last As Token = u.LastLogicalToken
            ' Guards against a token count that is not zero but yields no first or last token.
            If IsNothing(start) OrElse IsNothing(last) Then Return False
            If Not start.IsIfToken Then Return False
            If last.IsThenToken Then Return False
            Return True
        End Get
    End Property
    '''function Parse() As boolean
    Protected Overrides Function Parse() As Boolean

        'Init vars
        IfExpression = Nothing

        '1) Set ifPos to point to the "if" if stmt
        '2) Set thenPos to point to "then"
        '3) Set expression to point to tokens between "if" and "then"
        '3) Set exprEndPos to point to end point -- one before "else" or last token
        '   on line.

        Dim start As Integer = Me.Item(GetType(IfToken), 0)
        If start = -1 Then Return False
        ' The first Then after the If; IfExpression holds only the tokens strictly between them,
        ' "x > 0" in the example above.
        Dim thenpos As Integer = Me.Item(GetType(ThenToken), 0)
        If thenpos = -1 Then Return False
        IfExpression = New LogicalTokenCollection(Tokens, start + 1, thenpos - 1)
        Dim elsePos As Integer = Item(GetType(ElseToken), 0)
        Dim line As Token = Me.LastLogicalToken
        Dim exprEndPos As Integer

        If IsNothing(line) Then Return False

        ' ContainsElse decides how many following logical lines ToTargetLanguage reads.
        If elsePos = -1 Then
            ContainsElse = False
            exprEndPos = line.LogicalLineIndex
        Else
            ContainsElse = True
            exprEndPos = elsePos - 1
        End If

        Return True

    End Function
    '''function ToTargetLanguage() As string
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        'Initial result
        Dim result As String = "if (" & IfExpression.ToTargetLanguage & ") " & vbCrLf & NextLogicalLine.ToTargetLanguage
        If ContainsElse Then
            result = result & vbCrLf & NextLogicalLine.NextLogicalLine.ToTargetLanguage
            result = result & vbCrLf & NextLogicalLine.NextLogicalLine.NextLogicalLine.ToTargetLanguage
        End If
        Return result

    End Function

End Class
'''END NAMESPACE
