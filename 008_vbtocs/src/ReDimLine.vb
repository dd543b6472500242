' Parses a ReDim statement, with or without Preserve, into one ReDimVariable per array and renders
' each as its own assignment statement. Parse records whether Preserve was given, and each
' ReDimVariable reads that flag back through its line. It also marks the file as needing compiler
' services for the array copy. Each ReDim line is reported as a conversion problem.
Option Strict On
Option Explicit On


Public NotInheritable Class ReDimLine
    Inherits NonAggregateLogicalLine

    Private m_PreserveSpecified As Boolean
    Private m_Variables As ReDimVariableCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Property Variables() As ReDimVariableCollection
        Get
            Return m_Variables
        End Get
        Set(ByVal Value As ReDimVariableCollection)
            m_Variables = Value
        End Set
    End Property

    Public Property PreserveSpecified() As Boolean
        Get
            Return m_PreserveSpecified
        End Get
        Set(ByVal Value As Boolean)
            m_PreserveSpecified = Value
        End Set
    End Property

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then Return False

            If u.FirstLogicalToken.IsReDimToken() Then Return True

            Return False
        End Get
    End Property


    Protected Overloads Overrides Function Parse() As Boolean
        Dim varListStart As Token = Nothing
        If TokenCount > 1 Then
            ' With Preserve, the variable list starts after the second token, otherwise after the
            ' first. In 'ReDim Preserve a(5)', both cases start at 'a'.
            If SecondLogicalToken.IsPreserveToken() Then
                PreserveSpecified = True
                File.NeedsCompilerServices = True
                varListStart = SecondLogicalToken
            Else
                PreserveSpecified = False
                varListStart = FirstLogicalToken
            End If
        End If
        ' The collection runs from the first variable name to the last logical token on the line.
        Variables = New ReDimVariableCollection(Me, varListStart.NextLogicalToken.LogicalLineIndex, LastLogicalTokenIndex())

        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim returnString As String = ""
        Dim var As ReDimVariable

        ' Each variable becomes its own statement, joined by line breaks, so 'ReDim a(3), b(4)'
        ' yields two lines.
        For Each var In Variables.Contents
            If returnString = "" Then
                returnString = var.ToTargetLanguage
            Else
                returnString = returnString & vbCrLf & var.ToTargetLanguage
            End If

        Next var


        Return returnString
    End Function

    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()

        InsertLineProblem(Me, ProblemTypes.[ReDim], "")

    End Sub
End Class
