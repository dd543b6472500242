Public Class CompilerErrorCS0428
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ' This error arises because we don't know the difference between a method group and a method invokation in C#
    Public Overrides Function FixLine() As String
        Dim LineAfterColumn As String
        Dim LineBeforeColumn As String
        Dim result As String

        LineAfterColumn = Me.LineAfterColumn.Trim()
        LineBeforeColumn = Me.LineBeforeColumn

        ' Text of one character or less after the column goes to the base fix.
        If LineAfterColumn.Length > 1 Then
            If Right(LineAfterColumn, 1) = ";" Then
                ' Mid is 1-based, so this reads the character just before the final semicolon.
                ' Example: "foo;" becomes "foo();".
                If Not Mid(LineAfterColumn, LineAfterColumn.Length - 1, 1) = ")" Then
                    ' We don't want to repair 'x=foo();' to be like 'x=foo();();'
                    result = LineBeforeColumn & Left(LineAfterColumn, LineAfterColumn.Length - 1) & "()" & ";"
                    Fixed = True
                    Return result
                End If
            End If

            ' When the text starts with a parenthesised group, that group is copied as is. The
            ' identifier after it gets "()", followed by the rest of the line.
            If Left(LineAfterColumn, 1) = "(" Then
                Dim lineEnd As Integer
                Dim parenGroup As String
                Dim identEnd As Integer
                Dim endOfFoundToken As Integer
                Dim foundToken As String

                lineEnd = FindMatchingRightParen(LineAfterColumn, 0)
                parenGroup = Left(LineAfterColumn, lineEnd + 1)
                LineAfterColumn = Mid(LineAfterColumn, lineEnd + 2).Trim()

                identEnd = IdentifierLength(LineAfterColumn)
                foundToken = Left(LineAfterColumn, identEnd)
                endOfFoundToken = identEnd
                result = LineBeforeColumn & parenGroup & foundToken & "()" & Mid(LineAfterColumn, endOfFoundToken + 1)
                Fixed = True
                Return result
            End If
        End If

        Return MyBase.FixLine()
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0428"
    End Function
End Class
