''' <summary>
''' Handles a VB Const declaration line. The base class splits the line into modifiers and
''' definitions, and the overrides here supply Const as the defining token along with
''' constant-specific collections. Conversion writes each constant as its own statement with the
''' shared modifiers. Constants declared without a type, or with an inferred one, are reported as
''' problems.
''' </summary>
Public Class ConstantDeclarationLine
    Inherits VariableConstantDeclarationLine

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)

    End Sub

#End Region

    Protected Overrides ReadOnly Property DefiningToken() As System.Type
        Get
            Return GetType(ConstToken)
        End Get
    End Property

    Public Overrides Function IsConstantDeclarationLine() As Boolean
        Return True
    End Function

    Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, _
                                                          ByVal startIndex As Integer, _
                                                          ByVal endIndex As Integer) As _
                                                                ModifierTokenCollection
        'Can be overridden if the modifiers are found within the first token collection, for example if the object represents a method and
        'contains a return type
        Return New ModifierTokenCollection(tokens, startIndex, endIndex)
    End Function

    ''' <summary>
    ''' Returns the constant collection, so each definition becomes a ConstantDefinition.
    ''' </summary>
    Protected Overrides Function CreateDefinitionCollection(ByVal line As LogicalLine, _
                                                            ByVal startIndex As Integer, _
                                                            ByVal endIndex As Integer) As _
                                                                VariableConstantDefinitionCollection

        Return New ConstantDefinitionCollection(line, startIndex, endIndex)
    End Function

    ''' <summary>
    ''' Returns whether a portion of an UndefinedLine is in the form of a ConstantDeclarationLine
    ''' </summary>
    ''' <returns>A Boolean</returns>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 2 Then
                Return False
            End If

            ' Matches when any token on the line is Const, given at least two tokens, so a Const
            ' that follows modifiers such as Private still matches.
            If u.Tokens.AnyTokenIs(GetType(ConstToken)) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Dim d As ConstantDefinition
        Dim i As Integer
        Dim sb As New System.Text.StringBuilder
        Dim mods As String

        i = 0

        mods = Me.Modifiers.ToTargetLanguage()
        ' The trailing space separates the modifiers from each definition; with no modifiers none
        ' is added, so no line starts with a space.
        If mods <> "" Then
            mods &= " "
        End If

        ' Const A = 1, B = 2 becomes two statements, each prefixed with the same modifiers, joined
        ' by vbCrLf with none after the last.
        For Each d In Me.Definitions.Contents
            i += 1
            If i > 1 Then
                sb.Append(vbCrLf)
            End If
            sb.Append(mods)
            sb.Append(d.ToTargetLanguage())

        Next

        Return sb.ToString

    End Function

    Public Overrides Sub InsertVBCodeProblems()
        Call MyBase.InsertVBCodeProblems()

        Dim cd As ConstantDefinition

        For Each cd In Me.Definitions.Contents
            ' Adds one problem for each untyped or inferred constant, naming it in the long
            ' description.
            If cd.IsUntyped Or cd.IsInferredType Then
                InsertLineProblem(Me, ProblemTypes.Untyped_Constant, SubstituteLongDescription(ProblemTypes.Untyped_Constant, cd.Name.Value))
            End If
        Next

    End Sub

End Class
