' Repairs a CS0266 implicit-conversion error by putting an explicit C# cast at the error column.
' FixLine splits the line at that column and places "(type)" between the two halves. ToType takes
' the type from the word at index 6 of the compiler message and drops one trailing period.
Imports System.CodeDom.Compiler
Public Class CompilerErrorCS0266
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim LineAfterColumn As String
        Dim LineBeforeColumn As String
        Dim result As String

        LineAfterColumn = Me.LineAfterColumn
        LineBeforeColumn = Me.LineBeforeColumn

        ' Example: before "x =" and after "y;" with type int give "x = (int) y;", with the extra
        ' spaces around the cast.
        result = LineBeforeColumn & " (" & ToType() & ") " & LineAfterColumn
        Fixed = True

        Return result
    End Function

    Public Function ToType() As String
        Dim result As String

        result = ErrorTextWord(6)

        If result.Length > 0 Then
            ' The message word usually ends the sentence with a period. A lone "." is kept, so the
            ' result is never empty when the word is not.
            If Right(result, 1) = "." Then
                If result.Length > 1 Then
                    result = Left(result, result.Length - 1)
                End If
            End If
        End If

        Return result
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0266"
    End Function
End Class
