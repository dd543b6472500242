' Represents a Sub New declaration line and renders it as a constructor header in the target
' language. Match reuses the sub-line test and then requires the token after Sub to be New.
' ToTargetLanguage climbs the parent chain to the enclosing type to get the constructor name. For
' a class owner it places that class's field initializers right after the opening brace. For C# it
' also turns a leading MyBase.New or other constructor call on the next significant line into a
' base or this initializer.
Option Strict On
Option Explicit On 

Public NotInheritable Class ConstructorLine
    Inherits SubLine

    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.new(ul)
    End Sub 'New

    Public Overrides Function IsConstructorLine() As Boolean
        Return True
    End Function

    Public Shared Shadows ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If SubLine.Match(u) Then
                ' u(GetType(SubToken), 0) gives the index of the Sub token; the token right after
                ' it must be New, as in Sub New(...).
                Dim t As Token = u.Tokens.Token(u(GetType(SubToken), 0) + 1)
                If t.IsNewToken Then
                    Return True
                End If
            End If
            Return False
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        'Constructor declaration conversion
        Dim args As String = ""
        If Not IsNothing(Arguments) Then args = Arguments.ToTargetLanguage

        Dim baseCall As String
        Dim owner As LogicalLine = Parent
        ' A line with no parent has no enclosing type, so nothing is emitted.
        If IsNothing(owner) Then Return ""
        baseCall = ""

        'Determine the owner type
        Do Until IsNothing(owner) OrElse owner.IsTypeLine
            ' Walks up until a type line is found, whose converted name becomes the constructor
            ' name; if none is found the result is empty.
            owner = owner.Parent
        Loop
        If IsNothing(owner) Then Return ""
        Dim ownerName As String = CType(owner, TypeLine).Name.ToTargetLanguage
        Dim firstStatementExists As Boolean = False

        Dim delayedInitializer As String = ""
        ' Only class owners get field initializers and constructor chaining; other type owners get
        ' a bare header.
        If owner.IsClassLine Then
            'Add initializations at the beginning of the constructor
            Dim classStatement As ClassLine = CType(owner, ClassLine)
            delayedInitializer = classStatement.ClassVariableInitializationToTargetLanguage()

            'Determine if the first statement calls another constructor
            If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.CSharp Then
                If NextSigificantLine.IsRoutineCallLine Then
                    Dim rc As RoutineCallLine = CType(NextSigificantLine, RoutineCallLine)
                    If rc.IsConstructorCall Then
                        Dim callText As String = rc.ToTargetLanguage
                        Dim callName As String = rc.RoutineName.ToUpper

                        ' Keeps the text before the first semicolon, trimmed, then only the part
                        ' from the first parenthesis on, so a converted call such as X(a, b);
                        ' leaves (a, b) to append after base or this.
                        callText = Trim(Left(callText, InStr(callText, ";") - 1))
                        Dim pos As Integer = InStr(callText, "(")
                        If pos > 0 Then
                            callText = Mid(callText, pos)
                            ' An empty argument list to MyBase.New adds no initializer, since the
                            ' parameterless base constructor is called anyway; any other empty
                            ' constructor call becomes : this().
                            If callText.ToUpper = "()" Then
                                If callName = "MYBASE.NEW" Then
                                Else
                                    baseCall = " : this()"
                                End If
                            Else
                                If callName = "MYBASE.NEW" Then
                                    baseCall = " : base" & callText
                                Else
                                    baseCall = " : this" & callText
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        'Ensure marked public
        If Not Modifiers.IsVisibilitySpecified() AndAlso Not Modifiers.IsShared Then
            ' Constructors with no explicit visibility, other than shared ones, are forced public
            ' before the modifiers are rendered.
            Modifiers.ForcePublic()
        End If

        ' The header ends with the opening brace; initializers, when present, follow it directly
        ' so they run before the constructor's own statements.
        Dim s As String = Modifiers.ToTargetLanguage & " " & ownerName & _
            "(" & args & ")" & baseCall & vbCrLf & "{"
        If delayedInitializer.Length > 0 Then
            s &= vbCrLf & delayedInitializer
        End If
        Return s
    End Function

End Class
