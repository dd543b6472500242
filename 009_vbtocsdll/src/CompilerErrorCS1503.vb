''' <summary>
''' Parses the argument's source and target types out of the CS1503 message at construction, and
''' FixLine rewrites the failing argument to fit the parameter. FixLine first reshapes the text
''' around the argument, then tests four cases in order: an out parameter, a null passed by ref,
''' other ref parameters, and a by-value mismatch. The ref and out cases can declare a temporary on
''' a new TargetLine linked in just before the current one, after which the file's target lines are
''' repacked. CompilerErrorCS1510 later reads FromType back from this object when it is the line's
''' last fix.
''' </summary>
Public NotInheritable Class CompilerErrorCS1503
    Inherits CompilerError

    ''' <summary>
    ''' Type names as ParseTypes extracted them, with any leading "ref " or "out " already removed.
    ''' </summary>
    Dim m_FromType As String
    Dim m_ToType As String
    ''' <summary>
    ''' Set when ParseTypes stripped the matching prefix; FixLine uses the From flags to decide
    ''' whether a variable already passed by ref or out can be passed again as is.
    ''' </summary>
    Dim m_FromTypeIsRef As Boolean
    Dim m_ToTypeIsRef As Boolean
    Dim m_FromTypeIsOut As Boolean
    Dim m_ToTypeIsOut As Boolean

    Sub New()

    End Sub

    Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
        ' Parsing happens here so the types are in place before any FixLine call.
        ParseTypes()
    End Sub

    Public Property FromType() As String
        Get
            Return m_FromType
        End Get
        Set(ByVal Value As String)
            m_FromType = Value
        End Set
    End Property

    Private Function FromTypeLastTerm() As String
        Return LastTerm(FromType)
    End Function

    Public Property ToType() As String
        Get
            Return m_ToType
        End Get
        Set(ByVal Value As String)
            m_ToType = Value
        End Set
    End Property

    Public Property FromTypeIsRef() As Boolean
        Get
            Return m_FromTypeIsRef
        End Get
        Set(ByVal Value As Boolean)
            m_FromTypeIsRef = Value
        End Set
    End Property

    Public Property ToTypeIsRef() As Boolean
        Get
            Return m_ToTypeIsRef
        End Get
        Set(ByVal Value As Boolean)
            m_ToTypeIsRef = Value
        End Set
    End Property

    Public Property FromTypeIsOut() As Boolean
        Get
            Return m_FromTypeIsOut
        End Get
        Set(ByVal Value As Boolean)
            m_FromTypeIsOut = Value
        End Set
    End Property

    Public Property ToTypeIsOut() As Boolean
        Get
            Return m_ToTypeIsOut
        End Get
        Set(ByVal Value As Boolean)
            m_ToTypeIsOut = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the whole rewritten line and sets Fixed. A is the first ArgLength(lac) characters of
    ''' lac, and every rewrite keeps the rest of lac after A unchanged.
    ''' </summary>
    Public Overrides Function FixLine() As String
        Dim s As String
        Dim lac As String = LineAfterColumn()
        Dim lbc As String = LineBeforeColumn()
        ' A column just after "typeof(" moves those 7 characters into lac, e.g. "Foo(x, typeof("
        ' and "int), y);" become "Foo(x, " and "typeof(int), y);".
        If lbc Like "*typeof(" Then
            lbc = Left(lbc, lbc.Length - 7)
            lac = "typeof(" & lac
        End If
        ' Likewise, a cast split after its "(" gets that parenthesis moved back into lac, so the
        ' cast counts as part of A.
        If InMiddleOfFromCast(lbc, lac) Then
            lac = "(" & lac
            lbc = Left(lbc, lbc.Length - 1)
        End If
        Dim ALen As Integer = ArgLength(lac)
        Dim A As String = Left(lac, ALen)
        ' Drops one pair of parentheses around the argument: with lbc "Foo(a, (", lac "x), y);"
        ' and ALen 1, the result is lbc "Foo(a, " and lac "x, y);".
        If Mid(lac, ALen + 1) Like ")*" Then
            If lbc Like "*, (" OrElse lbc Like "*,(" OrElse lbc Like "*((" Then
                lac = Left(lac, ALen) & Mid(lac, ALen + 2)
                lbc = Left(lbc, lbc.Length - 1)
            End If
        End If
        ' A second pass removes another wrapping pair; A and ALen are not recomputed after the
        ' first pass.
        If lac.Length > A.Length Then
            If Mid(lac, A.Length + 1, 1) = ")" Then
                If lbc.Length > 1 Then
                    If Right(lbc, 2) = "((" OrElse Right(lbc, 2) = ",(" Then
                        If Mid(lac, A.Length + 1, 2) = ")," OrElse Right(lbc, 2) = ",(" OrElse Right(lbc, 3) = ", (" Then
                            lac = A & Right(lac, lac.Length - ALen - 1)
                            lbc = Left(lbc, lbc.Length - 1)
                        End If
                    End If
                End If
            End If
        End If
        ' A "ref " or "out " just before the argument is cut (4 characters, so "Foo(a, ref "
        ' becomes "Foo(a, "), so each branch below writes exactly one modifier.
        s = lbc
        If s Like "* ref " OrElse s Like "* out " _
            OrElse s Like "*(ref " OrElse s Like "*(out " Then
            s = Left(s, s.Length - 4)
        End If
        ' With CreateTempVarForRef off and A not a plain variable, neither branch returns, and
        ' control continues to the ref and conversion handling below.
        If ToTypeIsOut Then
            If IsArgumentVariableName(A) And Not FromTypeIsOut Then
                s &= "out " & lac
                Fixed = True
                Return s
            Else
                If ApplicationSettings.CreateTempVarForRef Then
                    Dim name As String
                    If FromType = "<null>" Then
                        name = TargetLine.MakeTempVarName("null_" & ToType)
                    Else
                        name = TargetLine.MakeTempVarName("temp_" & ToType)
                    End If
                    s &= "out " & name & Right(lac, lac.Length - ALen)
                    ' Splices the declaration into the doubly linked chain ahead of the current
                    ' line; the old previous line's NextTargetLine is set before
                    ' TargetLine.PreviousTargetLine is overwritten with TL.
                    Dim TL As New TargetLine(ToType & " " & name & " = " & A & ";", TargetLine.LogicalLine)
                    TL.PreviousTargetLine = TargetLine.PreviousTargetLine
                    TL.NextTargetLine = TargetLine
                    TargetLine.PreviousTargetLine.NextTargetLine = TL
                    TargetLine.PreviousTargetLine = TL
                    VBFile.TargetLines.PackLines()
                    Fixed = True
                    InsertConversionNote(ConversionNoteType.Temp_variable_created_for_ref_or_out_argument)
                    Return s
                End If
            End If
        End If

        ' A null literal cannot be passed by ref in C#, so a temp declared as null is passed
        ' instead; if the line just above already holds the identical declaration, no second copy
        ' is inserted.
        If FromType = "<null>" AndAlso ToTypeIsRef AndAlso ApplicationSettings.CreateTempVarForRef Then
            Dim name As String = TargetLine.MakeTempVarName("null_" & ToType)
            s &= "ref " & name & Right(lac, lac.Length - ALen)
            Dim TL As New TargetLine(ToType & " " & name & " = null;", TargetLine.LogicalLine)
            If TargetLine.PreviousTargetLine.Text = TL.Text Then
                'dont insert another one
            Else
                TL.PreviousTargetLine = TargetLine.PreviousTargetLine
                TL.NextTargetLine = TargetLine
                TargetLine.PreviousTargetLine.NextTargetLine = TL
                TargetLine.PreviousTargetLine = TL
                VBFile.TargetLines.PackLines()
            End If
            Fixed = True
            InsertConversionNote(ConversionNoteType.Temp_variable_created_for_ref_or_out_argument)
            Return s
        Else
            If ToTypeIsRef Then
                ' A plain variable is passed by ref itself, with the temp-variable setting on or
                ' off, so the callee's writes reach it. Anything else gets a temporary.
                If IsArgumentVariableName(A) And Not FromTypeIsRef Then
                    s &= "ref " & lac
                    Fixed = True
                    Return s
                End If
                ' Anything else is copied into a temp declared ahead of the line and passed by
                ' ref, again skipping the insertion when the same declaration is already directly
                ' above.
                Dim name As String = TargetLine.MakeTempVarName("temp_" & ToType)
                Dim TL As New TargetLine(ToType & " " & name & " = " & A & ";", TargetLine.LogicalLine)
                If TargetLine.PreviousTargetLine.Text = TL.Text Then
                Else
                    TL.PreviousTargetLine = TargetLine.PreviousTargetLine
                    TL.NextTargetLine = TargetLine
                    TargetLine.PreviousTargetLine.NextTargetLine = TL
                    TargetLine.PreviousTargetLine = TL
                    VBFile.TargetLines.PackLines()
                End If
                s &= "ref " & name & Right(lac, lac.Length - ALen)
                Fixed = True
                InsertConversionNote(ConversionNoteType.Temp_variable_created_for_ref_or_out_argument)
            Else
                ' Built from lbc rather than s, so any ref or out prefix stripped above is kept in
                ' this by-value conversion.
                s = lbc & ConvertToType(A, ToType, FromType) & Right(lac, lac.Length - ALen)
                InsertConversionNote(ConversionNoteType.Argument_explicitly_converted)
                Fixed = True
            End If
        End If
        Return s
    End Function

    ''' <summary>
    ''' True only when some token on the logical line equals arg, ignoring case, and refers to a
    ''' variable or argument declaration. Exceptions are passed to HandleException and read as
    ''' False.
    ''' </summary>
    Private Function IsArgumentVariableName(ByVal arg As String) As Boolean
        Try
            For Each Tok As Token In LogicalLine.Tokens.Contents
                If Tok.Value.ToUpper = arg.ToUpper Then
                    If Tok.IsIdentifierReferenceToken Then
                        Dim IRT As IdentifierReferenceToken
                        IRT = CType(Tok, IdentifierReferenceToken)
                        If IRT.Definition.IsVariableNameToken OrElse IRT.Definition.IsArgumentNameToken Then
                            Return True
                        End If
                    End If
                End If
            Next
            Return False
        Catch e As Exception
            HandleException(e)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True when lbc ends in "(" and lac starts with FromType, or its LastTerm form, followed by
    ''' ")", e.g. lbc "Foo((" and lac "int)x);" with FromType "int".
    ''' </summary>
    Private Function InMiddleOfFromCast(ByVal lbc As String, ByVal lac As String) As Boolean
        Try
            If Not Right(lbc, 1) = "(" Then Return False
            If Left(lac, FromTypeLastTerm.Length + 1) = FromTypeLastTerm & ")" Then Return True
            If Left(lac, FromType.Length + 1) = FromType & ")" Then Return True
            Return False
        Catch e As Exception
            HandleException(e)
            Return False
        End Try
    End Function

    Public Function ArgumentNumber() As Integer
        Return CType(ErrorTextWord(1), Integer)
    End Function

    ''' <summary>
    ''' Expects "... cannot convert from 'X' to 'Y'" and exits, leaving everything unset, if either
    ''' phrase is missing. The 21 skips "cannot convert from '", and TypeTo stops one character
    ''' short of the end, which drops the closing quote.
    ''' </summary>
    Public Sub ParseTypes()
        Const fromPhraseLength As Integer = 21 ' length of cannot convert from '
        Dim ect As String = ErrorText()
        Dim FromStart As Integer = InStr(ect, "cannot convert from")
        If FromStart = 0 Then Exit Sub
        Dim ToStart As Integer = InStr(ect, "' to '")
        If ToStart = 0 Then Exit Sub
        Dim TypeFrom As String = Mid(ect, FromStart + fromPhraseLength, ToStart - FromStart - fromPhraseLength)
        Dim TypeTo As String = Mid(ect, ToStart + 6, ect.Length - ToStart - 6)
        ' "ref " is tested before "out ", e.g. "ref int" gives FromTypeIsRef True and FromType
        ' "int"; a bare "ref" fails the length test and is kept as the name.
        If TypeFrom.Length > 4 Then
            If Left(TypeFrom, 4) = "ref " Then
                FromTypeIsRef = True
                TypeFrom = Right(TypeFrom, TypeFrom.Length - 4)
            End If
            If Left(TypeFrom, 4) = "out " Then
                FromTypeIsOut = True
                TypeFrom = Right(TypeFrom, TypeFrom.Length - 4)
            End If
        End If
        If TypeTo.Length > 4 Then
            If Left(TypeTo, 4) = "ref " Then
                ToTypeIsRef = True
                TypeTo = Right(TypeTo, TypeTo.Length - 4)
            End If
            If Left(TypeTo, 4) = "out " Then
                ToTypeIsOut = True
                TypeTo = Right(TypeTo, TypeTo.Length - 4)
            End If
        End If
        FromType = TypeFrom
        ToType = TypeTo
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "CS1503"
    End Function

End Class
