' Represents a declaration line that starts with Dim or a modifier and holds one or more variable
' definitions. The modifier and definition collections come from the factory overrides that the
' base class uses. On conversion the modifier text is rendered once and written in front of each
' definition, and each definition goes on its own output line. Every untyped or inferred variable
' is reported as a code problem.
Imports System.Text

Public Class VariableDeclarationLine
    Inherits VariableConstantDeclarationLine




#Region " Constructors "

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub


#End Region

#Region " Abstract Overrides "

    Protected Overrides ReadOnly Property DefiningToken() As Type
        Get
            Return GetType(DimToken)
        End Get
    End Property

    Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
        Return New ModifierTokenCollection(tokens, startIndex, endIndex)
    End Function

    Protected Overrides Function CreateDefinitionCollection(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantDefinitionCollection
        Return New VariableDefinitionCollection(line, startIndex, endIndex)
    End Function


#End Region

#Region " IsXXXXXXXX Functions "

    Public NotOverridable Overrides Function IsVariableDeclarationLine() As Boolean
        Return True
    End Function

#End Region

#Region " Shared XXXXXXX Properties "

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' True for any line whose first logical token is a modifier, whether or not Dim
            ' follows it.
            If u.FirstLogicalToken.IsModifierToken Then Return True
            Return False
        End Get
    End Property

#End Region

#Region " ToTargetLanguage "

    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            If IsStatic() Then
                'DO not output static lines
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim sb As New StringBuilder
        Dim nbrVars As Integer

        nbrVars = 0
        ' If a dim line is defined before a statement, it means it is declared static
        If ContainingRoutineLine Is Nothing AndAlso Not IsNothing(ContainingModuleLine) AndAlso IsNothing(ContainingClassLine) AndAlso IsNothing(ContainingStructureLine) Then
            ' In VB, members declared in a Module are implicitly Shared, so Shared is forced here,
            ' before the modifier text is rendered on the next step.
            Modifiers.ForceShared()
        End If

        Dim modifierText As String = Modifiers.ToTargetLanguage()
        ' The separating space is added only when there is modifier text, so a line without
        ' modifiers has no leading space.
        If modifierText <> "" Then modifierText &= " "
        Dim defn As VariableDefinition
        For Each defn In Definitions.Contents
            nbrVars += 1
            ' A line break goes before every definition except the first. For example, two
            ' definitions give "mods def1", a break, then "mods def2".
            If nbrVars > 1 Then sb.Append(vbCrLf)
            sb.Append(modifierText)
            sb.Append(defn.ToTargetLanguage())
        Next
        Return sb.ToString
    End Function

#End Region

#Region " InsertVBCodeProblems "

    ''' <summary>
    ''' The base class problems are inserted first. Then one Untyped_Variable problem, naming the
    ''' variable, is added for each definition that is untyped or has an inferred type.
    ''' </summary>
    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()
        Dim defn As VariableDefinition

        For Each defn In Definitions.Contents
            If defn.IsUntyped() Or defn.IsInferredType Then
                ModDatabase.InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Untyped_Variable, _
                                                       ModDatabase.SubstituteLongDescription(ModProblemTypes.ProblemTypes.Untyped_Variable, defn.Name.Value))
            End If

        Next
    End Sub

#End Region

End Class
