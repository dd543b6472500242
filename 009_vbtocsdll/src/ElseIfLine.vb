''' <summary>
''' ElseIf branch of an If block. Match takes lines that start with ElseIf, Parse captures the
''' condition after the keyword, and ToTargetLanguage writes an else if with the converted condition
''' in parentheses.
''' </summary>
Public NotInheritable Class ElseIfLine
    Inherits ElseLineAbstract

    Private m_Expression As LogicalTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsElseIfLine() As Boolean
        Return True
    End Function

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then Return False
            If u.FirstLogicalToken.IsElseIfToken Then Return True
            Return False
        End Get
    End Property

    Public Property Expression() As LogicalTokenCollection
        Get
            Return m_Expression
        End Get
        Set(ByVal Value As LogicalTokenCollection)
            m_Expression = Value
        End Set
    End Property

    Protected Overrides Function Parse() As Boolean
        Expression = Nothing
        ' An ElseIf needs at least one condition token after the keyword.
        If LogicalTokenCount < 2 Then Return False
        Dim t As Token = LastLogicalToken
        If IsNothing(t) Then Return False
        ' A trailing Then is excluded, so ElseIf x > 1 Then and ElseIf x > 1 both yield the
        ' condition x > 1.
        If t.IsThenToken Then
            Expression = New LogicalTokenCollection(tokens, SecondLogicalToken.LogicalLineIndex, t.logicalLineIndex - 1)
        Else
            Expression = New LogicalTokenCollection(tokens, SecondLogicalToken.LogicalLineIndex, t.logicalLineIndex)
        End If
        Return True
    End Function

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Builds the else if text around whatever the condition's token collection converts to.
        Return "else if (" & Expression.ToTargetLanguage() & ")"
    End Function

End Class
