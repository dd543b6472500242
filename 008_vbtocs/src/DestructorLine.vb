' Recognises a Finalize override and translates it. Match decides whether a Sub line is a
' destructor, and ToTargetLanguage turns that line into a tilde-prefixed method header named after
' the containing class.
Imports System.Text

Public NotInheritable Class DestructorLine
    Inherits SubLine

    Public Sub New()

    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsDestructorLine() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' True only when the base Sub match holds, the token right after Sub reads Finalize in any
    ''' letter case, and both a Protected and an Overrides token appear somewhere on the line.
    ''' </summary>
    Public Shared Shadows ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If SubLine.Match(u) Then
                Dim t As Token
                t = u.Tokens.Token(u(GetType(SubToken), 0) + 1)
                If t.Value.ToUpper = "FINALIZE" Then
                    If u.Tokens.AnyTokenIs(GetType(ProtectedToken)) Then
                        If u.Tokens.AnyTokenIs(GetType(OverridesToken)) Then
                            Return True
                        End If
                    End If
                End If
            End If
            Return False
        End Get
    End Property
    ''' <summary>
    ''' The output is the static-variable text, then ~Name(args), a line break and an opening brace.
    ''' For class Foo with no arguments the header is ~Foo() followed by {. Without a containing
    ''' class line the result is empty, and the static-variable text is dropped with it.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String
        Dim argList As String
        Dim c As ClassLine
        Dim sb As System.Text.StringBuilder

        sb = New System.Text.StringBuilder()

        sb.Append(Me.StaticVariablesToTargetLanguage())

        ' get parameters for method
        argList = ""
        If Not IsNothing(Arguments) Then
            argList = Arguments.ToTargetLanguage("")
        End If

        c = ContainingClassLine
        If Not IsNothing(c) Then
            s = "~" & CType(c.Name, IdentifierToken).ToTargetLanguage() & "(" & argList
            s &= ")" & vbCrLf & "{"
            sb.Append(s)
            Return sb.ToString()
        End If

        Return ""
    End Function

End Class
