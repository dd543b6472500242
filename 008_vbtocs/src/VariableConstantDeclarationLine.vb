' Base for declaration lines that define variables or constants, splitting a line into leading
' modifiers and a list of definitions. Parse reads modifier tokens up to the first other token. It
' skips that token when it is exactly of the DefiningToken type, then asks subclasses for the
' modifier and definition collections through the two factory methods. It then fills in missing
' types: a definition without its own type takes the type of the next typed definition, or
' otherwise becomes Object with IsInferredType set. Definitions is filled by Parse, and the
' definition queries read it.
Option Strict On
Option Explicit On

Public MustInherit Class VariableConstantDeclarationLine
    Inherits NonAggregateLogicalLine

    Private m_Modifiers As ModifierTokenCollection
    Private m_Definitions As VariableConstantDefinitionCollection

    Protected MustOverride ReadOnly Property DefiningToken() As Type

    Protected MustOverride Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
    Protected MustOverride Function CreateDefinitionCollection(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantDefinitionCollection


    Protected Sub New()
        MyBase.New()
    End Sub


    Protected Sub New(ByVal ul As UndefinedLine)

        MyBase.New(ul)

    End Sub


    Public Overrides Property Modifiers() As ModifierTokenCollection
        Get
            Return m_Modifiers
        End Get
        Set(ByVal Value As ModifierTokenCollection)
            m_Modifiers = Value
        End Set
    End Property


    Public Property Definitions() As VariableConstantDefinitionCollection
        Get
            Return m_Definitions
        End Get
        Set(ByVal Value As VariableConstantDefinitionCollection)
            m_Definitions = Value
        End Set
    End Property


    Public NotOverridable Overrides Function IsVariableConstantDeclarationLine() As Boolean

        Return True

    End Function


    ''' <summary>
    ''' True for declarations directly inside a class and outside any routine, such as fields.
    ''' </summary>
    Public Function IsClassDeclaration() As Boolean

        If ContainingClassLine Is Nothing Then Return False

        If ContainingRoutineLine IsNot Nothing Then Return False

        Return True

    End Function


    Public Function IsStatic() As Boolean

        If IsNothing(Modifiers) OrElse Not Modifiers.IsStatic Then
            Return False
        Else
            Return True
        End If

    End Function


    ''' <summary>
    ''' Finds the definition whose Name is the same object as n, then returns the Type of the first
    ''' later definition that has one, passing back that definition's ArrayDefinition through a. For
    ''' Dim a, b As Integer, the name a yields Integer. Returns Nothing when n is not found or no
    ''' later definition is typed, and a is then left unchanged.
    ''' </summary>
    Public Function NextTypeAfterName(ByVal n As VariableConstantNameToken, ByRef a As ArrayDefinitionTokenCollection) As IIdentifierDefinition

        For i As Integer = 0 To Definitions.ContentsCount - 1
            Dim vcd As VariableConstantDefinition = CType(Definitions.Contents(i), VariableConstantDefinition)
            If vcd.Name Is n Then
                For j As Integer = i + 1 To Definitions.ContentsCount - 1
                    vcd = CType(Definitions.Contents(j), VariableConstantDefinition)
                    If Not (vcd.Type Is Nothing) Then
                        a = vcd.ArrayDefinition
                        Return vcd.Type
                    End If
                Next
            End If
        Next

        ' Not found
        Return Nothing

    End Function


    Protected Overrides Function Parse() As Boolean
        Dim i As Integer

        ' Parse optional modifiers
        Modifiers = Nothing

        Dim lastToken As Token = LastLogicalToken
        If IsNothing(lastToken) Then Return False

        ' After this loop, i is the index of the first non-modifier token, and Modifiers covers
        ' the tokens before it, possibly none. If every token is a modifier, Modifiers stays
        ' Nothing and parsing fails.
        For i = FirstLogicalToken.LogicalLineIndex To lastToken.LogicalLineIndex
            Dim t As Token = Tokens.Token(i)

            If Not t.IsModifierToken Then
                Modifiers = CreateModifierCollection( _
                    Tokens, _
                    FirstLogicalToken.LogicalLineIndex, _
                    i - 1)
                Exit For
            End If

        Next

        If Modifiers Is Nothing Then Return False

        ' A structure member outside a routine that states no visibility takes the structure's
        ' visibility. If the structure states none either, it is first forced to Public.
        If Not Modifiers.IsVisibilitySpecified Then
            Dim sl As StructureLine = ContainingStructureLine()
            If Not IsNothing(sl) AndAlso IsNothing(ContainingRoutineLine) Then
                If Not sl.Modifiers.IsVisibilitySpecified() Then
                    sl.Modifiers.ForcePublic()
                End If

                Modifiers.SetVisibilityIfNotSpecified(sl.Modifiers)

            End If
        End If

        If Modifiers.IsStatic Then
            ContainingRoutineLine.HasStaticVariables = True
        End If


        If Modifiers Is Nothing Then Return False

        Dim varIndex As Integer = i
        Dim t2 As Token = Tokens.Token(varIndex)
        ' Compares exact runtime types, so a subclass of DefiningToken is not skipped and becomes
        ' part of the first definition.
        If CObj(t2.GetType) Is CObj(DefiningToken) Then
            varIndex += 1
        End If

        Definitions = CreateDefinitionCollection(Me, varIndex, lastToken.LogicalLineIndex)

        Dim vcd As VariableConstantDefinition
        For i = 0 To Definitions.ContentsCount - 1
            vcd = CType(Definitions.Contents(i), VariableConstantDefinition)
            ' In Dim a, b As Integer, c, the name a gets Integer from b, while c has no later
            ' typed definition and becomes Object with IsInferredType set to True. The array
            ' definition passed back is not used here.
            If vcd.Type Is Nothing Then
                Dim tempArr As ArrayDefinitionTokenCollection = Nothing
                vcd.Type = NextTypeAfterName(vcd.Name, tempArr)
                If vcd.Type Is Nothing Then
                    vcd.Type = New TypeNameToken(vcd.Name.LogicalLineTokenCollection, vcd.Name.LogicalLineIndex, "Object", vcd.Name.IsInAttribute)
                    vcd.IsInferredType = True
                End If
            End If
        Next
        Return Not Me.ParseError

    End Function


    ''' <summary>
    ''' Each entry is cast to VariableDefinition, so every definition on this line must be one.
    ''' </summary>
    Public Sub RenameForShared()
        For Each vd As VariableDefinition In Definitions.Contents
            vd.RenameForShared()
        Next
    End Sub


    ''' <summary>
    ''' Compares by object identity against the initializer tokens of every definition; any
    ''' exception is passed to HandleException and reported as False.
    ''' </summary>
    Public Function IsTokenInInitialization(ByVal t As Token) As Boolean
        Try
            For Each vcd As VariableConstantDefinition In Definitions.Contents
                If Not IsNothing(vcd.Value) Then
                    For Each t2 As Token In vcd.Value.Contents
                        If t Is t2 Then Return True
                    Next
                End If
            Next

            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function
End Class
