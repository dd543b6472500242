Imports System.Text
''' <summary>
''' Recognises an assignment statement inside a routine, splits it at its first assignment operator
''' into left- and right-side token collections, and writes the target-language statement. The
''' shared Match test picks the line, Parse then sets the operator, both sides and the
''' name-assignment flags, and ToTargetLanguage reads those properties, so Parse must have run
''' first. Output tries the Mid statement form, then a parameterized property setter, then ++ or --
''' shortcuts, and otherwise writes lhs op rhs; followed by any event handler lines. Assignments to
''' the enclosing function or property name make that routine generate a return variable and are
''' reported as code problems.
''' </summary>
Public NotInheritable Class AssignmentLine
    Inherits NonAggregateLogicalLine

    ''' <summary>
    ''' Filled by Parse together with the right-side and operator fields; all three stay Nothing
    ''' until Parse gets past its early returns.
    ''' </summary>
    Private m_LeftSideTokens As AssignmentLeftSideTokenCollection
    Private m_RightSideTokens As AssignmentRightSideTokenCollection
    Private m_AssignmentToken As AssignmentToken


    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub


    Public Overrides Function IsAssignmentLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' True when the line assigns to the name of the property whose Get block contains it; set by
    ''' Parse and read by InsertVBCodeProblems.
    ''' </summary>
    Private m_IsPropertyNameAssignment As Boolean
    Public Property IsPropertyNameAssignment() As Boolean
        Get
            Return m_IsPropertyNameAssignment
        End Get
        Set(ByVal Value As Boolean)
            m_IsPropertyNameAssignment = Value
        End Set
    End Property

    ''' <summary>
    ''' True when the line assigns to the name of its enclosing function; set by Parse and read by
    ''' InsertVBCodeProblems.
    ''' </summary>
    Private m_IsFunctionNameAssignment As Boolean
    Public Property IsFunctionNameAssignment() As Boolean
        Get
            Return m_IsFunctionNameAssignment
        End Get
        Set(ByVal Value As Boolean)
            m_IsFunctionNameAssignment = Value
        End Set
    End Property

    ''' <summary>
    ''' Lines that ToTargetLanguage appends after the assignment, each on a new line; the list is
    ''' created on first read, so callers never see Nothing.
    ''' </summary>
    Private m_EventHandlerLines As ArrayList
    Public ReadOnly Property EventHandlerLines() As ArrayList
        Get
            If m_EventHandlerLines Is Nothing Then
                m_EventHandlerLines = New ArrayList
            End If
            Return m_EventHandlerLines
        End Get
    End Property

    Public Property LeftSideTokens() As AssignmentLeftSideTokenCollection
        Get
            Return m_LeftSideTokens
        End Get
        Set(ByVal Value As AssignmentLeftSideTokenCollection)
            m_LeftSideTokens = Value
        End Set
    End Property

    Public Property RightSideTokens() As AssignmentRightSideTokenCollection
        Get
            Return m_RightSideTokens
        End Get
        Set(ByVal Value As AssignmentRightSideTokenCollection)
            m_RightSideTokens = Value
        End Set
    End Property

    Public Property AssignmentToken() As AssignmentToken
        Get
            Return m_AssignmentToken
        End Get
        Set(ByVal Value As AssignmentToken)
            m_AssignmentToken = Value
        End Set
    End Property

    ''' <summary>
    ''' The line needs at least three logical tokens and an enclosing routine; only the first
    ''' assignment token met decides, and if it sits inside an argument the line is rejected even
    ''' when a later assignment token exists.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 3 Then Return False

            If u.ContainingRoutineLine Is Nothing Then
                Return False
            End If

            Dim t As Token
            For Each t In u.Tokens.Contents
                If t.IsAssignmentToken Then
                    If t.IsInArgument Then
                        Return False
                    Else
                        Return True
                    End If
                End If
            Next t
            Return False
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        Dim i As Integer
        Dim tlast As Token
        Dim p As PropertyGetLine
        Dim r As RoutineLineAbstract
        Dim f As FunctionLine

        'Parse the various tokens in an assignment line
        Me.IsPropertyNameAssignment = False
        Me.IsFunctionNameAssignment = False
        ' The operator is the first token whose type is AssignmentToken or a subclass; without it,
        ' or without a last logical token, Parse reports failure.
        i = IndexOfFirstTokenTypeSubclass(GetType(AssignmentToken))
        If i = -1 Then Return False
        tlast = Me.LastLogicalToken
        If tlast Is Nothing Then Return False

        Me.AssignmentToken = CType(Me.Tokens.Contents(i), AssignmentToken)
        ' The left side runs from the first logical token to just before the operator, and the
        ' right side from just after it to the last logical token; for x = y + 1 indexed 0 to 4,
        ' left is 0..0 and right is 2..4. The right side also receives the left collection.
        Me.LeftSideTokens = New AssignmentLeftSideTokenCollection(Me.Tokens, Me.FirstLogicalToken.LogicalLineIndex, i - 1)
        Me.RightSideTokens = New AssignmentRightSideTokenCollection(Me.Tokens, i + 1, tlast.LogicalLineIndex, Me.m_LeftSideTokens)

        'Set the Generate Return Variable flag for the special case of:  
        '   Function SomeFunction
        '       SomeFunction = <expression
        r = Me.ContainingRoutineLine
        If Not r Is Nothing Then
            If r.IsFunctionLine Then
                f = CType(r, FunctionLine)
                ' The name match ignores case and applies only when the left side is that one
                ' token, so SomeFunction = 1 counts but SomeFunction(2) = 1 does not.
                If CType(f.Name, IdentifierToken).Value.ToUpper = Me.LeftSideTokens.FirstLogicalToken.Value.ToUpper AndAlso Me.LeftSideTokens.ContentsCount = 1 Then
                    f.GenerateReturnVariable = True
                    Me.IsFunctionNameAssignment = True
                End If
            End If
        End If
        ' Same test against the property name when the line is inside a property Get block; a
        ' match makes the Get generate a return variable.
        p = Me.ContainingPropertyGetLine
        If Not p Is Nothing Then
            If CType(p.ContainingPropertyLine.Name, IdentifierToken).Value.ToUpper = Me.LeftSideTokens.FirstLogicalToken.Value.ToUpper AndAlso Me.LeftSideTokens.ContentsCount = 1 Then
                p.GenerateReturnVariable = True
                Me.IsPropertyNameAssignment = True
            End If
        End If

        ' A Mid assignment is emitted as a StringType.MidStmtStr call, so the file is flagged as
        ' needing compiler services.
        If Me.IsMidAssignment() Then File.NeedsCompilerServices = True
        Return True
    End Function


    ''' <summary>
    ''' Matches Mid(...) = v or Mid$(...) = v: the first left token, upper-cased with $ removed, is
    ''' MID, the operator is plain =, and more left tokens follow the name, so a plain variable
    ''' named Mid does not qualify.
    ''' </summary>
    Public Function IsMidAssignment() As Boolean
        With Me
            If .LeftSideTokens.FirstLogicalToken.Value.ToUpper.Replace("$", "") = "MID" AndAlso _
                .AssignmentToken.IsEqualsToken AndAlso _
                .LeftSideTokens.LogicalTokenCount > 1 Then
                Return True
            End If
        End With

        Return False
    End Function

    ''' <summary>
    ''' True for Name(args) = value where Name's definition is a property name token on a property
    ''' line that is neither read-only nor marked for conversion; a failed cast or any other
    ''' exception gives False.
    ''' </summary>
    Private Function IsParameterizedSetPropertyAssignment() As Boolean
        Try
            If LeftSideTokens.ContentsCount < 3 Then Return False
            If LeftSideTokens.FirstLogicalToken.IsIdentifierReferenceToken AndAlso _
                               LeftSideTokens.SecondLogicalToken.IsLeftParenToken AndAlso _
                                LeftSideTokens.LastLogicalToken.IsRightParenToken Then
                Dim idrt As IdentifierReferenceToken = CType(LeftSideTokens.FirstLogicalToken, IdentifierReferenceToken)
                If Not idrt.Definition Is Nothing Then
                    Try
                        Dim pn As PropertyNameToken = CType(idrt.Definition, PropertyNameToken)
                        Dim p As PropertyLine = CType(pn.LogicalLine, PropertyLine)
                        If Not p.Modifiers.IsReadOnly AndAlso Not p.ShouldConvertToTargetLanguage AndAlso AssignmentToken.IsEqualsToken Then
                            Return True
                        Else
                            Return False
                        End If
                    Catch e2 As Exception
                        Return False
                    End Try
                End If
            End If

            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Rewrites the left side as a call to Set plus the property name, with the value as the last
    ''' argument; for a.b[1] = v the brackets become a.b(1), the backward scan from the ( finds the
    ''' dot before b giving a.Setb(1), the last character is cut, and the result is a.Setb(1, v);.
    ''' </summary>
    Private Function ParameterizedSetPropertyAssignmentToTargetLanguage() As String

        Dim s As String = LeftSideTokens.ToTargetLanguage
        s = Replace(s, "[", "(")
        s = Replace(s, "]", ")")

        Dim i As Integer = InStr(s, "(")
        If i > 0 Then
            i -= 1
            Do While i >= 1
                If Mid(s, i, 1) = "." Then
                    s = Left(s, i) + "Set" + Mid(s, i + 1)
                    Exit Do
                End If
                i -= 1
            Loop
        End If

        ' With no ( at all (InStr gives 0) or no dot before it, i ends at 0 and Set goes in front
        ' of the whole text, e.g. b(1) becomes Setb(1).
        If i = 0 Then s = "Set" + s

        ' Removes the final character, the closing parenthesis, so the value can be added as the
        ' last argument.
        s = Left(s, s.Length - 1)
        s += ", " + RightSideTokens.ToTargetLanguage() + ");"
        Return s
    End Function


    ''' <summary>
    ''' Works only for the JSharp target. A two-character operator puts the get_ accessor, the first
    ''' character of the operator's output and the right side inside a set_ call, e.g. a.get_x() +=
    ''' y gives a.set_x(a.get_x() + y);. It returns False and leaves line untouched when the last
    ''' dotted segment does not start with get_ or the operator is neither kind, and it passes
    ''' exceptions to HandleException.
    ''' </summary>
    Private Function ConvertJSharpGetAssignment(ByRef line As String) As Boolean
        'Replace:   gbl_Dialog.get____theevent += New System.EventHandler(AddressOf theEvent))
        'with:      gbl_Dialog.set____theevent(.get____theevent() + New System.EventHandler(AddressOf theEvent)); 

        Try
            If TargetLanguage <> TargetLanguageType.JSharp Then Return False
            Dim s2 As String
            Dim fq() As String
            Dim s As String
            If AssignmentToken.Value.Length = 2 Then
                'Do += and -=
                s2 = Left(AssignmentToken.ToTargetLanguage, 1)
                s = LeftSideTokens.ToTargetLanguage
                ' A trailing () is stripped so the last segment is the bare accessor name.
                If s Like "*()" Then s = s.Substring(0, s.Length - 2)
                fq = s.Split("."c)
                If fq(UBound(fq)) Like "get_*" Then
                    fq(UBound(fq)) = "set_" + Mid(fq(UBound(fq)), 5)
                    s = Join(fq, ".")
                    fq(UBound(fq)) = "get_" + Mid(fq(UBound(fq)), 5)
                    s += "(" + Join(fq, ".") + "() " + s2 + " " + RightSideTokens.ToTargetLanguage() + ");"
                Else
                    Return False
                End If
                line = s
                Return True

            ElseIf AssignmentToken.IsEqualsToken Then
                'Do =
                s = LeftSideTokens.ToTargetLanguage
                If s Like "*()" Then s = s.Substring(0, s.Length - 2)
                ' For =, the get_ segment is renamed set_ and called with the right side: a.get_x
                ' = y gives a.set_x(y);.
                fq = s.Split("."c)
                If fq(UBound(fq)) Like "get_*" Then
                    fq(UBound(fq)) = "set_" + Mid(fq(UBound(fq)), 5)
                    s = Join(fq, ".")
                    s = s + "(" + RightSideTokens.ToTargetLanguage + ");"
                Else
                    Return False
                End If
                line = s
                Return True
            Else
                Return False
            End If
        Catch e As Exception
            HandleException(e)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' For the JSharp target, a lone identifier on the left that resolves to a property is assigned
    ''' through its set_ accessor, keeping everything before the last dot: myPerson.age = v gives
    ''' myPerson.set_age(v); and age = v gives set_age(v);. Any other shape returns False and leaves
    ''' line unchanged.
    ''' </summary>
    Private Function ConvertJSharpPropertyAssignment(ByRef line As String) As Boolean
        'Replace:   myPerson.age = RightSideTokens()
        'with       myPerson.set_age(RightSideTokens());
        Try
            Dim idrt As IdentifierReferenceToken
            Dim tLeft As Token
            Dim idDef As VBAssemblies.IIdentifierDefinition
            Dim fq() As String
            Dim s As String

            If TargetLanguage <> TargetLanguageType.JSharp Then Return False
            If Not AssignmentToken.IsEqualsToken Then Return False
            If LeftSideTokens.ContentsCount <> 1 Then Return False
            tLeft = LeftSideTokens.Token(0)
            If Not tLeft.IsIdentifierReferenceToken Then Return False
            idrt = CType(tLeft, IdentifierReferenceToken)
            idDef = idrt.Definition
            If idDef Is Nothing Then Return False
            If idDef.IsProperty Then
                fq = Split(idrt.ToTargetLanguage, ".")
                ' Joins every segment but the last; this is empty for an unqualified name, so no
                ' dot is added.
                s = String.Join(".", fq, 0, UBound(fq))
                If s <> "" Then s += "."
                s += "set_" + fq(UBound(fq)) + "(" + RightSideTokens.ToTargetLanguage + ");"
                line = s
                Return True
            End If
        Catch e As Exception
            HandleException(e)
            Return False
        End Try
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Special forms are tried first, so a Mid statement or a parameterized property setter
        ' never reaches the generic output below.
        If Me.IsMidAssignment() Then Return Me.MidAssignmentToTargetLanguage

        If IsParameterizedSetPropertyAssignment() Then Return ParameterizedSetPropertyAssignmentToTargetLanguage()

        Dim lhs As String = LeftSideTokens.ToTargetLanguage
        ' The right side passes through ModMain.RemoveOutsideParenthesis, and the ++ and -- tests
        ' below compare that result, not the raw text, with 1.
        Dim rhs As String = ModMain.RemoveOutsideParenthesis(RightSideTokens.ToTargetLanguage)
        Dim sb As New StringBuilder
        sb.Append(lhs)

        ' With the setting on, x += 1 and x = x + 1 both become x++; the long form needs one left
        ' token, exactly three right tokens, the same name on both sides ignoring case, and a last
        ' token whose output is 1.
        If ApplicationSettings.ConvertToPlusPlus Then
            If AssignmentToken.IsAdditionEqualsToken AndAlso rhs = "1" Then
                sb.Append("++;")
                GoTo AddEventHandler
            End If

            If AssignmentToken.IsEqualsToken AndAlso _
                LeftSideTokens.ContentsCount = 1 AndAlso _
                RightSideTokens.ContentsCount = 3 AndAlso _
                LeftSideTokens.Token(0).Value.ToUpper = RightSideTokens.Token(0).Value.ToUpper AndAlso _
                RightSideTokens.Token(1).IsAdditionToken AndAlso _
                RightSideTokens.Token(2).ToTargetLanguage = "1" Then
                sb.Append("++;")
                GoTo AddEventHandler
            End If
        End If

        ' Mirror of the ++ rule: x -= 1 and x = x - 1 become x--; under the same conditions.
        If ApplicationSettings.ConvertToMinusMinus Then
            If AssignmentToken.IsSubtractionEqualsToken AndAlso rhs = "1" Then
                sb.Append("--;")
                GoTo AddEventHandler
            End If

            If AssignmentToken.IsEqualsToken AndAlso _
                LeftSideTokens.ContentsCount = 1 AndAlso _
                RightSideTokens.ContentsCount = 3 AndAlso _
                LeftSideTokens.Token(0).Value.ToUpper = RightSideTokens.Token(0).Value.ToUpper AndAlso _
                RightSideTokens.Token(1).IsSubtractionToken AndAlso _
                RightSideTokens.Token(2).ToTargetLanguage = "1" Then
                sb.Append("--;")
                GoTo AddEventHandler
            End If
        End If

        ' Generic form: the left side, a space, the converted operator, a space, the right side
        ' and a semicolon.
        sb.Append(" ")
        sb.Append(AssignmentToken.ToTargetLanguage)
        sb.Append(" ")
        sb.Append(rhs)
        sb.Append(";")

' The ++ and -- shortcuts jump here so event handler lines are appended in every case, each after
' a CR/LF.
AddEventHandler:

        Dim eventHandlerLine As String
        For Each eventHandlerLine In EventHandlerLines
            sb.Append(vbCrLf)
            sb.Append(eventHandlerLine)
        Next eventHandlerLine

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Builds StringType.MidStmtStr(ref target, start, length, value); from the parsed Mid
    ''' arguments; when exactly three are present the third is the length, otherwise int.MaxValue is
    ''' passed as the length.
    ''' </summary>
    Private Function MidAssignmentToTargetLanguage() As String
        Dim arguments As ArrayList = LeftSideTokens.MidArguments

        Dim s As String = "StringType.MidStmtStr(ref " + CType(arguments.Item(0), TokenCollection).ToTargetLanguage + ", "
        s += CType(arguments.Item(1), TokenCollection).ToTargetLanguage + ", "
        If arguments.Count = 3 Then
            s += CType(arguments.Item(2), TokenCollection).ToTargetLanguage + ", "
        Else
            s += "int.MaxValue, "
        End If

        s += RightSideTokens.ToTargetLanguage + ");"

        Return s
    End Function

    ''' <summary>
    ''' After the base class's problems, one problem is inserted for a function-name assignment and
    ''' one for a property-name assignment, as flagged by Parse.
    ''' </summary>
    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()

        If IsFunctionNameAssignment Then
            InsertLineProblem(Me, ProblemTypes.Function_Name_Assignment, "")
        End If
        If IsPropertyNameAssignment Then
            InsertLineProblem(Me, ProblemTypes.Property_Name_Assignment, "")
        End If
    End Sub

End Class
