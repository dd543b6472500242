''' <summary>
''' Fixes CS0037, where null is used with an enum type, by putting a default value for the type
''' named in the error text in place of the null. When DefaultValueForType gives 'null' for that
''' type, the line gets '0' and 'new Type' is offered as an alternative line; otherwise the first
''' 'null' after the column is replaced by the default.
''' </summary>
Public NotInheritable Class CompilerErrorCS0037
    Inherits CompilerError
    'CS0037: Cannot convert null to a type because it is an enumeration
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim newCaseStatement As String
        Dim newLineAfterColumn As String
        Dim pos As Integer
        Dim beforeExpession As String
        Dim defaultValue As String = DefaultValueForType(TypeName)
        If defaultValue = "null" Then
            ' Both forms drop the four characters after the column, the 'null' itself: 'x = null;'
            ' becomes 'x = 0;', and 'x = new T;' is also offered.
            AddAvailableLine(LineBeforeColumn() & "new " & TypeName() & Microsoft.VisualBasic.Right(LineAfterColumn(), LineAfterColumn.Length - 4))
            Dim newLine As String = LineBeforeColumn() & "0" & Microsoft.VisualBasic.Right(LineAfterColumn(), LineAfterColumn.Length - 4)
            Me.Fixed = True
            Return newLine 'this is a select case statement
        End If
        newLineAfterColumn = LineAfterColumn()
        'it has to be a case statement
        pos = InStr(newLineAfterColumn, "null")
        beforeExpession = ""
        ' When 'null' opens the remaining text, pos is 1 and nothing precedes it.
        If pos > 1 Then beforeExpession = Left(newLineAfterColumn, pos - 1)
        newCaseStatement = LineBeforeColumn() & beforeExpession & defaultValue & Mid(newLineAfterColumn, pos + 4)
        Me.Fixed = True
        Return newCaseStatement

    End Function

    Private Function TypeName() As String
        Return ErrorTextWord(4)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0037"
    End Function


End Class
