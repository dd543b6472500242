' Handles CS0649 by giving a field declaration an initializer. It uses the default value in word
' 13 of the error text, or else 'new T()', where T is the last word before the column. A trailing
' // comment is split off first and reattached. Empty lines, and lines that do not end in ';', go
' to the base.
Option Strict On
Option Explicit On 

Imports Microsoft.VisualBasic

Public NotInheritable Class CompilerErrorCS0649
    Inherits CompilerError

    Public Sub New()

    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String

        Dim t As String = Trim(LineText)
        If Len(t) <= 0 Then
            GoTo exitl
        End If
        Dim comment As String = ""
        ' The comment start is found through SearchTargetLineFor, and the declaration text before
        ' it is trimmed.
        Dim i As Integer = SearchTargetLineFor(t, "//")
        If i > 0 Then
            comment = Mid(t, i)
            t = Trim(Left(t, i - 1))
        End If
        If Right(t, 1) <> ";" Then
            GoTo exitl
        End If
        ' E.g. 'int x;' with default value 0 becomes 'int x = 0;'.
        If DefaultValue() <> "" Then
            t = Left(t, t.Length - 1) & " = " & DefaultValue() & ";"
        Else
            ' E.g. text before the column 'private Foo ' gives 'Foo', so 'private Foo f;' becomes
            ' 'private Foo f = new Foo();'.
            Dim s() As String = Split(LineBeforeColumn.Trim(), " ")
            Dim declaredType As String = s(s.Length - 1)
            If declaredType <> "" Then
                t = Left(t, t.Length - 1) & " = " & "new " & declaredType + "();"
            Else
                GoTo exitl
            End If
        End If

        If comment.Length > 0 Then
            t &= " " & comment
        End If
        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Field_assigned_default_value)
        Return t

exitl:
        Return MyBase.FixLine()

    End Function


    Private Function FieldName() As String
        Return ErrorTextWord(1)
    End Function
    Private Function DefaultValue() As String
        Return ErrorTextWord(13)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0649"
    End Function
End Class
