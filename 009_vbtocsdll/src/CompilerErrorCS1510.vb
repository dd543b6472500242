''' <summary>
''' Handles CS1510, a literal passed where an assignable ref or out variable is needed, when the
''' line's most recent fix came from a CS1503. The literal is moved into a new variable of that
''' CS1503's FromType, declared just above, and the variable is passed in its place. In every other
''' case the base FixLine is used.
''' </summary>
Public NotInheritable Class CompilerErrorCS1510
    Inherits CompilerError

    Sub New()

    End Sub

    Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim lac As String = LineAfterColumn()
        Dim lbc As String = LineBeforeColumn()
        ' Literal is the identifier text at the start of lac; its length decides how much of lac
        ' is replaced.
        Dim Literal As String = IdentifierStartingAt(lac)
        ' Only the last fix on this target line is examined, and the cast assumes it is a
        ' CompilerErrorFix.
        Dim lastFix As CompilerErrorFix = CType(TargetLine.Fixes.Last, CompilerErrorFix)
        If lastFix.CompilerError.ErrorNumber = "CS1503" Then
            Dim CE1503 As CompilerErrorCS1503 = CType(lastFix.CompilerError, CompilerErrorCS1503)
            ' FromType "int" with literal "5" gives the declaration "int int_literal_5 = 5;", and
            ' "int_literal_5" then replaces the literal in the call.
            Dim VarName As String = CE1503.FromType & "_literal_" & Literal
            Dim TL As New TargetLine(CE1503.FromType & " " & VarName & " = " & Literal & ";", TargetLine.LogicalLine)
            ' The new line is linked in before the current one; the old previous line is updated
            ' before TargetLine.PreviousTargetLine is replaced.
            TL.NextTargetLine = TargetLine
            TL.PreviousTargetLine = TargetLine.PreviousTargetLine
            TargetLine.PreviousTargetLine.NextTargetLine = TL
            TargetLine.PreviousTargetLine = TL
            VBFile.TargetLines.PackLines()
            Dim s As String = lbc & VarName & Right(lac, lac.Length - Literal.Length)
            Fixed = True
            Return s
        End If
        Return MyBase.FixLine()
    End Function

    Private Function ArgLength(ByVal s As String) As Integer
        Dim OpenQty As Integer = 0
        Dim i As Integer
        Dim Length As Integer = 0
        For i = 0 To s.Length - 1
            Select Case s.Chars(i)
                Case "(" : OpenQty += 1 : Length += 1
                Case ")"
                    OpenQty -= 1
                    If OpenQty = -1 Then
                        Exit For
                    Else : Length += 1
                    End If
                Case "," : If OpenQty = 0 Then : Exit For : Else : Length += 1 : End If
                Case Else : Length += 1
            End Select
        Next
        Return Length
    End Function

    Private Function ArgumentNumber() As Integer
        Return CType(ErrorTextWord(1), Integer)
    End Function

    Private Function FromType() As String
        Return ErrorTextWord(5)
    End Function

    Private Function ToType() As String
        Return ErrorTextWord(7)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1510"
    End Function

End Class
