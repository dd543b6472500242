' Rewrites an increment or decrement operator that C# rejected into an explicit assignment,
' working on the target line split at the error column. The operator is taken from the error text,
' and any case it cannot handle falls back to the base class fix.
Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0187
    Inherits CompilerError

    Public Sub New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim after As String
        after = Me.LineAfterColumn()
        Dim before As String
        before = Me.LineBeforeColumn()
        Dim newline As String
        Dim offset As Integer

        Dim ustring As String
        Dim op As String

        offset = InStr(after, OperatorName)
        If offset = 0 Then
            Return MyBase.FixLine()
        End If
        ' With after = "i++;" and operator "++", offset is 2, so ustring is "i" and op keeps the 1
        ' character after the operator, ";", giving before & "i = i + 1;".
        ustring = Left(after, offset - 1)
        op = Right(after, after.Length - offset - OperatorName.Length + 1)

        newline = before

        Select Case OperatorName
            Case "++" : newline = newline & ustring & " = " & ustring & " + 1"
            Case "--" : newline = newline & ustring & " = " & ustring & " - 1"
            Case Else
                Return MyBase.FixLine()
        End Select

        newline = newline & op

        Fixed = True
        Return newline
    End Function

    Private Function OperatorName() As String
        Return ErrorTextWord(3)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0187"
    End Function
End Class
