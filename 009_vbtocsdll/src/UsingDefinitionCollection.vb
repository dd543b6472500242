''' <summary>
''' Splits a Using statement's resource list into UsingDefinitions at commas on the top nesting
''' level.
''' </summary>
Public Class UsingDefinitionCollection
    Inherits VBConverterObjectCollection

    Public Sub New()
    End Sub

    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        Me.New()
        Dim termStart As Integer = startIndex
        Dim t As Token
        Dim arrayLevel As Integer
        Dim parenLevel As Integer
        ' Commas inside parentheses or array braces do not split, so "a As New X(1, 2), b = c"
        ' gives two definitions. An attribute block is skipped by moving i onto its end token.
        For i As Integer = startIndex To endIndex
            t = CType(line.Tokens.Contents.Item(i), Token)
            If t.IsAttributeStartToken Then
                For j As Integer = i + 1 To endIndex
                    If CType(line.Tokens.Index(j), Token).IsAttributeEndToken Then
                        i = j
                        GoTo NEXT_TOKEN
                    End If
                Next
            End If
            If t.IsArrayStartToken Then arrayLevel += 1
            If t.IsArrayEndToken Then arrayLevel -= 1
            If t.IsLeftParenToken Then parenLevel += 1
            If t.IsRightParenToken Then parenLevel -= 1
            If t.IsCommaToken AndAlso arrayLevel = 0 AndAlso parenLevel = 0 Then
                ' The range ends just before the comma, and the next range starts just after it.
                Dim e As Integer = i - 1
                AddDefinition(line, termStart, e)
                termStart = i + 1
            End If
NEXT_TOKEN:
        Next
        ' The last definition runs from after the last splitting comma to endIndex, so a list with
        ' no comma gives a single definition covering the whole range.
        AddDefinition(line, termStart, endIndex)
    End Sub

    Private Sub AddDefinition(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        Me.Add(New UsingDefinition(line, startIndex, endIndex))
    End Sub
End Class
