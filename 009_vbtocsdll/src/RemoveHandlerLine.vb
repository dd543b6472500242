' Converts a VB RemoveHandler statement into handler removal: C# uses "-=", and the other target
' calls remove_ on the event's owner. Match accepts lines that contain RemoveHandler unless the
' parent is a custom event line. EventNameTokens and TargetLanguageEventHandler, inherited from
' EventHandlerLine, supply the event and handler text. Every such line also gets a Remove_Handler
' problem.
Option Strict Off
Option Explicit On
Public NotInheritable Class RemoveHandlerLine
	Inherits EventHandlerLine
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' begin property group data
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub


    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' begin property group Match
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''


    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get

            ' is this a remove handler line?
            ' must precede PropertyDeclarationLine
            '###############################################################################
            If u.Tokens.AnyTokenIs(GetType(RemoveHandlerToken)) AndAlso (Not (u.Parent.IsCustomEventLine)) Then
                Return True
            End If
            Return False
        End Get
    End Property
    ' end property group Match
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' begin property group virtual methods
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' detach the handler from the event in the target language
        '###############################################################################
        Dim eventDeclaration As String
        Dim targetEventHandler As String
        eventDeclaration = EventNameTokens.ToTargetLanguage()

        targetEventHandler = TargetLanguageEventHandler()
        If TargetLanguage = TargetLanguageType.CSharp Then
            ToTargetLanguage = eventDeclaration & " -= " & targetEventHandler & ";"
        Else
            Dim eventSplit() As String
            ' The last dotted part is the event name, and the rest is the owner path. "obj.Click"
            ' becomes "obj.remove_Click(h);". A bare "Click" joins zero parts into an empty
            ' string, so no dot is added and the result is "remove_Click(h);".
            eventSplit = Split(eventDeclaration, ".")
            ToTargetLanguage = String.Join(".", eventSplit, 0, UBound(eventSplit))
            If ToTargetLanguage <> "" Then ToTargetLanguage = ToTargetLanguage & "."
            ToTargetLanguage = ToTargetLanguage & "remove_" & eventSplit(UBound(eventSplit)) & "(" & targetEventHandler & ");"
        End If

    End Function
    ' end property group virtual methods
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Public Overrides Sub InsertVBCodeProblems()

        ' Member of LogicalLine
        '###############################################################################

        MyBase.InsertVBCodeProblems()

        InsertLineProblem(Me, vbtocsdll.ModProblemTypes.ProblemTypes.Remove_Handler, "")

    End Sub

End Class
