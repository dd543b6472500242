''' <summary>
''' Splits a token range into comma-separated pieces and hands each piece's start and end indexes to
''' the subclass's AddDefinition. Commas inside parentheses, inside array braces or inside an
''' attribute block do not split.
''' </summary>
Public MustInherit Class VariableConstantDefinitionCollection : Inherits VBConverterObjectCollection

	Protected Sub New()
		MyBase.New()
	End Sub

	Protected MustOverride Function CreateDefinition(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantDefinition
	Protected MustOverride Sub AddDefinition(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)

    Protected Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        Me.new()
		Dim tStart As Integer = startIndex
		Dim tEnd As Integer
		Dim t As Token

		Dim i, a As Integer
		Dim arrayDepth, parenDepth As Integer

		parenDepth = 0
		arrayDepth = 0
		i = startIndex
		Do While i <= endIndex
			t = CType(line.Tokens.Contents(i), Token)
			' Jumps i to the attribute end token, so commas inside an attribute are never taken as
			' separators.
			If t.IsAttributeStartToken Then
				For a = i + 1 To endIndex
					If CType(line.Tokens(a), Token).IsAttributeEndToken Then
						i = a
						Exit For
					End If
				Next a
			End If
			If t.IsArrayStartToken Then arrayDepth += 1
			If t.IsArrayEndToken Then arrayDepth -= 1
			If t.IsLeftParenToken Then parenDepth += 1
			If t.IsRightParenToken Then parenDepth -= 1
			' Only commas at depth zero separate definitions. In "a(1, 2), b" the first comma is
			' at paren depth 1 and is kept, while the second ends the range for a and starts b
			' just after it.
			If t.IsCommaToken AndAlso arrayDepth = 0 AndAlso parenDepth = 0 Then
				tEnd = i - 1
				AddDefinition(line, tStart, tEnd)
				tStart = i + 1
			End If
			i += 1
		Loop
        ' The piece after the last separating comma is added after the loop; a range with no
        ' top-level comma yields exactly this one call.
        AddDefinition(line, tStart, endIndex)
	End Sub

End Class
