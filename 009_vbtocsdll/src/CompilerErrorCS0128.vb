''' <summary>
''' "The variable 'x' is already declared in this scope"
''' Note: this is flagged for common situations that VB allows.  For example
''' Do While True
'''    Dim x As Integer
''' Loop
''' Do While True
'''    Dim x As Integer
''' Loop
''' Since the CompileErrorScope is propogated to parent elements, comments for the first occurrance will appear in
''' the parent element, thus letting the user know there might be a problem here.
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class CompilerErrorCS0128
    Inherits CompilerError
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function FixLine() As String
        Try
            Dim vd As VariableDefinition
            ' Only the first definition on the line is renamed. A line that is not a variable
            ' declaration falls into the Catch.
            vd = CType(CType(Me.LogicalLine, VariableDeclarationLine).Definitions(0), VariableDefinition)
            Dim nn As String
            nn = RenameVariable(vd.Name.Value)
            vd.Name.Value = nn
            ' The declaration and every reference get the new name, and each affected line is
            ' reconverted.
            CType(vd.Name.Terms(0), Term).TermRenamed = nn
            Me.LogicalLine.ReconvertLogicalLine()
            Dim t As Term
            For Each t In vd.Name.References.Contents
                t.TermRenamed = nn
                t.LogicalLine.ReconvertLogicalLine()
            Next
            Fixed = True
            Return MyBase.FixLine()
        Catch ex As Exception
            Dim post As String
            post = LineAfterColumn()
            Fixed = True
            ' Fallback: with no "=" after the column, the whole line is commented out.
            If InStr(post, "=") = 0 Then
                Return "// " + LineText
            End If
            Dim i As Integer
            ' Otherwise everything before the first space is dropped, turning the declaration into
            ' an assignment. "int x = 5;" becomes " x = 5;".
            i = InStr(LineText, " ")
            post = Mid(LineText, i)
            Return post
        End Try
    End Function

    ''' <summary>
    ''' "x" becomes "x_1", "x_1" becomes "x_2", and "a_b" becomes "a_b_1".
    ''' </summary>
    Private Function RenameVariable(ByVal varName As String) As String
        If Not varName Like "*_*" Then Return varName + "_1"
        Dim pts() As String = Split(varName, "_")
        If UBound(pts) = 0 OrElse Not IsNumeric(pts(UBound(pts))) Then Return varName + "_1"
        pts(UBound(pts)) = CStr(CInt(pts(UBound(pts))) + 1)
        Dim s As String
        s = ""
        Dim n As Integer
        For n = 0 To UBound(pts)
            If n > 0 Then s += "_"
            s += pts(n)
        Next
        Return s
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0128"
    End Function
    Protected Overrides Function ForceFix() As Boolean
        Return True
    End Function
End Class
