''' <summary>
''' Converts an AddHandler statement that is not inside a custom event into the target language.
''' Match selects the line, and ToTargetLanguage builds either a C# "+=" subscription or a call to
''' the event's add_ accessor. InsertVBCodeProblems records an Add_Handler problem after the base
''' class's own problems.
''' </summary>
Public NotInheritable Class AddHandlerLine
    Inherits EventHandlerLine

    Public Sub New()

    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Shared Shadows ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' A line matches only when it holds an AddHandler token and its parent is not a custom
            ' event line.
            If u.Tokens.AnyTokenIs(GetType(AddHandlerToken)) AndAlso Not u.Parent.IsCustomEventLine Then Return True
            Return False
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim cname As String = EventNameTokens.ToTargetLanguage
        Dim handler As String = TargetLanguageEventHandler()
        Dim s As String
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.CSharp Then
            s = cname & " += " & handler & ";"
        Else
            ' For other targets, the converted event name is split on dots so that only its last
            ' part gets the add_ prefix; for example "this.obj.Clicked" becomes
            ' "this.obj.add_Clicked(handler);".
            Dim nameParts() As String = Split(cname, ".")
            ' the first part, if any should have a trailing dot
            s = String.Join(".", nameParts, 0, UBound(nameParts))
            ' A one-part name gives a join of zero parts, so s is empty and no dot is added,
            ' giving "add_Clicked(handler);".
            If s <> "" Then
                s = s & "."
            End If
            s = s & "add_" & nameParts(UBound(nameParts)) & "(" & handler & ");"
        End If
        Return s
    End Function
    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()
        ModDatabase.InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Add_Handler, "")
    End Sub
End Class
