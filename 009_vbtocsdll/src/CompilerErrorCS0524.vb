''' <summary>
''' Moves the line at the error out of its containing interface. The line is unlinked from the
''' doubly linked TargetLine list and relinked directly before the interface's line; the lines are
''' then repacked and the base result is returned. A line with no containing interface goes straight
''' to the base.
''' </summary>
Public NotInheritable Class CompilerErrorCS0524
    Inherits CompilerError

    Public Sub New()

    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim il As TargetLine = If(IsNothing(TargetLine), Nothing, TargetLine.ContainingInterfaceLine())
        If IsNothing(il) Then Return MyBase.FixLine()

        Dim l As TargetLine = TargetLine
        If IsNothing(l) Then Return MyBase.FixLine()
        ' Unlinking comes first, so both neighbours bypass the moved line before it is relinked.
        If Not IsNothing(l.PreviousTargetLine) Then
            l.PreviousTargetLine.NextTargetLine = l.NextTargetLine
        End If
        If Not IsNothing(l.NextTargetLine) Then
            l.NextTargetLine.PreviousTargetLine = l.PreviousTargetLine
        End If


        ' The line takes the interface line's old predecessor and becomes that line's new
        ' predecessor.
        l.PreviousTargetLine = il.PreviousTargetLine
        If Not IsNothing(l.PreviousTargetLine) Then
            l.PreviousTargetLine.NextTargetLine = l
        End If
        l.NextTargetLine = il
        il.PreviousTargetLine = l

        ' PackLines runs only once both directions of the links are consistent again.
        PackLines()
        Fixed = True

        Return MyBase.FixLine()
    End Function
    Public Function AttributeName() As String
        Return ErrorTextWord(1)
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0524"
    End Function
End Class
