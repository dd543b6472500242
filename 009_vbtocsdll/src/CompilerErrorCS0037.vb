''' <summary>
''' Fixes CS0037, a null used where a non-nullable type is needed, by putting a value of that type
''' in place of the null; the type is ErrorTextWord(4). If DefaultValueForType still answers "null",
''' the four characters at the column become "new T()" and a variant with "0" is offered. Otherwise
''' the first "null" after the column is replaced by the default value, keeping any text before it.
''' Example: default "0" turns "x = null;" into "x = 0;".
''' </summary>
Public NotInheritable Class CompilerErrorCS0037
    Inherits CompilerError

    Public Sub New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
              ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim defaultValue As String

        defaultValue = DefaultValueForType(TypeName())

        ' When the default is "null", "0" is offered as an alternative line and "new T()" is used.
        ' The 4 characters of "null" at the column are dropped.
        If defaultValue = "null" Then
            AddAvailableLine(LineBeforeColumn() & "0" & Right(LineAfterColumn(), LineAfterColumn().Length - 4))
            FixLine = LineBeforeColumn() & "new " & TypeName() & "()" & Right(LineAfterColumn(), LineAfterColumn().Length - 4)
            Fixed = True
            Exit Function
        End If

        Dim tempLineAfter As String
        Dim tempStart As Integer
        Dim newLineBefore As String
        Dim newLine As String

        tempLineAfter = LineAfterColumn()
        tempStart = InStr(tempLineAfter, "null")
        newLineBefore = ""
        If tempStart > 1 Then
            newLineBefore = Left(tempLineAfter, tempStart - 1)
        End If

        newLine = LineBeforeColumn() & newLineBefore & defaultValue & Mid(tempLineAfter, tempStart + 4)
        Fixed = True
        Return newLine
    End Function

    Private Function TypeName() As String
        Return ErrorTextWord(4)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0037"
    End Function
End Class
