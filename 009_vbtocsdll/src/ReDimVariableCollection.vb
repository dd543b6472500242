' Splits a ReDim variable list into ReDimVariable items by jumping from each name's left
' parenthesis to its matching right parenthesis.
Option Strict Off
Option Explicit On
Public NotInheritable Class ReDimVariableCollection
	Inherits VBConverterObjectCollection
    Public Sub New()

        ' empty constructor
        '###############################################################################

    End Sub

    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        ' parse the ReDimVariable items out
        '###############################################################################
        Dim rightParenIndex As Integer
        Dim scanIndex As Integer

        scanIndex = startIndex
        Do
            ' Expects every name to be followed directly by a left parenthesis. After the right
            ' paren at index r, the scan skips the comma to r+2. For "Foo(10), Bar(2, 3)" it reads
            ' Foo, then Bar.
            rightParenIndex = (CType(line.Tokens.Token(scanIndex + 1), LeftParenToken)).MatchingRightParenToken.LogicalLineIndex
            Add(New ReDimVariable(line, scanIndex, rightParenIndex))
            scanIndex = rightParenIndex + 2
        Loop Until scanIndex >= endIndex

    End Sub
End Class
