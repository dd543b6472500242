' Logical line for a Sub declaration, translated into a void method header. Match selects Sub
' lines that are not End Sub or Exit Sub, and the name becomes a SubNameToken. ToTargetLanguage
' adjusts the modifiers first, then writes static variables, modifiers, extern keyword, void,
' name, generic arguments and arguments. ParseHandles fills HandlesClauses from a start index the
' caller gives.
Imports vbtocsdll.ModMain
Imports vbtocsdll.ModCSharp
Imports System.Text.RegularExpressions

Public Class SubLine
    Inherits RoutineLineAbstract

    Private m_HandlesClauses As HandlesClauseTokenCollection


    Sub New()
        MyBase.New()
    End Sub

    Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    ''' <summary>
    ''' The collection is created on first read and recreated if Nothing was assigned, so the getter
    ''' always returns a collection.
    ''' </summary>
    Property HandlesClauses() As HandlesClauseTokenCollection
        Get
            If IsNothing(m_HandlesClauses) Then
                m_HandlesClauses = New HandlesClauseTokenCollection
            End If
            Return Me.m_HandlesClauses
        End Get
        Set(ByVal Value As HandlesClauseTokenCollection)
            Me.m_HandlesClauses = Value
        End Set
    End Property

    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(SubToken)
        End Get
    End Property

    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Return New SubNameToken(t)
    End Function

    Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then
                Return False
            End If
            If u.Tokens.AnyTokenIs(GetType(SubToken)) Then
                ' A Sub keyword alone is not enough, because End Sub and Exit Sub lines also
                ' contain a SubToken and must not match.
                If u.Tokens.AnyTokenIs(GetType(EndToken)) OrElse _
                   u.Tokens.AnyTokenIs(GetType(ExitToken)) Then
                    Return False
                End If
                Return True
            End If
            Return False
        End Get
    End Property

    Overrides Function IsSubLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' An entry point here is a non-private routine named Main, compared case-insensitively, that
    ''' has a containing module line.
    ''' </summary>
    Private Function IsMainMethod() As Boolean
        If Name.Value.ToUpper <> "MAIN" Then
            Return False
        End If
        If IsNothing(ContainingModuleLine) Then
            Return False
        End If
        If Modifiers.IsPrivate Then
            Return False
        End If
        Return True
    End Function

    Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' These adjustments must run before Modifiers.ToTargetLanguage is read below, because they
        ' change which modifiers get written.
        ForceSharedIfInModule()
        ForceShadowsIfImplementingMethodRenamed()
        Modifiers.ForcePublicIfNoVisibilitySpecified()
        If IsExternalRoutine Then
            Modifiers.ForceShared()
        End If
        Dim args As String
        Dim modifierText As String
        Dim res As New System.Text.StringBuilder
        Dim routineName As String = NameToTargetLanguage()
        ' For J#, a Main method gets an STAThread attribute comment and is renamed to lowercase
        ' main.
        If TargetLanguage = TargetLanguageType.JSharp AndAlso IsMainMethod() Then
            res.Append("/** @attribute System.STAThread() */")
            res.Append(vbCrLf)
            routineName = "main"
        End If
        res.Append(StaticVariablesToTargetLanguage)
        modifierText = Modifiers.ToTargetLanguage
        args = ""
        If modifierText.Length > 0 Then
            res.Append(modifierText & " ")
        End If
        ' res is non-empty here when static variables or modifiers were already written, so the
        ' extern keyword gets a leading space; otherwise extern starts the header.
        If res.Length > 0 Then
            'IF the first token is not an external keyword, put the extern 
            'after the modifiers
            'This MUST match what is in FunctionLine.ToTargetLanguage
            If IsExternalRoutine Then
                res.Append(" " & TargetExternalKeyword & " ")
            End If
        Else
            If IsExternalRoutine Then
                res.Append(TargetExternalKeyword & " ")
            End If
        End If
        If Not IsNothing(Arguments) Then
            args = Arguments.ToTargetLanguage
        End If
        res.Append("void ")
        res.Append(routineName)
        If Not IsNothing(GenericArguments) Then
            res.Append(GenericArguments.ToTargetLanguage)
        End If
        res.Append("(")
        res.Append(args)
        res.Append(")")
        ' Abstract, interface and external subs have no body, so their header ends with a
        ' semicolon. All others end with an opening brace on a new line.
        If Modifiers.IsMustOverride OrElse IsInterfaceMemberLine OrElse IsExternalRoutine Then
            res.Append(";")
            Return res.ToString
        End If
        res.Append(vbCrLf & "{")
        Return res.ToString
    End Function

    ''' <summary>
    ''' False because ToTargetLanguage already writes the opening brace itself.
    ''' </summary>
    Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return False
        End Get
    End Property

    Overrides Function IsExitableLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Rebuilds HandlesClauses from every token between startIndex and the last logical token,
    ''' skipping commas, so tokens x , y give two clauses. It returns False and leaves
    ''' HandlesClauses untouched when there is no last token or startIndex is past it.
    ''' </summary>
    Function ParseHandles(ByVal startIndex As Integer) As Boolean
        Dim lastToken As Token
        lastToken = LastLogicalToken
        If IsNothing(lastToken) Then
            Return False
        End If
        If startIndex > lastToken.LogicalLineIndex Then
            Return False
        End If

        HandlesClauses = New HandlesClauseTokenCollection
        Dim i As Integer
        For i = startIndex To lastToken.LogicalLineIndex
            Dim t As Token
            t = CType(Tokens(i), Token)
            If Not t.IsCommaToken Then
                HandlesClauses.Add(New HandlesClauseToken(t))
            End If
        Next
        Return True
    End Function


End Class
