''' <summary>
''' Adds a default `return` statement just before the closing line of the enclosing function when a
''' method or property getter lacks one. The return type is taken from the text before the error
''' column, or from the containing property's type on a property-get line. The new target line is
''' linked into the doubly linked target-line list, and the list is then repacked.
''' </summary>
Public NotInheritable Class CompilerErrorCS0161
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Overrides Function FixLine() As String
        Dim d As String = Trim(LineBeforeColumn)
        Dim w() As String = Split(d, " ")

        ' The last space-separated word before the column is taken as the return type, so "public
        ' int Count" gives "int"; an empty result makes the code fall back to the property type.
        Dim returnType As String = StripWhitespace(w(UBound(w)))
        If returnType = "" Then
            If TargetLine.LogicalLine.IsPropertyGetLine() Then
                returnType = CType(TargetLine.LogicalLine.ContainingPropertyLine.Type, IVBConverterObject).ToTargetLanguage("")
            End If
        End If

        Dim rtl As String = "return " + DefaultValueForType(returnType) + ";"
        Dim endOfMethodLine As TargetLine = TargetLine.FindEndOfFunction

        ' Without a function end there is nowhere to put the return, so the base result is
        ' returned and Fixed stays unset.
        If IsNothing(endOfMethodLine) Then
            Return MyBase.FixLine
        End If

        'insert the "return" statement just before the end of the function
        Dim returnTargetLine As New TargetLine(rtl, endOfMethodLine.LogicalLine)

        ' All four links are set so that both forward and backward walks pass through the new
        ' line.
        returnTargetLine.NextTargetLine = endOfMethodLine
        returnTargetLine.PreviousTargetLine = endOfMethodLine.PreviousTargetLine
        endOfMethodLine.PreviousTargetLine.NextTargetLine = returnTargetLine
        endOfMethodLine.PreviousTargetLine = returnTargetLine
        VBFile.TargetLines.PackLines()

        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Return_inserted)

        Return MyBase.FixLine()

    End Function

    Overrides Function ErrorNumber() As String
        Return "CS0161"
    End Function


End Class
