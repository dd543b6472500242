''' <summary>
''' Rewrites a generated C# line that fails with CS0030, an impossible explicit cast, into one that
''' compiles, using the source and target type names that TypeFrom and TypeTo read from the error
''' text. FixLine first handles foreach headers by swapping the loop variable's type. Otherwise it
''' strips the offending cast around the error column and, for known primitive targets, wraps the
''' following identifier in the matching System.Convert call; char arrays get ToCharArray instead,
''' and any other target gets a cast through object. When no cast is found at the column it tries
''' FixCast, which shortens a type name that repeats its first segment, and otherwise falls back to
''' the base class. Each successful path sets Fixed, and each except the FixCast path records a
''' Forced_type_conversion note.
''' </summary>
Public NotInheritable Class CompilerErrorCS0030
    Inherits CompilerError
    'error CS0030: Cannot convert type 'object' to an enumeration type, e.g. to convert an int to an enum
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim methodType As String
        Dim newLine As String
        Dim idLength As Integer

        ' The text on either side of the error column drives every branch below;
        ' newLineBeforeColumn and newLineAfterColumn are the working copies that get trimmed,
        ' while beforeColumn keeps the untouched prefix for the object-cast fallback.
        Dim newLineAfterColumn As String = LineAfterColumn()
        Dim beforeColumn As String = LineBeforeColumn() 'from error col is the error ends everything that follows is wrong
        ' Drops the last character before the column so the cast can be replaced by a method call;
        ' the prefix must hold at least one character, as Left rejects a negative length.
        Dim newLineBeforeColumn As String = Left(beforeColumn, beforeColumn.Length - 1)
        Dim nameAfterColumn As String
        Dim strippedText As String

        ' The foreach test runs on the whitespace-stripped text, but the replacement runs on the
        ' raw line, so it only takes effect where the raw line contains that exact header text.
        strippedText = StripWhitespace(LineText())
        If StrLike(strippedText, "foreach (" & TypeTo() & "*") Then
            ' A foreach variable cannot be wrapped in a conversion call, so its declared type is
            ' switched to the source type, e.g. 'foreach (int x in list)' with source 'object'
            ' becomes 'foreach (object x in list)'.
            newLineBeforeColumn = Replace(LineText(), "foreach (" & TypeTo(), "foreach (" & TypeFrom)
            Me.Fixed = True
            Me.InsertConversionNote(ModConversionNoteType.ConversionNoteType.Forced_type_conversion)
            Return newLineBeforeColumn 'nowhere else to fix this line so it has to be done here
        End If

        ' Three shapes after the column mean it sits on the type inside a cast: 'Type)', a pointer
        ' '*)' or an array '[])'; the cast is removed here and rebuilt below from the text that
        ' follows it.
        If Left(newLineAfterColumn, TypeTo().Length + 1).ToUpper = TypeTo().ToUpper & ")" OrElse Left(newLineAfterColumn, 2) = "*)" OrElse Left(newLineAfterColumn, 3) = "[])" Then
            'The error is the type right after the cast so get rid of it and place another cast right before
            If Left(newLineAfterColumn, 2) = "*)" Then
                ' For the pointer form three characters are dropped after the column and four
                ' before it; the array form drops one more on each side for its extra bracket.
                newLineAfterColumn = Right(newLineAfterColumn, newLineAfterColumn.Length - 3)
                newLineBeforeColumn = Left(beforeColumn, beforeColumn.Length - 4)
            ElseIf Left(newLineAfterColumn, 3) = "[])" Then
                newLineAfterColumn = Right(newLineAfterColumn, newLineAfterColumn.Length - 4)
                newLineBeforeColumn = Left(beforeColumn, beforeColumn.Length - 5)
            Else
                ' Example: before 'x = (', after 'int)o;' with TypeTo 'int' leaves 'x = ' and
                ' 'o;'.
                newLineAfterColumn = Right(newLineAfterColumn, newLineAfterColumn.Length - TypeTo().Length - 1)
            End If


        Else
            ' A bracketed cast such as '(int)' right at the column keeps the full prefix, and
            ' beforeColumn gains a '(' so the object-cast fallback reopens the bracket consumed
            ' here.
            If Left(newLineAfterColumn, TypeTo().Length + 2).ToUpper = "(" & TypeTo().ToUpper & ")" Then
                'we are in an if statement with a bracketed cast that needs to take out the right bracket
                newLineBeforeColumn = beforeColumn
                beforeColumn = beforeColumn & "("
                newLineAfterColumn = Right(newLineAfterColumn, newLineAfterColumn.Length - TypeTo().Length - 2).Trim
            Else
                'We now than that newLineBeforeColumn should have a "(b)" at the end - pretend it is there
                If FixCast(newLineBeforeColumn) Then
                    Me.Fixed = True
                    Return newLineBeforeColumn
                Else
                    ' Neither approach applies, so the base class decides what is returned.
                    Return MyBase.FixLine()
                End If
            End If
        End If
        ' Only the identifier right after the removed cast is converted; the Mid calls below carry
        ' everything after it over unchanged.
        idLength = IdentifierLength(newLineAfterColumn)
        nameAfterColumn = Left(newLineAfterColumn, idLength)

        ' TypeTo is compared in upper case, and because TypeTo drops a leading 'System.', error
        ' text 'System.Int32' arrives as 'Int32' and matches INT32.
        Select Case TypeTo().ToUpper
            Case "BOOL"
                methodType = "System.Convert.ToBoolean"
            Case "BYTE"
                methodType = "System.Convert.ToByte"
            Case "CHAR"
                methodType = "System.Convert.ToChar"
            Case "CHAR[]"
                ' A string already has ToCharArray; any other source is first turned into a string
                ' by System.Convert.ToString, and no Convert wrapper follows, so this case returns
                ' directly.
                If TypeFrom().ToUpper = "STRING" Then
                    nameAfterColumn = nameAfterColumn & ".ToCharArray ()"
                Else
                    nameAfterColumn = "System.Convert.ToString(" & nameAfterColumn & ").ToCharArray ()"
                End If
                newLine = newLineBeforeColumn & nameAfterColumn & Mid(newLineAfterColumn, idLength + 1)
                Me.Fixed = True
                Me.InsertConversionNote(ModConversionNoteType.ConversionNoteType.Forced_type_conversion)
                Return newLine
            Case "CHAR*"
                ' Pointer targets get the same char-array rewrite as CHAR[].
                If TypeFrom().ToUpper = "STRING" Then
                    nameAfterColumn = nameAfterColumn & ".ToCharArray ()"
                Else
                    nameAfterColumn = "System.Convert.ToString(" & nameAfterColumn & ").ToCharArray ()"
                End If
                newLine = newLineBeforeColumn & nameAfterColumn & Mid(newLineAfterColumn, idLength + 1)
                Me.InsertConversionNote(ModConversionNoteType.ConversionNoteType.Forced_type_conversion)
                Me.Fixed = True
                Return newLine
            Case "DATETIME"
                methodType = "System.Convert.ToDateTime"
            Case "SYSTEM.DATETIME"
                methodType = "System.Convert.ToDateTime"
            Case "DECIMAL"
                methodType = "System.Convert.ToDecimal"
            Case "DOUBLE"
                methodType = "System.Convert.ToDouble"
            Case "INT"
                methodType = "System.Convert.ToInt32"
            Case "INT16"
                methodType = "System.Convert.ToInt16"
            Case "INT32"
                methodType = "System.Convert.ToInt32"
            Case "INT64"
                methodType = "System.Convert.ToInt64"
            Case "LONG"
                methodType = "System.Convert.ToInt64"
            Case "SBYTE"
                methodType = "System.Convert.ToSByte"
            Case "SHORT"
                methodType = "System.Convert.ToInt16"
            Case "SINGLE"
                methodType = "System.Convert.ToSingle"
            Case "STRING"
                methodType = "System.Convert.ToString"
            Case "UINT16"
                methodType = "System.Convert.ToUInt16"
            Case "UINT32"
                methodType = "System.Convert.ToUInt32"
            Case "UINT64"
                methodType = "System.Convert.ToUInt64"
            Case "ULONG"
                methodType = "System.Convert.ToUInt64"
            Case "USHORT"
                methodType = "System.Convert.ToUInt16"
            Case Else
                'if you get here then the only allowed cast is an narrowing type convertion OR you are 
                'casting an object to an enum OR an enum to an object.
                newLineBeforeColumn = beforeColumn & "object)" & newLineAfterColumn
                Me.Fixed = True
                Me.InsertConversionNote(ModConversionNoteType.ConversionNoteType.Forced_type_conversion)
                Return newLineBeforeColumn

        End Select

        ' Worked through: 'x = ' & 'System.Convert.ToInt32' & '(o)' & ';' gives 'x =
        ' System.Convert.ToInt32(o);' when IdentifierLength reports 1 for 'o;'.
        newLineBeforeColumn = newLineBeforeColumn & methodType & "(" & nameAfterColumn & ")" & Mid(newLineAfterColumn, idLength + 1)
        Me.Fixed = True
        Me.InsertConversionNote(ModConversionNoteType.ConversionNoteType.Forced_type_conversion)
        Return newLineBeforeColumn

    End Function

    ''' <summary>
    ''' The text after the column must look like '(Name) rest'; when TypeTo equals Name's first
    ''' segment plus '.' plus Name, that segment is dropped, e.g. '(Ns.Color) c' with TypeTo
    ''' 'Ns.Ns.Color' appends ' (Color) ' and the text after the ')' to newLine. In every other case
    ''' it returns False and leaves newLine unchanged.
    ''' </summary>
    Private Function FixCast(ByRef newLine As String) As Boolean
        Dim nameAfterColumn As String
        Dim newTypeBeforeColumn As String
        Dim i As Integer
        Dim shortTypeFrom() As String
        Dim shortTypeTo() As String
        Dim beforeColumn As String = LineBeforeColumn()
        Dim afterColumn As String = LineAfterColumn()
        'each type needs to be shortened if unneeded
        If Not StrLike(afterColumn, "(*) *") Then Return False
        ' pos acts as the zero-based index of the closing bracket, so Mid from 2 for pos-1
        ' characters yields exactly the text inside the brackets.
        Dim pos As Integer = FindMatchingRightParen(afterColumn, 0)
        nameAfterColumn = Mid(afterColumn, 2, pos - 1)
        shortTypeFrom = nameAfterColumn.Split(New [Char]() {"."c})
        shortTypeTo = TypeTo.Split(New [Char]() {"."c})
        If shortTypeFrom(0) = shortTypeTo(0) Then
            If shortTypeFrom.Length > 1 AndAlso shortTypeFrom(0) & "." & nameAfterColumn = TypeTo() Then
                nameAfterColumn = shortTypeFrom(1)
                For i = 2 To shortTypeFrom.Length - 1
                    nameAfterColumn = nameAfterColumn & "." & shortTypeFrom(i)
                Next i
                ' Mid is one-based, so position pos+2 starts just after the ')'.
                newLine = newLine & " (" & nameAfterColumn & ") " & Mid(afterColumn, pos + 2)
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Source type from word 3 of the error text, with a leading 'System.' removed
    ''' case-insensitively, e.g. 'System.String' becomes 'String'; a word of seven characters or
    ''' fewer is returned as is.
    ''' </summary>
    Private Function TypeFrom() As String
        Dim typeNameFrom As String
        typeNameFrom = ErrorTextWord(3)
        If typeNameFrom.Length > 7 AndAlso Left(typeNameFrom, 7).ToUpper = "SYSTEM." Then
            typeNameFrom = Right(typeNameFrom, typeNameFrom.Length - 7)
        End If
        Return typeNameFrom
    End Function

    ''' <summary>
    ''' Target type from word 5, trimmed the same way and recomputed on every call.
    ''' </summary>
    Private Function TypeTo() As String
        Dim typeNameTo As String
        typeNameTo = ErrorTextWord(5)
        If typeNameTo.Length > 7 AndAlso Left(typeNameTo, 7).ToUpper = "SYSTEM." Then
            typeNameTo = Right(typeNameTo, typeNameTo.Length - 7)
        End If
        Return typeNameTo
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0030"
    End Function

End Class
