''' <summary>
''' Handles CS0659 by inserting four new lines that override GetHashCode and return
''' base.GetHashCode(). They go into the doubly linked TargetLine list after the line that follows
''' the error line, and the lines are then repacked. ForceFix returns True, and the result comes
''' from the base FixLine.
''' </summary>
Public NotInheritable Class CompilerErrorCS0659
    Inherits CompilerError

    Public Sub New()

    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim p As TargetLine = TargetLine
        ' The insertion point is the line after the error line; p is dereferenced below without a
        ' check, so a following line must exist.
        p = p.NextTargetLine
        Dim l As LogicalLine = LogicalLine()
        Dim ta(4) As TargetLine
        ' All new lines share the error line's logical line.
        ta(0) = New TargetLine("public override int GetHashCode()", l)
        ta(1) = New TargetLine("{", l)
        ta(2) = New TargetLine("return base.GetHashCode ();", l)
        ta(3) = New TargetLine("}", l)
        ta(0).PreviousTargetLine = p
        ta(0).NextTargetLine = ta(1)
        ta(1).PreviousTargetLine = ta(0)
        ta(1).NextTargetLine = ta(2)
        ta(2).PreviousTargetLine = ta(1)
        ta(2).NextTargetLine = ta(3)
        ta(3).PreviousTargetLine = ta(2)
        ' The last new line takes over p's old successor before p is relinked, so no later line is
        ' dropped.
        ta(3).NextTargetLine = p.NextTargetLine

        If p.NextTargetLine IsNot Nothing Then p.NextTargetLine.PreviousTargetLine = ta(3)
        p.NextTargetLine = ta(0)
        PackLines()
        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Override_of_GetHashCode_added)

        Return MyBase.FixLine()
    End Function

    Protected Overrides Function ForceFix() As Boolean
        Return True
    End Function

    Public Function Suffix() As String
        Return ErrorTextWord(13)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0659"
    End Function
End Class
