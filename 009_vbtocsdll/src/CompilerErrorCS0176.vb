''' <summary>
''' Rewrites a static member accessed through an instance so that the line uses the qualified member
''' name from the error message. If the identifier at the error column lacks the member's last name
''' segment, it is swapped whole. Otherwise the text up to the last occurrence of that segment is
''' replaced and what follows is kept.
''' </summary>
Public NotInheritable Class CompilerErrorCS0176
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Overrides Function FixLine() As String
        Dim text As String = LineText()
        If IsNothing(text) Then
            Return MyBase.FixLine
        End If

        ' MemberName drops any parameter list, so "T.M(int)" gives "T.M" and a last segment of
        ' "M".
        Dim w() As String = Split(MemberName(), ".")
        Dim firstPartOfLine As String
        Dim firstPartOfAfterLine As String
        Dim line As String

        Dim lastMember As String = w(UBound(w))
        firstPartOfAfterLine = LineAfterColumn()
        firstPartOfLine = LineBeforeColumn()

        Dim s As String = Left(firstPartOfAfterLine, IdentifierLength(firstPartOfAfterLine))
        Dim i As Integer = InStrLast(s, lastMember)

        If i = 0 Then
            line = firstPartOfLine + MemberName()
            line = line + Right(firstPartOfAfterLine, firstPartOfAfterLine.Length - IdentifierLength(firstPartOfAfterLine))
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Instance_reference_changed_to_static)
            Return line
        End If

        'this serves the side affect of resolving RegularExpression.RegularExpression.IsMatch to RegularExpression.IsMatch
        line = firstPartOfLine + MemberName() + Right(firstPartOfAfterLine, firstPartOfAfterLine.Length - i - lastMember.Length + 1)
        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Instance_reference_changed_to_static)
        Return line
    End Function

    Private Function MemberName() As String
        Dim t As String = ErrorTextWord(2)
        Dim w() As String

        w = Split(t, "(")

        Return w(0)
    End Function


    Overrides Function ErrorNumber() As String
        Return "CS0176"
    End Function

End Class
