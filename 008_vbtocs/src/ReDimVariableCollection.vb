' Splits the tokens of a ReDim variable list into ReDimVariable items, one for each name and its
' parenthesised dimension list.
Option Strict On
Option Explicit On


Public NotInheritable Class ReDimVariableCollection
    Inherits VBConverterObjectCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New()

        Dim varEnd As Integer
        Dim varStart As Integer = startIndex

        Do
            ' Each variable ends at the ')' matching the '(' after its name, and the next one
            ' starts two tokens later, past the comma. For 'ReDim a(3), b(4)', a spans 1 to 4 and
            ' b starts at 6.
            varEnd = (CType(line.Tokens.Token(varStart + 1), LeftParenToken)).MatchingRightParenToken.LogicalLineIndex
            Add(New ReDimVariable(line, varStart, varEnd))
            varStart = varEnd + 2
        Loop Until varStart >= endIndex

    End Sub

End Class
