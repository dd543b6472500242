''' <summary>
''' Represents one assignment statement inside a routine and converts it to target-language text.
''' Match decides whether an undefined line is an assignment. Parse then splits the tokens at the
''' first assignment operator into left and right sides, and flags assignments to the enclosing
''' function or property-get name so that the routine generates a return variable. ToTargetLanguage
''' tries forms in a fixed order: a Mid statement call, then a parameterized property set call, then
''' a plain assignment, optionally shortened to ++ or --. Any queued event handler lines follow the
''' statement. Parse must run before the conversion and problem methods, which read the fields it
''' fills.
''' </summary>
Public NotInheritable Class AssignmentLine
    Inherits NonAggregateLogicalLine


    Private m_LeftSideTokens As AssignmentLeftSideTokenCollection
    Private m_RightSideTokens As AssignmentRightSideTokenCollection
    Private m_AssignmentToken As AssignmentToken
    ''' <summary>
    ''' Extra output lines appended after the converted statement. The list is created on first
    ''' access through EventHandlerLines.
    ''' </summary>
    Private m_EventHandlerLines As ArrayList
    ''' <summary>
    ''' Both flags are reset and then set by Parse, and are read by InsertVBCodeProblems.
    ''' </summary>
    Private m_IsPropertyNameAssignment As Boolean
    Private m_IsFunctionNameAssignment As Boolean


    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsAssignmentLine() As Boolean
        Return True
    End Function

    Public Property IsPropertyNameAssignment() As Boolean
        Get
            Return m_IsPropertyNameAssignment
        End Get
        Set(ByVal Value As Boolean)
            m_IsPropertyNameAssignment = Value
        End Set
    End Property

    Public Property IsFunctionNameAssignment() As Boolean
        Get
            Return m_IsFunctionNameAssignment
        End Get
        Set(ByVal Value As Boolean)
            m_IsFunctionNameAssignment = Value
        End Set
    End Property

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

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            'the 3 is a guess.  The true number is eight
            'Name = 1
            'AssignmentToken = 2
            'NewThing = 3
            If u.LogicalTokenCount < 3 Then
                Return False
            End If

            ' Assignments are only recognised inside a routine.
            If u.ContainingRoutineLine Is Nothing Then Return False

            Dim t As Token
            ' Only the first assignment token decides. If it sits inside an argument, the line is
            ' not an assignment, and later assignment tokens are not examined.
            For Each t In u.Tokens.Contents
                If t.IsAssignmentToken Then
                    If t.IsInArgument Then
                        Return False
                    Else
                        Return True
                    End If
                End If
            Next

            Return False
        End Get

    End Property

    Protected Overrides Function Parse() As Boolean

        Dim t As Token

        m_IsPropertyNameAssignment = False
        m_IsFunctionNameAssignment = False


        ' Finds the first token of AssignmentToken type or any subclass of it; -1 means there is
        ' none, and parsing fails.
        Dim assignmentIndex As Integer = IndexOfFirstTokenTypeSubclass(GetType(AssignmentToken), 0)

        If assignmentIndex = -1 Then Return False

        t = Me.LastLogicalToken
        If t Is Nothing Then Return False

        m_AssignmentToken = CType(Tokens.Contents(assignmentIndex), AssignmentToken)

        ' The left side runs from the first logical token to just before the operator. The right
        ' side runs from just after the operator to the last logical token, and keeps the left
        ' side so that it can convert to that side's type.
        m_LeftSideTokens = New AssignmentLeftSideTokenCollection _
            (Tokens, Me.FirstLogicalToken.LogicalLineIndex, assignmentIndex - 1)

        m_RightSideTokens = New AssignmentRightSideTokenCollection _
            (Tokens, assignmentIndex + 1, t.LogicalLineIndex, m_LeftSideTokens)


        'Gotta look out for function name 
        'assignment for the implicit return variable
        Dim line As RoutineLineAbstract = ContainingRoutineLine
        Dim func As FunctionLine
        If (Not line Is Nothing) AndAlso line.IsFunctionLine() Then
            func = CType(line, FunctionLine)


            ' Only a lone token equal to the function name, compared case-insensitively, counts.
            ' In Function Total, "Total = x" marks a return-value assignment, while a left side
            ' with more tokens does not.
            If (func.Name.Value.ToUpper = m_LeftSideTokens.FirstLogicalToken.Value.ToUpper() AndAlso m_LeftSideTokens.ContentsCount = 1) Then
                func.GenerateReturnVariable = True
                m_IsFunctionNameAssignment = True
            End If
        End If


        'if this is a property get then the assignment
        'of the property name is actually an assignment
        'of the return value.
        Dim l As PropertyGetLine = ContainingPropertyGetLine()
        ' The same rule applies inside a property get, comparing against the containing property's
        ' name.
        If (l IsNot Nothing AndAlso
            l.ContainingPropertyLine.Name.Value.ToUpper() = m_LeftSideTokens.FirstLogicalToken.Value.ToUpper() AndAlso m_LeftSideTokens.ContentsCount = 1) Then
            l.GenerateReturnVariable = True
            m_IsPropertyNameAssignment = True
        End If


        ' The Mid conversion calls StringType.MidStmtStr, so the file is flagged as needing
        ' compiler services.
        If IsMidAssignment() Then
            File.NeedsCompilerServices = True
        End If

        Return True
    End Function

    ''' <summary>
    ''' True for "Mid(...) = value" or Mid$ with a plain equals sign. Requiring more than one token
    ''' excludes a lone variable named Mid.
    ''' </summary>
    Public Function IsMidAssignment() As Boolean
        '"MID" = "MID$"
        If m_LeftSideTokens.FirstLogicalToken.Value.ToUpper().Replace("$", "") = "MID" AndAlso
            m_AssignmentToken.IsEqualsToken() AndAlso
            m_LeftSideTokens.LogicalTokenCount > 1 Then

            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Recognises Name(args) = value where Name resolves to a property that is not read-only and
    ''' has ShouldConvertToTargetLanguage set to False. Any cast failure, for instance when the
    ''' definition is not a property name token, yields False.
    ''' </summary>
    Private Function IsParameterizedSetPropertyAssignment() As Boolean
        Try
            ' At least the name, "(" and ")" are needed.
            If m_LeftSideTokens.ContentsCount < 3 Then
                Return False
            End If
            'Case of SET parameterized property
            If m_LeftSideTokens.FirstLogicalToken.IsIdentifierReferenceToken() AndAlso
                m_LeftSideTokens.SecondLogicalToken.IsLeftParenToken() AndAlso
                m_LeftSideTokens.LastLogicalToken.IsRightParenToken() Then

                Dim r As IdentifierReferenceToken = CType(m_LeftSideTokens.FirstLogicalToken, IdentifierReferenceToken)
                If r.Definition IsNot Nothing Then
                    Try

                        Dim t As PropertyNameToken = CType(r.Definition, PropertyNameToken)
                        Dim p As PropertyLine = CType(t.LogicalLine, PropertyLine)
                        ' The property is not read only -- Make sure it's not in a read only section, or it has a readonly modifier

                        If (Not p.Modifiers.IsReadOnly AndAlso
                           p.ShouldConvertToTargetLanguage = False AndAlso
                           m_AssignmentToken.IsEqualsToken()) Then
                            Return True
                        Else
                            Return False
                        End If
                    Catch ex As Exception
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
    ''' For the converted left side "obj.Item[2]", brackets become "obj.Item(2)". The backward scan
    ''' from "(" finds the "." and inserts Set, giving "obj.SetItem(2)". Dropping the final ")" and
    ''' appending the value gives "obj.SetItem(2, value);".
    ''' </summary>
    Private Function ParameterizedSetPropertyAssignmentToTargetLanguage() As String
        Dim s As String = m_LeftSideTokens.ToTargetLanguage()
        'Make the [] into ()
        s = Replace(s, "[", "(")
        s = Replace(s, "]", ")")

        Dim i As Integer = InStr(s, "(")

        If i > 0 Then
            i = i - 1
            Do While i >= 1
                If Mid(s, i, 1) = "." Then
                    s = Left(s, i) & "Set" & Mid(s, i + 1)
                    Exit Do
                End If
                i = i - 1
            Loop
        End If

        ' i is 0 both when there is no "(" and when no "." precedes it, so Set is prefixed to the
        ' whole text.
        If i = 0 Then
            s = "Set" + s
        End If

        s = Left(s, s.Length - 1)
        s = s + (", " & m_RightSideTokens.ToTargetLanguage() & ");")
        Return s
    End Function


    'J# property assignment through the get_ and set_ accessors
    Private Function ConvertJSharpGetAssignment(ByRef line As String) As Boolean
        ' Rewrites a left side that ends in a get_ accessor call as a set_ call, covering compound
        ' and plain assignment.
        Try
            If TargetLanguage <> ModMain.TargetLanguageType.JSharp Then Return False

            Dim assignment As String
            ' A two-character operator is treated as compound, and its first target character
            ' becomes the binary operator. With left side a.get_Count(), += and 1, this yields
            ' "a.set_Count(a.get_Count() + 1);".
            If CType(AssignmentToken, KeywordToken).Value.Length = 2 Then
                assignment = Left(AssignmentToken.ToTargetLanguage, 1)
                '{JSharp}
                Dim leftSide As String = LeftSideTokens.ToTargetLanguage

                If leftSide Like "*()" Then
                    leftSide = leftSide.Substring(0, leftSide.Length - 2)
                End If

                Dim parts() As String = leftSide.Split("."c)

                'convert to '.=' type assignemnt
                If parts(UBound(parts)) Like "get_*" Then


                    'convert get_x into set_x
                    parts(UBound(parts)) = "set_" & Mid(parts(UBound(parts)), 5)

                    leftSide = Join(parts, ".")

                    'convert set_x back into get_x
                    parts(UBound(parts)) = "get_" & Mid(parts(UBound(parts)), 5)

                    leftSide = leftSide & "(" & Join(parts, ".") & "()" & " " & assignment & " " & RightSideTokens.ToTargetLanguage & ");"
                Else
                    ' A left side whose last segment is not a get_ call falls back to the ordinary
                    ' conversion.
                    Return False
                End If
                line = leftSide
                Return True
            ElseIf AssignmentToken.IsEqualsToken Then

                Dim leftSide As String = LeftSideTokens.ToTargetLanguage
                If leftSide Like "*()" Then
                    leftSide = leftSide.Substring(0, leftSide.Length - 2)
                End If

                Dim parts() As String = leftSide.Split("."c)

                ' With a plain equals sign, a.get_Name() = x yields "a.set_Name(x);".
                If parts(UBound(parts)) Like "get_*" Then

                    'convert get_x into set_x
                    parts(UBound(parts)) = "set_" & Mid(parts(UBound(parts)), 5)

                    leftSide = Join(parts, ".")

                    leftSide = leftSide & "(" & RightSideTokens.ToTargetLanguage & ");"
                Else
                    Return False
                End If

                line = leftSide
                Return True
            End If
            Return False
            '{End-JSharp}


        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' For a single identifier token that resolves to a property, the method writes a setter call.
    ''' The qualifier path is kept and the last segment is prefixed with set_, so x.y.Name = v
    ''' becomes "x.y.set_Name(v);".
    ''' </summary>
    Private Function ConvertJSharpPropertyAssignment(ByRef line As String) As Boolean
        Try
            If TargetLanguage <> ModMain.TargetLanguageType.JSharp Then Return False


            If AssignmentToken.IsEqualsToken() = False Then Return False


            If LeftSideTokens.ContentsCount <> 1 Then Return False

            Dim t As Token = LeftSideTokens.Token(0)

            If t.IsIdentifierReferenceToken() = False Then Return False

            Dim r As IdentifierReferenceToken = CType(t, IdentifierReferenceToken)

            Dim d As IIdentifierDefinition = r.Definition
            If d Is Nothing Then Return False

            If d.IsProperty() Then

                Dim parts() As String = Split(r.ToTargetLanguage, ".")

                ' Joins every part except the last. With a single part the qualifier is empty and
                ' no dot is added.
                Dim qualifier As String = String.Join(".", parts, 0, UBound(parts))
                If (qualifier <> "") Then qualifier = qualifier & "."

                line = qualifier & "set_" & parts(UBound(parts)) & "(" & RightSideTokens.ToTargetLanguage & ");"
                Return True
            End If
            Return False
            '{End-JSharp}


        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function


    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Special forms are checked first, Mid before parameterized property sets, and each
        ' returns a complete statement with no event handler lines.
        If Me.IsMidAssignment() Then
            Return Me.MidAssignmentToTargetLanguage()
        End If

        If Me.IsParameterizedSetPropertyAssignment() Then
            Return Me.ParameterizedSetPropertyAssignmentToTargetLanguage()
        End If

        Dim LeftSide As String = m_LeftSideTokens.ToTargetLanguage()
        ' Outer parentheses around the right side are removed, which also lets the "1" comparisons
        ' below match "(1)".
        Dim RightSide As String = ModMain.RemoveOutsideParenthesis(m_RightSideTokens.ToTargetLanguage())

        Dim sb As New System.Text.StringBuilder

        sb.Append(LeftSide)

        ' When enabled, both "x += 1" and "x = x + 1" become "x++;". The second form needs a
        ' one-token left side that matches the first of exactly three right-side tokens, compared
        ' case-insensitively.
        If ApplicationSettings.ConvertToPlusPlus Then
            If m_AssignmentToken.IsAdditionEqualsToken AndAlso RightSide = "1" Then
                'this optimization gets rid of some nice IL
                sb.Append("++" & ";")
                ' Jumping here skips the general operator output, but event handler lines are
                ' still appended.
                GoTo AppendEventHandlers
            End If

            If m_AssignmentToken.IsEqualsToken AndAlso
                Me.m_LeftSideTokens.ContentsCount = 1 AndAlso
                Me.m_RightSideTokens.ContentsCount = 3 AndAlso
                Me.m_LeftSideTokens.Token(0).Value.ToUpper() = m_RightSideTokens.Token(0).Value.ToUpper() AndAlso
                Me.m_RightSideTokens.Token(1).IsAdditionToken AndAlso
                m_RightSideTokens.Token(2).ToTargetLanguage = "1" _
                Then

                sb.Append("++" & ";")
                GoTo AppendEventHandlers
            End If
        End If

        ' This mirrors the ++ rule for -= 1 and for x = x - 1.
        If ApplicationSettings.ConvertToMinusMinus Then
            If m_AssignmentToken.IsSubtractionEqualsToken AndAlso RightSide = "1" Then
                'this optimization gets rid of some nice IL
                sb.Append("--" & ";")
                GoTo AppendEventHandlers
            End If

            If m_AssignmentToken.IsEqualsToken AndAlso
                Me.m_LeftSideTokens.ContentsCount = 1 AndAlso
                Me.m_RightSideTokens.ContentsCount = 3 AndAlso
                Me.m_LeftSideTokens.Token(0).Value.ToUpper() = Me.m_RightSideTokens.Token(0).Value.ToUpper() AndAlso
                Me.m_RightSideTokens.Token(1).IsSubtractionToken AndAlso
                Me.m_RightSideTokens.Token(2).ToTargetLanguage = "1" _
                Then

                sb.Append("--" & ";")
                GoTo AppendEventHandlers
            End If
        End If


        ' General form: left side, the converted operator and the right side, separated by spaces
        ' and ending with ";".
        sb.Append(" ")
        sb.Append(m_AssignmentToken.ToTargetLanguage())
        sb.Append(" ")
        sb.Append(RightSide)
        sb.Append(";")

AppendEventHandlers:
        Dim line As String
        ' Each event handler line goes on its own CRLF-separated line after the statement.
        For Each line In EventHandlerLines
            sb.Append(vbCrLf)
            sb.Append(line)
        Next
        Return sb.ToString
    End Function


    ''' <summary>
    ''' Mid(s, 3) = "ab" becomes "StringType.MidStmtStr(ref s, 3, int.MaxValue, "ab");", with the
    ''' destination passed by ref.
    ''' </summary>
    Private Function MidAssignmentToTargetLanguage() As String
        Dim params As ArrayList = Me.LeftSideTokens.MidArguments()

        Dim StringType As String = "StringType.MidStmtStr(ref " & CType(params(0), TokenCollection).ToTargetLanguage & ", "

        StringType = StringType & CType(params(1), TokenCollection).ToTargetLanguage & ", "

        ' When MidArguments found no length argument, int.MaxValue is passed in its place.
        If params.Count = 3 Then
            StringType = StringType & CType(params(2), TokenCollection).ToTargetLanguage & ", "
        Else
            'No third argument was given so we use the default 
            StringType = StringType & "int.MaxValue, "
        End If

        StringType = StringType & RightSideTokens.ToTargetLanguage & ");"
        'MidStmtStr(ref string sDest, int StartPosition, int MaxInsertLength, string sInsert);
        Return StringType
    End Function

    ''' <summary>
    ''' Adds a problem note for return-value assignments made through the function or property name,
    ''' using the flags set by Parse.
    ''' </summary>
    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()
        If IsFunctionNameAssignment Then
            InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Function_Name_Assignment, "")
        End If

        If m_IsPropertyNameAssignment Then
            InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Property_Name_Assignment, "")
        End If
    End Sub
End Class
