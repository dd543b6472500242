' Repairs a C# line that failed with CS0030 (cannot convert type) by replacing the cast at the
' error column with a System.Convert call, a ToCharArray call or an "(object)" cast. FixLine first
' handles a foreach whose variable has the target type by swapping in the source type. Otherwise
' it cuts the cast text around the column, takes the identifier after it as the argument and picks
' the conversion from TypeTo. When the column is not on a plain cast, FixCast may shorten a
' qualified cast type instead. TypeFrom and TypeTo give the message types without a "System."
' prefix.
Imports vbtocsdll.ModConversionNoteType.ConversionNoteType

Public NotInheritable Class CompilerErrorCS0030
    Inherits CompilerError

    Public Sub New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
              ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim castFunction As String
        Dim arg As String
        Dim argLength As Integer
        Dim lineAfter As String
        Dim originalLineBefore As String
        Dim origErrorLine As String
        Dim lineBefore As String

        lineAfter = LineAfterColumn()
        originalLineBefore = LineBeforeColumn()
        ' Drops the last character before the column, normally the "(" that opens the cast; this
        ' needs at least one character before the column.
        lineBefore = Left(originalLineBefore, originalLineBefore.Length - 1)
        origErrorLine = StripWhitespace(LineText)

        ' When the stripped line starts a foreach over the target type, each "foreach (" & TypeTo
        ' in the raw LineText becomes "foreach (" & TypeFrom, and the rest of the line is left as
        ' it is.
        If origErrorLine Like "foreach (" & TypeTo() & "*" Then
            lineBefore = Replace(LineText, "foreach (" & TypeTo(), "foreach (" & TypeFrom())
            Fixed = True
            InsertConversionNote(Forced_type_conversion)
            Return lineBefore
        End If

        ' Three shapes count as a cast starting at the column: "TypeTo)", compared
        ' case-insensitively, "*)" and "[])".
        If Left(lineAfter, TypeTo.Length + 1).ToUpper <> TypeTo.ToUpper & ")" AndAlso
            Left(lineAfter, 2) <> "*)" AndAlso
            Left(lineAfter, 3) <> "[])" Then
            ' Column just before the opening parenthesis: the full before-text is kept, and
            ' "(TypeTo)" is cut from the after-text, which is then trimmed.
            If Left(lineAfter, TypeTo.Length + 2).ToUpper = "(" & TypeTo.ToUpper & ")" Then
                lineBefore = originalLineBefore
                lineAfter = Right$(lineAfter, lineAfter.Length - TypeTo().Length - 2).Trim()
            ElseIf Not FixCast(lineBefore) Then
                Return MyBase.FixLine()
            Else
                Fixed = True
                Return lineBefore
            End If
        ElseIf Left(lineAfter, 2) = "*)" Then
            lineAfter = Right$(lineAfter, lineAfter.Length - 3)

            lineBefore = Left(originalLineBefore, originalLineBefore.Length - 4)
        ElseIf Left(lineAfter, 3) = "[])" Then
            lineAfter = Right$(lineAfter, lineAfter.Length - 4)
            lineBefore = Left(originalLineBefore, originalLineBefore.Length - 5)
        Else
            ' Example: "x = (int) y;" with the column on "int" leaves lineBefore "x = " and
            ' lineAfter " y;", so the result starts "x = System.Convert.ToInt32(".
            lineAfter = Right$(lineAfter, lineAfter.Length - TypeTo().Length - 1)
        End If

        ' Only the identifier at the start of the remaining text becomes the argument; everything
        ' after it is appended unchanged.
        argLength = IdentifierLength(lineAfter)
        arg = Left(lineAfter, argLength)

        ' Upper-casing makes the match case-insensitive, so "int" and "Int32" both lead to
        ' ToInt32.
        Select Case TypeTo.ToUpper
            Case "BOOL" : castFunction = "System.Convert.ToBoolean"
            Case "BYTE" : castFunction = "System.Convert.ToByte"
            Case "CHAR" : castFunction = "System.Convert.ToChar"
            ' A string source only needs ToCharArray; any other source is turned into a string
            ' first.
            Case "CHAR[]"
                If TypeFrom.ToUpper = "STRING" Then
                    arg = arg & ".ToCharArray ()"
                Else
                    arg = "System.Convert.ToString(" & arg & ").ToCharArray ()"
                End If

                lineBefore = lineBefore & arg & Mid(lineAfter, argLength + 1)
                Fixed = True
                InsertConversionNote(Forced_type_conversion)
                Return lineBefore
            Case "CHAR*"
                If TypeFrom.ToUpper = "STRING" Then
                    arg = arg & ".ToCharArray ()"
                Else
                    arg = "System.Convert.ToString(" & arg & ").ToCharArray ()"
                End If
                lineBefore = lineBefore & arg & Mid(lineAfter, argLength + 1)
                InsertConversionNote(Forced_type_conversion)
                Fixed = True
                Return lineBefore
            Case "DATETIME" : castFunction = "System.Convert.ToDateTime"
            Case "SYSTEM.DATETIME" : castFunction = "System.Convert.ToDateTime"
            Case "DECIMAL" : castFunction = "System.Convert.ToDecimal"
            Case "DOUBLE" : castFunction = "System.Convert.ToDouble"
            Case "INT" : castFunction = "System.Convert.ToInt32"
            Case "INT16" : castFunction = "System.Convert.ToInt16"
            Case "INT32" : castFunction = "System.Convert.ToInt32"
            Case "INT64" : castFunction = "System.Convert.ToInt64"
            Case "LONG" : castFunction = "System.Convert.ToInt64"
            Case "SBYTE" : castFunction = "System.Convert.ToSByte"
            Case "SHORT" : castFunction = "System.Convert.ToInt16"
            Case "SINGLE" : castFunction = "System.Convert.ToSingle"
            Case "STRING" : castFunction = "System.Convert.ToString"
            Case "UINT16" : castFunction = "System.Convert.ToUInt16"
            Case "UINT32" : castFunction = "System.Convert.ToUInt32"
            Case "UINT64" : castFunction = "System.Convert.ToUInt64"
            Case "ULONG" : castFunction = "System.Convert.ToUInt64"
            Case "USHORT" : castFunction = "System.Convert.ToUInt16"
            ' A target with no System.Convert mapping gets "(object)" in front of the after-text,
            ' with no argument extraction.
            Case Else
                lineBefore = lineBefore & "(object)" & lineAfter
                Fixed = True
                InsertConversionNote(Forced_type_conversion)
                Return lineBefore
        End Select

        lineBefore = lineBefore & castFunction & "(" & arg & ")" & Mid(lineAfter, argLength + 1)
        Fixed = True
        InsertConversionNote(Forced_type_conversion)
        Return lineBefore
    End Function

    ''' <summary>
    ''' Handles a cast whose type repeats the first segment of the target type. Example: "(A.B) v"
    ''' with TypeTo "A.A.B": the first segments match and "A." &amp; "A.B" equals TypeTo, so " (B) "
    ''' plus the text after the cast is appended and True returned. Other shapes return False and
    ''' leave newLine untouched.
    ''' </summary>
    Private Function FixCast(ByRef newLine As String) As Boolean
        Dim lineBefore As String
        Dim endParenIndex As Integer
        Dim lineAfter As String
        Dim typeSeriesTarget As String
        Dim typeSeriesTo() As String
        Dim typeSeriesCurrent() As String

        lineBefore = LineBeforeColumn()
        lineAfter = LineAfterColumn()

        If Not (lineAfter Like "(*) *") Then
            ' not handled here
            Return False
        End If

        endParenIndex = FindMatchingRightParen(lineAfter, 0)
        typeSeriesCurrent = Mid(lineAfter, 2, endParenIndex - 1).Split("."c)
        typeSeriesTo = TypeTo.Split("."c)
        If typeSeriesCurrent(0) = typeSeriesTo(0) Then
            ' they deal with the same package
            typeSeriesTarget = typeSeriesCurrent(0) & "." & Mid(lineAfter, 2, endParenIndex - 1)
            If typeSeriesCurrent.Length > 1 AndAlso typeSeriesTarget = TypeTo() Then
                typeSeriesTarget = typeSeriesCurrent(1)

                For i As Integer = 2 To typeSeriesCurrent.Length - 1
                    typeSeriesTarget &= "." & typeSeriesCurrent(i)
                Next

                newLine &= " (" & typeSeriesTarget & ") " & Mid(lineAfter, endParenIndex + 2)
                Return True
            End If
        End If

        Return False
    End Function
    ''' <summary>
    ''' A leading "System." is stripped case-insensitively, so "System.Int32" becomes "Int32"; the
    ''' bare text "System." stays because its length is not above 7.
    ''' </summary>
    Private Function TypeFrom() As String
        Dim result As String

        result = ErrorTextWord(3)

        If (result.Length > 7) AndAlso
            (Left(result, 7).ToUpper = "SYSTEM.") Then

            result = Right$(result, result.Length - 7)
        End If

        Return result
    End Function
    ''' <summary>
    ''' Same prefix rule as TypeFrom, applied to ErrorTextWord(5).
    ''' </summary>
    Private Function TypeTo() As String
        Dim result As String

        result = ErrorTextWord(5)

        If (result.Length > 7) AndAlso
            (Left(result, 7).ToUpper = "SYSTEM.") Then

            result = Right$(result, result.Length - 7)
        End If

        Return result
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0030"
    End Function
End Class
