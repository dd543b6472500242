' Logical line whose statement kind is not yet known. ClassifyLine hands it to LineClassifier to
' obtain a specific line type. ToTargetLanguage converts each token, joins them and ends the
' result with a semicolon.
Option Strict On
Option Explicit On


Public NotInheritable Class UndefinedLine
    Inherits LogicalLine

    Public Sub New()
        MyBase.New()
    End Sub


    Public Sub New(ByVal vbFile As VBFile, ByVal physicalLine As PhysicalLine)
        MyBase.New(vbFile, physicalLine)
    End Sub


    Public Sub New(ByVal vbFile As VBFile, ByVal previousLine As LogicalLine, _
            ByVal physicalLine As PhysicalLine)
        MyBase.New(vbFile, physicalLine)
        ' Links this line after previousLine in both directions.
        PreviousLogicalLine = previousLine
        If Not IsNothing(PreviousLogicalLine) Then
            PreviousLogicalLine.NextLogicalLine = Me
        End If

        ' Picks the enclosing block: none when there is no previous line, previousLine itself when
        ' it opens a block, and previousLine's parent when it is a MustOverride declaration that
        ' has no body or is not a block.
        If IsNothing(previousLine) Then
            Parent = Nothing
        ElseIf previousLine.IsAggregateLogicalLine() Then
            If previousLine.IsNamedAggregateLogicalLine AndAlso CType(previousLine, NamedAggregrateLogicalLine).Modifiers.IsMustOverride() Then
                Parent = previousLine.Parent
            Else
                Parent = CType(previousLine, AggregateLogicalLine)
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
        Dim sb As String = ""
        For Each t As Token In Tokens.Contents
            sb += t.ToTargetLanguage("")
        Next
        sb += ";"
        Return sb

    End Function
End Class
