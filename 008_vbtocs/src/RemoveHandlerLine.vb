' Converts a RemoveHandler statement into detaching the handler from its event. Match skips
' RemoveHandler lines whose parent is a custom event declaration. C# uses '-=', while other
' targets call a remove_ accessor on the event's owner. Each such line is reported as a conversion
' problem.
Option Strict On
Option Explicit On


Public NotInheritable Class RemoveHandlerLine
    Inherits EventHandlerLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If Not u.Tokens.AnyTokenIs(GetType(RemoveHandlerToken)) Then Return False

            If u.Parent.IsCustomEventLine() Then Return False

            Return True
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim eventName As String = EventNameTokens.ToTargetLanguage()
        Dim handler As String = TargetLanguageEventHandler()
        Dim returnString As String

        If TargetLanguage = TargetLanguageType.CSharp Then
            returnString = eventName & " -= " & handler & ";"
        Else
            ' The event path is split on dots: all parts but the last form the owner, and the last
            ' part gets the remove_ prefix. 'btn.Click' with handler h gives
            ' 'btn.remove_Click(h);', while plain 'Click' gives 'remove_Click(h);'.
            Dim parts() As String = Split(eventName, ".")
            returnString = String.Join(".", parts, 0, UBound(parts))
            If returnString <> "" Then
                returnString = returnString & "."
            End If
            returnString = returnString & "remove_" & parts(UBound(parts)) & "(" & handler & ");"
        End If

        Return returnString

    End Function

    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()

        InsertLineProblem(Me, ProblemTypes.Remove_Handler, "")

    End Sub
End Class
