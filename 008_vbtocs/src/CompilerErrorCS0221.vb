' Wraps a C# cast of a constant that does not fit its type in unchecked(...). This is done only
' when the text before the error column ends with the cast's opening parenthesis. Anything else
' goes to the base class fix.
Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0221
    Inherits CompilerError

    Public Sub New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim prefix As String
        Dim suffix As String
        Dim offset As Integer

        Dim expression As String
        Dim length As Integer

        'CInt(e.State And GlobalSettings.STATE_CHANGED) <> 0

        'operator Convert.ToXXX with unchecked
        'CByte(Not _Passes and &H7)     -       CType(~_Passes & 0x7, byte)
        'missing unchecked/checked?

        suffix = LineAfterColumn()
        prefix = LineBeforeColumn()
        If prefix.Length > 0 AndAlso Right(prefix, 1) = "(" Then
            offset = InStr(suffix, ") ")
            expression = Mid(suffix, offset + 2)
            length = ModMain.ExpressionLength(expression)

            Dim newLine As String

            ' With prefix "x = (" and suffix "byte) 300;", offset is 5 and expression is "300;".
            ' If ExpressionLength gives 3, Left takes "byte) 300" and Right keeps ";", giving "x =
            ' unchecked((byte) 300);".
            newLine = Left(prefix, prefix.Length - 1) & " unchecked((" & Left(suffix, offset + 1 + length) & ")" & Right(suffix, suffix.Length - offset - 1 - length)
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Unchecked_syntax_used)

            Fixed = True
            Return newLine
        Else
            Return MyBase.FixLine()
        End If

    End Function
    Private Function Value() As String
        Return ErrorTextWord(2)
    End Function
    Private Function TypeName() As String
        Return ErrorTextWord(8)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0221"
    End Function
End Class
