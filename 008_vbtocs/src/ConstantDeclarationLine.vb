' Recognises and converts a VB Const declaration line. Match accepts any line of two or more
' tokens that holds a Const token. The factory overrides supply a ModifierTokenCollection and a
' ConstantDefinitionCollection, so the definitions are built as constants. ToTargetLanguage writes
' each constant as its own statement with the shared modifiers, and InsertVBCodeProblems logs each
' constant that has no explicit type.
Option Strict On
Option Explicit On 

Public Class ConstantDeclarationLine
    Inherits VariableConstantDeclarationLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)

    End Sub

    ''' <summary>
    ''' Const is the keyword token that defines this kind of declaration line.
    ''' </summary>
    Protected Overrides ReadOnly Property _
                    DefiningToken() As System.Type
        Get
            Return GetType(ConstToken)
        End Get
    End Property

    Public Overrides Function IsConstantDeclarationLine() As Boolean
        Return True
    End Function

    Protected Overrides Function CreateModifierCollection( _
                    ByVal tokens As TokenCollection, _
                    ByVal startIndex As Integer, _
                    ByVal endIndex As Integer) _
                    As ModifierTokenCollection

        Return New ModifierTokenCollection(tokens, startIndex, endIndex)

    End Function

    Protected Overrides Function CreateDefinitionCollection( _
                    ByVal line As LogicalLine, _
                    ByVal startIndex As Integer, _
                    ByVal endIndex As Integer) _
                    As VariableConstantDefinitionCollection

        Return New ConstantDefinitionCollection(line, startIndex, endIndex)
    End Function

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean

        Get
            If u.LogicalTokenCount < 2 Then
                Return False
            End If

            ' Const is searched for anywhere in the line, so modifiers such as Private before it
            ' do not prevent a match.
            If u.Tokens.AnyTokenIs(GetType(ConstToken)) Then
                Return True
            End If
            Return False
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String


        Dim cons As ConstantDefinition

        Dim telvetia As New Text.StringBuilder
        Dim loopIndex As Integer
        Dim mods As String
        loopIndex = 0


        mods = Modifiers.ToTargetLanguage
        ' A space is added only when modifiers exist, so a constant without modifiers does not
        ' start with a space.
        If mods <> "" Then
            mods &= " "
        End If
        For Each cons In Definitions.Contents
            loopIndex += 1
            ' Constants declared together, as in Const A = 1, B = 2, become separate statements
            ' divided by line breaks, and each statement repeats the modifiers.
            If loopIndex > 1 Then
                telvetia.Append(vbCrLf)
            End If
            telvetia.Append(mods)
            telvetia.Append(cons.ToTargetLanguage)
        Next cons
        Return telvetia.ToString

    End Function

    Public Overrides Sub InsertVBCodeProblems()

        MyBase.InsertVBCodeProblems()

        Dim d As ConstantDefinition
        For Each d In Definitions.Contents
            ' Both untyped constants and constants with an inferred type are reported, and the
            ' long description is filled in with the constant's name.
            If d.IsUntyped Or d.IsInferredType Then
                ModDatabase.InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Untyped_Constant, _
                    ModDatabase.SubstituteLongDescription _
                        (ModProblemTypes.ProblemTypes.Untyped_Constant, d.Name.Value))
            End If
        Next
    End Sub
End Class
