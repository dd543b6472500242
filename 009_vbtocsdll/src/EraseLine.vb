' Turns a VB Erase statement into one null assignment per array. Match picks lines whose first
' token is Erase, and Parse splits the tokens after the keyword at commas into ArraysToErase.
' ToTargetLanguage writes each entry as its converted text followed by = null;, one per line, and
' the line also records an Erase_Statement problem.
Option Strict On
Option Explicit On 

Public NotInheritable Class EraseLine
Inherits NonAggregateLogicalLine

    Private m_ArraysToErase As System.Collections.ArrayList

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Property ArraysToErase() As System.Collections.ArrayList
        Get
            ' Created on first read, so Parse can add entries without a separate setup step.
            If IsNothing(m_ArraysToErase) Then m_ArraysToErase = New System.Collections.ArrayList
            Return m_ArraysToErase
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            m_ArraysToErase = Value
        End Set
    End Property

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False
            If u.FirstLogicalToken.IsEraseToken Then Return True
            Return False
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        ' A bare Erase with no operand fails to parse.
        If LogicalTokenCount < 2 Then Return False
        Dim start As Integer = SecondLogicalToken.LogicalLineIndex
        Dim i As Integer
        Dim tok As Token
        For i = SecondLogicalToken.LogicalLineIndex To LastLogicalToken.LogicalLineIndex
            tok = CType(Tokens(i), Token)
            ' Each comma closes the current entry, and the next entry starts just after it.
            If tok.IsCommaToken Then
                ArraysToErase.Add(New TokenCollection(Tokens, start, i - 1))
                start = i + 1
            End If
        Next
        ' The last entry runs from the last comma to the end; for Erase a, b the entries are a and
        ' b, giving a = null; and b = null; on two lines.
        ArraysToErase.Add(New TokenCollection(Tokens, start, LastLogicalToken.LogicalLineIndex))

        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim ret As System.Text.StringBuilder = New System.Text.StringBuilder
        Dim i As Integer = 0
        Dim tc As TokenCollection
        For Each tc In ArraysToErase
            i += 1
            ' The line break goes before every entry except the first, so the output has no
            ' trailing break.
            If i > 1 Then ret.Append(vbCrLf)
            ret.Append(tc.ToTargetLanguage(""))
            ret.Append(" = null;")
        Next
        Return ret.ToString
    End Function

    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()
        InsertLineProblem(Me, ProblemTypes.Erase_Statement, "")
    End Sub

End Class
