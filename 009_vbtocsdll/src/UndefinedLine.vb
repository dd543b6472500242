''' <summary>
''' A logical line that has not yet been classified into a specific statement kind. The
''' three-argument constructor links it after the previous line and chooses its parent block.
''' ClassifyLine hands the line to LineClassifier to get a concrete line. ToTargetLanguage is the
''' fallback output: it joins each token's translation and ends the result with a semicolon.
''' </summary>
Public NotInheritable Class UndefinedLine : Inherits LogicalLine

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal vbFile As VBFile, ByVal physicalLine As PhysicalLine)
		MyBase.New(vbFile, physicalLine)
	End Sub

	Public Sub New(ByVal vbFile As VBFile, ByVal previousLine As LogicalLine, ByVal physicalLine As PhysicalLine)
		MyBase.New(vbFile, physicalLine)
		PreviousLogicalLine = previousLine
		If Not IsNothing(PreviousLogicalLine) Then
			PreviousLogicalLine.NextLogicalLine = Me
		End If
		' After a block-opening (aggregate) line, the new line nests inside that block. The
		' exception is a MustOverride declaration: it has no body, so the line takes that
		' declaration's parent instead. After any other line, it shares the previous line's
		' parent.
		If IsNothing(previousLine) Then
			Parent = Nothing
		ElseIf previousLine.IsAggregateLogicalLine Then
			If previousLine.IsNamedAggregateLogicalLine Then
				If DirectCast(previousLine, NamedAggregrateLogicalLine).Modifiers.IsMustOverride Then
					Parent = previousLine.Parent
				Else
					Parent = DirectCast(previousLine, AggregateLogicalLine)
				End If
			Else
				Parent = DirectCast(previousLine, AggregateLogicalLine)
			End If
		Else
			Parent = previousLine.Parent
		End If
	End Sub

	Public ReadOnly Property ClassifyLine(Optional ByVal raiseErrorEvents As Boolean = True) As LogicalLine
		Get
			Return LineClassifier.Classify(Me, raiseErrorEvents)
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Dim result As String = ""
		For Each t As Token In Tokens.Contents
			result += t.ToTargetLanguage()
		Next

		result += ";"

		Return result
	End Function

End Class
