''' <summary>
''' Converts a VB Sub New line into a C# constructor header. Match accepts a Sub line whose token
''' after Sub is New. ToTargetLanguage walks up Parent to the nearest type line for the
''' constructor's name, makes the constructor public when neither a visibility nor Shared is given,
''' and places the class's variable initialisation after the opening brace. For C# output, a
''' MyBase.New or constructor call on the next significant line becomes a base(...) or this(...)
''' chain, and an empty MyBase.New() adds no chain. With no containing type, the result is empty.
''' </summary>
Public NotInheritable Class ConstructorLine
    Inherits SubLine

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsConstructorLine() As Boolean
        Return True
    End Function

    Public Shared Shadows ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If SubLine.Match(u) Then
                Dim nextToken As Token = u.Tokens.Token(u.Item(GetType(SubToken), 0) + 1)
                If nextToken.IsNewToken Then
                    Return True
                End If
            End If
            Return False
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim args As String = ""
        If Not IsNothing(Arguments) Then
            args = Arguments.ToTargetLanguage
        End If

        Dim chain As String
        Dim typeName As String
        Dim container As LogicalLine = Parent

        If IsNothing(container) Then
            Return ""
        End If

        chain = ""
        While Not IsNothing(container) AndAlso Not container.IsTypeLine
            container = container.Parent
        End While
        If IsNothing(container) Then
            Return ""
        End If

        typeName = DirectCast(container, TypeLine).Name.ToTargetLanguage

        Dim result As String
        Dim initialization As String = ""
        Dim cls As ClassLine
        Dim callLine As RoutineCallLine
        Dim callText As String
        Dim routineName As String
        Dim parenIndex As Integer

        If container.IsClassLine Then
            cls = DirectCast(container, ClassLine)
            initialization = cls.ClassVariableInitializationToTargetLanguage
            If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.CSharp AndAlso _
                    NextSigificantLine.IsRoutineCallLine Then
                callLine = DirectCast(NextSigificantLine, RoutineCallLine)
                If callLine.IsConstructorCall Then
                    callText = callLine.ToTargetLanguage
                    routineName = callLine.RoutineName.ToUpper
                    callText = Trim(Left(callText, InStr(callText, ";") - 1))
                    parenIndex = InStr(callText, "(")
                    If parenIndex > 0 Then
                        callText = Mid(callText, parenIndex)
                        If callText.ToUpper = "()" Then
                            If routineName <> "MYBASE.NEW" Then
                                chain = " : this()"
                            End If
                        ElseIf routineName = "MYBASE.NEW" Then
                            chain = " : base" & callText
                        Else
                            chain = " : this" & callText
                        End If
                    End If
                End If
            End If
        End If

        If Not Modifiers.IsVisibilitySpecified AndAlso Not Modifiers.IsShared Then
            Modifiers.ForcePublic()
        End If

        result = Modifiers.ToTargetLanguage & " " & typeName & "(" & args & ")" & chain & vbCrLf & "{"
        If initialization.Length > 0 Then
            result = result & vbCrLf & initialization
        End If
        Return result
    End Function
End Class
