''' <summary>
''' Handles CS1526 by inserting "()" at the reported column of the line text and marking the error
''' fixed. An empty line is left to the base fix with Fixed cleared.
''' </summary>
Public NotInheritable Class CompilerErrorCS1526
    Inherits CompilerError

    Sub New()

    End Sub

    Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim lt As String = LineText()
        If lt = "" Then
            Fixed = False
            Return MyBase.FixLine()
        End If
        Dim lac As String = Mid(lt, Column)
        ' Example: "x = new Foo;" with Column 12 splits into "x = new Foo" and ";", giving "x =
        ' new Foo();".
        Dim s As String = Left(lt, Column - 1) & "()" & lac
        Fixed = True
        Return s
    End Function

    Private Function MethodName() As String
        Dim words() As String
        words = Split(ErrorText(), " ")
        Dim s As String
        s = Replace(words(1), "'", "")
        Dim ParenLoc As Integer
        ParenLoc = InStr(s, "(")
        s = Left(s, ParenLoc - 1)
        words = Split(s, ".")
        s = words(UBound(words))
        Return s
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1526"
    End Function

End Class
