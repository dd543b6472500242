Option Strict Off
Option Explicit On
''' <summary>
''' A ReDim statement. Each variable becomes one assignment of a new array, and Preserve adds a copy
''' of the old contents.
''' </summary>
Public NotInheritable Class ReDimLine
    Inherits NonAggregateLogicalLine
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' begin property group data
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	
    Private m_PreserveSpecified As Boolean
    Private m_Variables As ReDimVariableCollection

    Public Sub New()

        ' Empty constructor
        '###############################################################################

        MyBase.New()

    End Sub

    Public Sub New(ByVal ul As UndefinedLine)

        ' base line does most of the work
        '###############################################################################
        MyBase.New(ul)

    End Sub
    Public Property Variables() As ReDimVariableCollection

        ' the variables being dimensioned, together with their
        ' array bounds
        '###############################################################################
        Get
            Return m_Variables

        End Get
        Set(ByVal Value As ReDimVariableCollection)

            m_Variables = Value

        End Set
    End Property

    Public Property PreserveSpecified() As Boolean

        ' If true, Preserve token is included in the VB line
        '###############################################################################
        Get
            Return m_PreserveSpecified

        End Get
        Set(ByVal Value As Boolean)

            m_PreserveSpecified = Value

        End Set
    End Property
	' end property group data
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' begin property group Match
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	
	Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get

            ' is this a redim declaration?
            '###############################################################################
            If u.LogicalTokenCount = 0 Then
                Return False
            End If

            ' Only a leading ReDim counts, unlike the property matchers, which search the whole
            ' line.
            If u.FirstLogicalToken.IsReDimToken Then
                Return True
            End If
            Return False

        End Get
    End Property
    Protected Overrides Function Parse() As Boolean

        ' Assume the LogicalLine is well-formed, parse out the
        '   various components, return True if successful.
        '###############################################################################
        Dim tokenBeforeVariables As Token

        tokenBeforeVariables = Nothing

        If TokenCount > 1 Then

            ' Parse the Preserve specifier if it exists
            If SecondLogicalToken.IsPreserveToken Then
                PreserveSpecified = True
                ' Preserve output calls Microsoft.VisualBasic.CompilerServices.Utils.CopyArray, so
                ' the file is marked as needing it.
                File.NeedsCompilerServices = True
                tokenBeforeVariables = SecondLogicalToken
            Else
                PreserveSpecified = False
                tokenBeforeVariables = FirstLogicalToken
            End If

        End If

        ' Parse variables
        Variables = New ReDimVariableCollection(Me, tokenBeforeVariables.NextLogicalToken.LogicalLineIndex, LastLogicalTokenIndex)

        Return True

    End Function

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        ' one target line per variable being dimensioned
        '###############################################################################
        Dim s As String
        Dim var As ReDimVariable

        s = ""
        ' Variables are joined with newlines and no trailing newline, giving one statement per
        ' variable.
        For Each var In Variables.Contents
            If s = "" Then
                s = var.ToTargetLanguage()
            Else
                s = s & vbNewLine & var.ToTargetLanguage()
            End If
        Next

        Return s

    End Function
    Public Overrides Sub InsertVBCodeProblems()

        ' Member of LogicalLine
        '###############################################################################
        MyBase.InsertVBCodeProblems()

        ' Every ReDim is reported, with or without Preserve.
        InsertLineProblem(Me, vbtocsdll.ModProblemTypes.ProblemTypes.ReDim, "")

    End Sub

End Class
