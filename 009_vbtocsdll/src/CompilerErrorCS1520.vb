''' <summary>
''' Handles CS1520 by removing the "()" that SearchTargetLineFor finds in lac and keeping lbc
''' unchanged; when none is found, the base fix is used.
''' </summary>
Public NotInheritable Class CompilerErrorCS1520
    Inherits CompilerError

    Sub New()

    End Sub

    Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim lbc As String = LineBeforeColumn()
        Dim lac As String = LineAfterColumn()
        Dim emptyParensPos As Integer = SearchTargetLineFor(lac, "()")
        If emptyParensPos = 0 Then
            'does not contain ()
            Return MyBase.FixLine()
        End If
        ' A position of 4 in lac "Foo() {" gives "Foo" followed by " {", so only the two
        ' parenthesis characters are removed.
        Dim s As String = lbc & Left(lac, emptyParensPos - 1) & Mid(lac, emptyParensPos + 2)
        Fixed = True
        Return s
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1520"
    End Function


End Class
