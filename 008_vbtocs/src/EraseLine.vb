Imports System.Text

''' <summary>
''' Erase statement. Each listed array becomes an assignment to null in the output.
''' </summary>
Public NotInheritable Class EraseLine
    Inherits NonAggregateLogicalLine

#Region " Private Instance Fields "
    Private m_ArraysToErase As ArrayList
#End Region

    '-------------------------------------------------------------------------------
    Public Sub New()
        MyBase.New()
    End Sub
    '-------------------------------------------------------------------------------
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    '-------------------------------------------------------------------------------
    Public Property ArraysToErase() As ArrayList
        Get
            ' Created on first use so Parse can add items without any setup.
            If IsNothing(m_ArraysToErase) Then _
            m_ArraysToErase = New ArrayList

            Return m_ArraysToErase
        End Get
        Set(ByVal Value As ArrayList)
            m_ArraysToErase = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' Matches only when Erase is the first logical token.
            If u.LogicalTokenCount < 1 Then Return False

            If u.FirstLogicalToken.IsEraseToken _
            Then Return True Else : Return False
        End Get
    End Property
    '-------------------------------------------------------------------------------
    Protected Overrides Function Parse() As Boolean
        ' Erase ArrayVariable1, ArrayVariable2 . . .

        'The basic approach for parsing this is amazingly stupid
        'but I've debugged complicated parsing logic really
        'late in the process before and it just brings me
        'to my knees. So this is an extremely stupid parsing
        'strategy that can't fail to work. Simply march
        'along the line of code. Whenever you find a comma
        'at outer level, save the line from your begin mark to the comma.
        'Set your begin mark to after the comma and keep going.
        'Since at the end of the line, you've got a final item,
        'you'll be sure to save your last argument.
        If LogicalTokenCount < 2 Then Return False

        Dim lineIndex As Integer = Me.SecondLogicalToken.LogicalLineIndex

        For index As Integer = Me.SecondLogicalToken.LogicalLineIndex To Me.LastLogicalToken.LogicalLineIndex
            Dim t As Token = CType(Me.Tokens(index), Token)
            ' Each comma ends one item. Example: Erase a, b gives the items a and b.
            If t.IsCommaToken Then
                Me.ArraysToErase.Add(New TokenCollection(Me.Tokens, lineIndex, index - 1))
                lineIndex = index + 1
            End If
        Next

        ' The last item has no comma after it, so it is added after the loop. A single array gives
        ' exactly one item.
        Me.ArraysToErase.Add(New TokenCollection(Me.Tokens, lineIndex, Me.LastLogicalToken.LogicalLineIndex))

        Return True
    End Function
    '-------------------------------------------------------------------------------
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim result As StringBuilder = New StringBuilder
        Dim i As Integer = 0
        For Each t As TokenCollection In Me.ArraysToErase
            i += 1
            ' Items are separated by a line break, with none before the first. Example: Erase a, b
            ' gives "a = null;" and then "b = null;".
            If i > 1 Then
				result.Append(vbCrLf)
			End If
            result.Append(t.ToTargetLanguage(""))
			Result.Append(" = null;")
        Next

        Return result.ToString
    End Function
    '-------------------------------------------------------------------------------
    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()

        ' Every Erase statement is reported as a problem.
        InsertLineProblem(Me, ProblemTypes.Erase_Statement, "")
    End Sub
    '-------------------------------------------------------------------------------
End Class
