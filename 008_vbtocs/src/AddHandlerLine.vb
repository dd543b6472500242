' Turns an AddHandler statement into target-language code. Match accepts lines that contain an
' AddHandlerToken and whose parent is not a custom event line. ToTargetLanguage builds the
' subscription from the event name and handler that EventHandlerLine supplies, and
' InsertVBCodeProblems flags the line.
Option Explicit On
Option Strict On
Imports Microsoft.VisualBasic
Public NotInheritable Class AddHandlerLine
    Inherits EventHandlerLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Overloads Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.Tokens.AnyTokenIs(GetType(AddHandlerToken)) AndAlso Not u.Parent.IsCustomEventLine Then Return True
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim nameOfEvent As String = EventNameTokens.ToTargetLanguage("")
        Dim nameOfEventHandler As String = TargetLanguageEventHandler()
        Dim returnval As String
        If TargetLanguage = ModMain.TargetLanguageType.CSharp Then
            returnval = nameOfEvent + " += " + nameOfEventHandler + ";"
        Else
            ' For languages other than C#, the last dotted segment becomes an add_ accessor call:
            ' "a.b.Click" gives "a.b.add_Click(h);". A bare "Click" gives "add_Click(h);" because
            ' joining zero elements yields an empty prefix and no dot is added.
            Dim ar() As String = Split(nameOfEvent, ".")
            returnval = String.Join(".", ar, 0, UBound(ar))
            If returnval <> "" Then returnval = returnval & "."
            returnval = returnval & "add_" & ar(UBound(ar)) + "(" + nameOfEventHandler & ");"
        End If
        Return returnval
    End Function
    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()
        InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Add_Handler, "")
    End Sub
End Class
