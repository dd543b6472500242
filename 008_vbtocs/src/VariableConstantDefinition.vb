' Holds one variable, constant or parameter definition: its name token, type, initializer, array
' suffix, attributes, constructor arguments and generic type values. The line-based constructor
' parses a token range of a logical line in a fixed order. It reads attributes, skips modifiers,
' takes the name and any array suffix, and finds the type from a type character, an As clause or
' the initializer. It then reads the initializer itself and finally registers the name with the
' project. The ParameterInfo constructor builds the same data from reflection, with no line or
' token range, and subclasses supply the name token, the initializer collections and
' ValueRequired.
Option Strict On
Option Explicit On

Imports System

Public MustInherit Class VariableConstantDefinition
    Inherits VBConverterObject

    Private m_Name As VariableConstantNameToken
    Private m_Type As IIdentifierDefinition
    ''' <summary>
    ''' Tokens after the top-level equals sign, or Nothing when there is no initializer.
    ''' </summary>
    Private m_Value As VariableConstantInitializerTokenCollection
    ''' <summary>
    ''' Parenthesized suffix after the name or type, such as (3) or ()(), or Nothing when there is
    ''' none.
    ''' </summary>
    Private m_ArrayDefinition As ArrayDefinitionTokenCollection
    Private m_Line As LogicalLine
    ''' <summary>
    ''' Range of line tokens covered by this definition, inclusive at both ends because the scans
    ''' run up to and including the end index.
    ''' </summary>
    Private m_StartIndex As Integer
    Private m_EndIndex As Integer
    ''' <summary>
    ''' True for As New Type, where parentheses after the type hold constructor arguments instead of
    ''' array bounds.
    ''' </summary>
    Private m_HasNewBeforeType As Boolean
    Private m_Arguments As ArgumentCollection
    Private m_Attributes As AttributeTokenCollection
    ''' <summary>
    ''' Set when the type was not written out but was guessed from an initializer or defaulted to
    ''' Object.
    ''' </summary>
    Private m_IsInferredType As Boolean
    ''' <summary>
    ''' The (Of ...) tokens after the type name, parentheses included.
    ''' </summary>
    Private m_GenericTypeValues As TokenCollection

    Protected MustOverride Function CreateNameToken(ByVal t As Token) As VariableConstantNameToken


    Protected MustOverride Function CreateValue(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantInitializerTokenCollection
    Protected MustOverride Function CreateValue() As VariableConstantInitializerTokenCollection


    Protected MustOverride ReadOnly Property GetNameIndex() As Integer

    Protected Sub New()

    End Sub


    Protected Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        Me.New()

        m_Name = Nothing
        m_Type = Nothing
        m_Value = Nothing
        m_ArrayDefinition = Nothing
        m_Attributes = Nothing

        m_Line = line
        m_StartIndex = startIndex
        m_EndIndex = endIndex

        ' Parse optional attribute declaration
        Dim t As Token = CType(line.Tokens(startIndex), Token)
        ' An attribute block at the start is gathered up to and including its end token, and
        ' parsing resumes after it.
        If t.IsAttributeStartToken() Then
            m_Attributes = New AttributeTokenCollection()
            While Not t.IsAttributeEndToken
                m_Attributes.Add(t)
                t = t.NextLogicalToken
                If IsNothing(t) Then Exit While
            End While
            m_Attributes.Add(t)

            t = t.NextLogicalToken
        End If


        ' Parse optional modifers
        Dim afterModifiersLogicalLineIndex As Integer = 0
        ' Skips parameter and property modifiers; the first other token is taken as the name.
        While Not (t Is Nothing)
            If Not t.IsReadOnlyToken() AndAlso _
                    Not t.IsWriteOnlyToken() AndAlso _
                    Not t.IsWithEventsToken() AndAlso _
                    Not t.IsOptionalToken() AndAlso _
                    Not t.IsByRefOrByValToken AndAlso _
                    Not t.IsParamArrayToken Then
                afterModifiersLogicalLineIndex = t.LogicalLineIndex
                Exit While
            End If
            t = t.NextLogicalToken
        End While
        t = CType(line.Tokens.Contents(afterModifiersLogicalLineIndex), Token)

        ' The name is a definition, not a reference, so it is taken out of the identifier
        ' references before being wrapped in the subclass name token, whose Definition then points
        ' back here.
        t.RemoveFromIdentifierReferenceTokens()
        m_Name = CreateNameToken(t)

        m_Name.Definition = Me

        IsInferredType = False

        ' Parse optional ArrayDefinition
        If afterModifiersLogicalLineIndex + 1 < endIndex Then
            ' A left paren right after the name starts an array suffix. Consecutive paren groups
            ' are chained, so a(3)(4) is kept as one ArrayDefinition running from the first ( to
            ' the last ).
            Dim ndx As Integer = afterModifiersLogicalLineIndex + 1
            If CType(line.Tokens.Token(ndx), Token).IsLeftParenToken Then

                Dim x As Integer
                Do
                    x = IndexOfClosingParen(ndx)
                    If x < endIndex AndAlso _
                            CType(line.Tokens.Token(x + 1), Token).IsLeftParenToken() Then
                        ndx = x + 1
                    Else
                        Exit Do
                    End If
                Loop

                m_ArrayDefinition = New ArrayDefinitionTokenCollection(line.Tokens, _
                    afterModifiersLogicalLineIndex + 1, x)
            End If
        End If

        ' Type Character
        If ModMain.IsTypeCharacter(Right(CType(Name, IdentifierToken).Value, 1)) Then
            ' A trailing type character on the name decides the type through GetTypeFromCharacter,
            ' and the As clause is not examined.
            Dim x As String = ModMain.GetTypeFromCharacter(Right(CType(Name, IdentifierToken).Value, 1))
            Dim y As New TypeNameToken(Name.LogicalLineTokenCollection, Name.LogicalLineIndex, x, Name.IsInAttribute)
            Me.Type = y

        Else
            ' As clause
            Dim i As Integer = line(GetType(AsToken), startIndex)
            If i = -1 OrElse i > endIndex Then
                ' Without As, the type is inferred from an initializer right after the name. = New
                ' T gives T and clears IsInferredType. = followed by a literal gives the matching
                ' type and leaves IsInferredType True, so x = 1.5 becomes Double when its token is
                ' a floating point token.
                If afterModifiersLogicalLineIndex + 2 <= endIndex Then
                    ' Try to infer type
                    If CType(line.Tokens.Contents(afterModifiersLogicalLineIndex + 1), Token).IsEqualsToken() Then
                        IsInferredType = True
                        If CType(line.Tokens.Contents(afterModifiersLogicalLineIndex + 2), Token).IsNewToken() Then
                            If afterModifiersLogicalLineIndex + 3 <= endIndex Then
                                Me.Type = New TypeNameToken(CType(line.Tokens.Contents(afterModifiersLogicalLineIndex + 3), Token))
                                IsInferredType = False
                            End If
                        ElseIf afterModifiersLogicalLineIndex + 2 <= endIndex Then
                            Dim t2 As Token = line.Tokens.Token(afterModifiersLogicalLineIndex + 2)
                            If t2.IsStringToken() Then
                                Me.Type = New TypeNameToken(Name.LogicalLineTokenCollection, Name.LogicalLineIndex, "String", Name.IsInAttribute)
                            End If
                            If t2.IsIntegerTypeToken() Then
                                Me.Type = New TypeNameToken(Name.LogicalLineTokenCollection, Name.LogicalLineIndex, "Integer", Name.IsInAttribute)
                            End If
                            If t2.IsDecimalToken() Then
                                Me.Type = New TypeNameToken(Name.LogicalLineTokenCollection, Name.LogicalLineIndex, "Decimal", Name.IsInAttribute)
                            End If
                            If t2.IsFloatingPointToken() Then
                                Me.Type = New TypeNameToken(Name.LogicalLineTokenCollection, Name.LogicalLineIndex, "Double", Name.IsInAttribute)
                            End If
                            If t2.IsDateToken Then
                                Me.Type = New TypeNameToken(Name.LogicalLineTokenCollection, Name.LogicalLineIndex, "DateTime", Name.IsInAttribute)
                            End If
                            If t2.IsBooleanValueToken Then
                                Me.Type = New TypeNameToken(Name.LogicalLineTokenCollection, Name.LogicalLineIndex, "Boolean", Name.IsInAttribute)
                            End If
                            If t2.IsCharacterToken Then
                                Me.Type = New TypeNameToken(Name.LogicalLineTokenCollection, Name.LogicalLineIndex, "Char", Name.IsInAttribute)
                            End If
                            ' Chr gives Char. Resolving the identifier then replaces that with its
                            ' definition's system type when resolution succeeds, and any failure
                            ' there leaves the earlier type in place.
                            If t2.IsIdentifierReferenceToken Then
                                Dim t2i As IdentifierReferenceToken = CType(t2, IdentifierReferenceToken)
                                If t2i.Value.ToUpper = "CHR" Then
                                    Me.Type = New TypeNameToken(Name.LogicalLineTokenCollection, Name.LogicalLineIndex, "Char", Name.IsInAttribute)
                                End If
                                Try
                                    t2i.ResolveIdentifier(True)
                                    Me.Type = New ExternalType(t2i.Definition.Type.SystemType)
                                Catch

                                End Try
                            End If
                        End If
                    End If
                End If
            Else
                ' As as the last token leaves no type, so the line is marked as a parse error and
                ' nothing further is read, including the initializer and the project registration.
                If i = endIndex Then
                    line.ParseError = True
                    Exit Sub
                End If

                ' Get the type
                Dim typeIndex As Integer
                ' As New T places the type one token further on and marks HasNewBeforeType.
                If CType(line.Tokens.Contents(i + 1), Token).IsNewToken() Then
                    typeIndex = i + 2
                    HasNewBeforeType = True
                Else
                    HasNewBeforeType = False
                    typeIndex = i + 1
                End If
                Me.Type =
                    New TypeNameToken(CType(line.Tokens.Contents(typeIndex), Token))

                If typeIndex + 1 < endIndex Then
                    Dim t2 As Token = line.Token(typeIndex + 1)

                    ' A (Of ...) list after the type is stored as GenericTypeValues, from its ( to
                    ' its matching ), and t2 moves to the token after it so that a following paren
                    ' group can still be read.
                    If t2 IsNot Nothing AndAlso t2.IsLeftParenToken Then
                        Dim t3 As Token = t2.NextLogicalToken
                        If t3 IsNot Nothing AndAlso t3.IsOfToken Then
                            Dim rp As RightParenToken = CType(t2, LeftParenToken).MatchingRightParenToken()
                            If rp IsNot Nothing Then
                                m_GenericTypeValues = New TokenCollection(line.Tokens, t2.LogicalLineIndex, rp.LogicalLineIndex)

                                t2 = rp.NextLogicalToken()
                            End If
                        End If
                    End If


                    ' Remaining paren groups are chained as for the name suffix. With New they are
                    ' constructor arguments, taken from inside the last group only; otherwise they
                    ' are array bounds, running from the token after the type name through the
                    ' last ).
                    If t2 IsNot Nothing AndAlso t2.IsLeftParenToken Then

                        ' Find a matching right paren
                        Dim ndx As Integer = t2.LogicalLineIndex
                        Dim x As Integer
                        Do
                            x = IndexOfClosingParen(ndx)
                            If x < endIndex AndAlso _
                                    CType(line.Tokens.Token(x + 1), Token).IsLeftParenToken() Then
                                ndx = x + 1
                            Else
                                Exit Do
                            End If
                        Loop

                        If HasNewBeforeType Then
                            Arguments = New ArgumentCollection(line.Tokens, _
                                ndx + 1, x - 1)
                        Else
                            m_ArrayDefinition = New ArrayDefinitionTokenCollection(line.Tokens, _
                                typeIndex + 1, x)
                        End If

                    End If
                End If

            End If

        End If
        ' Parse optional initializer

        ' First, find equals
        Dim parenLevel As Integer = 0
        ' The initializer starts after the first equals sign at paren depth 0, so an equals inside
        ' parentheses is not taken: for x As Integer = f(a = b), Value is f(a = b).
        Dim foundEquals As Boolean = False
        For j As Integer = startIndex To endIndex
            Dim t2 As Token = line.Tokens.Token(j)
            If t2.IsLeftParenToken Then
                parenLevel += 1
            ElseIf t2.IsRightParenToken Then
                parenLevel -= 1
            ElseIf t2.IsEqualsToken AndAlso parenLevel = 0 Then
                Me.Value = CreateValue(line.Tokens, j + 1, endIndex)
                foundEquals = True
                Exit For

            End If
        Next
        If ValueRequired AndAlso Not foundEquals Then
            line.ParseError = True

        End If

        ' Every definition that gets past the As check is added to the project's identifiers.
        Line.Project.Identifiers.Add(CType(Name, IdentifierToken))
        ' Comma - multiple variable definitions
        ' Not done here.

    End Sub


    ''' <summary>
    ''' Builds a definition from a reflected parameter: the name, a type through
    ''' ExternalType.InstanceFor, any default value as a single token, and array brackets. The line
    ''' fields are cleared because no source tokens exist.
    ''' </summary>
    Protected Sub New(ByVal pi As System.Reflection.ParameterInfo)

        Me.New()

        Name = New VariableNameToken(pi.Name)

        Me.Type = ExternalType.InstanceFor(pi.ParameterType)

        If Not IsNothing(pi.DefaultValue) AndAlso Not IsDBNull(pi.DefaultValue) Then
            Me.Value = CreateValue()

            ' A numeric default that is whole and fits in Integer becomes an IntegerToken, so 3.0
            ' gives 3, while 2.5 or 1E10 becomes a FloatingPointToken.
            If IsNumeric(pi.DefaultValue) Then
                If CType(pi.DefaultValue, Double) >= Integer.MinValue AndAlso _
                        CType(pi.DefaultValue, Double) <= Integer.MaxValue AndAlso _
                        CType(pi.DefaultValue, Integer) = CType(pi.DefaultValue, Double) Then
                    Me.Value.Add(New IntegerToken(CType(pi.DefaultValue, Integer)))
                Else
                    Me.Value.Add(New FloatingPointToken(CType(pi.DefaultValue, Double)))
                End If
            ElseIf IsDBNull(pi.DefaultValue) Then
                Me.Value.Add(New NothingToken())
            ElseIf pi.DefaultValue.GetType.FullName = "System.Reflection.Missing" Then
                ' Missing, the reflection marker for an optional parameter without a default, is
                ' rendered as Nothing.
                Me.Value.Add(New NothingToken())
            Else
                ' Any other default is converted to String and emitted as a string token.
                Me.Value.Add(New StringToken(CType(pi.DefaultValue, String)))
            End If
        End If

        ' One () pair is added per array rank, so a rank 2 array gets ()().
        If pi.ParameterType.IsArray Then
            m_ArrayDefinition = New ArrayDefinitionTokenCollection
            For i As Integer = 0 To pi.ParameterType.GetArrayRank - 1
                m_ArrayDefinition.Add(New LeftParenToken)
                m_ArrayDefinition.Add(New RightParenToken)
            Next
        End If

        m_Line = Nothing
        m_StartIndex = 0
        m_EndIndex = 0
        m_HasNewBeforeType = False
        m_Arguments = Nothing

    End Sub


    Protected Property GenericTypeValues() As TokenCollection
        Get
            Return m_GenericTypeValues
        End Get
        Set(ByVal value As TokenCollection)
            m_GenericTypeValues = value
        End Set
    End Property


    Public Property IsInferredType() As Boolean
        Get
            Return m_IsInferredType
        End Get
        Set(ByVal value As Boolean)
            m_IsInferredType = value
        End Set
    End Property


    Public Property Attributes() As AttributeTokenCollection
        Get
            Return m_Attributes

        End Get
        Set(ByVal Value As AttributeTokenCollection)
            m_Attributes = Value
        End Set
    End Property


    Public Property Arguments() As ArgumentCollection
        Get
            ' Created on first read, so the getter never returns Nothing.
            If IsNothing(m_Arguments) Then
                m_Arguments = New ArgumentCollection
            End If
            Return m_Arguments
        End Get
        Set(ByVal Value As ArgumentCollection)
            m_Arguments = Value
        End Set
    End Property


    Public Property HasNewBeforeType() As Boolean
        Get
            Return m_HasNewBeforeType
        End Get
        Set(ByVal Value As Boolean)
            m_HasNewBeforeType = Value
        End Set
    End Property


    ''' <summary>
    ''' When an override returns True, the line constructor marks a definition without a top-level =
    ''' as a parse error on its line.
    ''' </summary>
    Protected Overridable ReadOnly Property ValueRequired() As Boolean
        Get
            Return False
        End Get
    End Property


    ''' <summary>
    ''' Walks from startPos, which is expected to be a left paren, counting the nesting depth, and
    ''' returns the index of the ) that brings the depth back to 0. For ( 1 , ( 2 ) ) starting at
    ''' index 0, that is 6. When no such paren exists, the loop runs out and i is EndIndex + 1.
    ''' </summary>
    Private ReadOnly Property IndexOfClosingParen(ByVal startPos As Integer) As Integer
        Get
            Dim t2 As Token
            Dim nestingLevel As Integer = 0
            Dim i As Integer
            For i = startPos To EndIndex
                t2 = CType(Line.Tokens.Contents(i), Token)
                If t2.IsLeftParenToken() Then
                    nestingLevel += 1
                End If
                If t2.IsRightParenToken() Then
                    nestingLevel -= 1
                    If nestingLevel = 0 Then
                        Exit For
                    End If
                End If
            Next

            Return i


        End Get
    End Property


    ''' <summary>
    ''' Setting a name other than Nothing also points its Definition back at this object.
    ''' </summary>
    Public Property Name() As VariableConstantNameToken
        Get
            Return m_Name
        End Get
        Set(ByVal Value As VariableConstantNameToken)
            m_Name = Value
            If IsNothing(Value) Then Exit Property
            m_Name.Definition = Me

        End Set
    End Property


    Public Property Type() As IIdentifierDefinition

        Get
            Return m_Type
        End Get

        Set(ByVal Value As IIdentifierDefinition)

            m_Type = Value

        End Set

    End Property


    Public Property Value() As VariableConstantInitializerTokenCollection

        Get

            Return m_Value

        End Get

        Set(ByVal Value As VariableConstantInitializerTokenCollection)

            m_Value = Value

        End Set

    End Property


    Public Property ArrayDefinition() As ArrayDefinitionTokenCollection

        Get

            Return m_ArrayDefinition

        End Get

        Set(ByVal Value As ArrayDefinitionTokenCollection)

            m_ArrayDefinition = Value

        End Set

    End Property


    Public Property Line() As LogicalLine

        Get

            Return m_Line

        End Get

        Set(ByVal Value As LogicalLine)

            m_Line = Value

        End Set

    End Property


    Protected Property StartIndex() As Integer
        Get
            Return m_StartIndex
        End Get
        Set(ByVal Value As Integer)
            m_StartIndex = Value
        End Set
    End Property


    Protected Property EndIndex() As Integer
        Get
            Return m_EndIndex
        End Get
        Set(ByVal Value As Integer)
            m_EndIndex = Value
        End Set
    End Property


    ''' <summary>
    ''' True whenever Value is set, even if the collection holds no tokens.
    ''' </summary>
    Public Function HasInitialValue() As Boolean

        If Value Is Nothing Then
            Return False
        End If

        Return True

    End Function


    ''' <summary>
    ''' Asks the owning declaration line. A missing Line, or one of another type, raises an
    ''' exception here, which is reported as False.
    ''' </summary>
    Public Function IsClassDeclaration() As Boolean
        Dim result As Boolean
        Try
            result = (CType(Line, VariableConstantDeclarationLine).IsClassDeclaration())
        Catch ex As Exception
            result = False

        End Try

        Return result

    End Function


    Public Function Project() As VBProjectFile

        Return Line.Project

    End Function


    ''' <summary>
    ''' Untyped means Type is Nothing; an inferred Object type still counts as typed.
    ''' </summary>
    Public Function IsUntyped() As Boolean

        If Type Is Nothing Then Return True

        Return False

    End Function
End Class
