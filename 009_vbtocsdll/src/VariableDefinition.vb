' Represents one variable within a declaration line, covering a range of that line's tokens. It
' builds the target declaration text in a fixed order: attributes, type, generic arguments, array
' part, name, initializer and then ";". It also records WithEvents, fills in a default value when
' the variable has no initializer, and renames the variable with its routine name when asked.
Imports System.Text

Public Class VariableDefinition
    Inherits VariableConstantDefinition

    ''' <summary>
    ''' Set only by the token-range constructor, when a WithEvents token lies within the range.
    ''' </summary>
    Private m_WithEvents As Boolean
    ''' <summary>
    ''' Guard that makes RenameForShared act at most once.
    ''' </summary>
    Private m_IsRenamedForShared As Boolean

#Region " Constructors "

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Only the tokens from startIndex to endIndex are scanned. A WithEvents token marks the
    ''' definition and is taken out of the identifier reference tokens.
    ''' </summary>
    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(line, startIndex, endIndex)
        'Look for WITHEVENTS modifier and turn it into a property
        For i As Integer = startIndex To endIndex
            Dim t As Token = CType(line.Tokens.Contents(i), Token)
            If t.IsWithEventsToken Then
                Me.[WithEvents] = True
                t.RemoveFromIdentifierReferenceTokens()
            End If
        Next
    End Sub

#End Region

#Region " Properties "

    Public Property IsRenamedForShared() As Boolean
        Get
            Return m_IsRenamedForShared
        End Get
        Set(ByVal Value As Boolean)
            m_IsRenamedForShared = Value
        End Set
    End Property

    Public Property [WithEvents]() As Boolean
        Get
            [WithEvents] = m_WithEvents
        End Get
        Set(ByVal Value As Boolean)
            m_WithEvents = Value
        End Set
    End Property

#End Region

#Region " Abstract Overrides "

    Protected Overrides Function CreateNameToken(ByVal t As Token) As VariableConstantNameToken
        Return New VariableNameToken(t)
    End Function

    Protected Overrides Function CreateValue(ByVal Tokens As TokenCollection, ByVal StartIndex As Integer, ByVal EndIndex As Integer) As VariableConstantInitializerTokenCollection
        Return New VariableInitializerTokenCollection(Tokens, StartIndex, EndIndex)
    End Function

    Protected Overrides Function CreateValue() As VariableConstantInitializerTokenCollection
        Return New VariableInitializerTokenCollection
    End Function

    ''' <summary>
    ''' Skips leading WithEvents and ReadOnly tokens, so for "WithEvents btn As Button" the index of
    ''' btn is returned. If every token in the range is one of those two, the result is 0.
    ''' </summary>
    Protected Overrides ReadOnly Property GetNameIndex() As Integer
        Get
            For i As Integer = StartIndex To EndIndex
                Dim t As Token = CType(Line.Tokens.Contents(i), Token)
                If Not t.IsWithEventsToken AndAlso Not t.IsReadOnlyToken Then
                    Return i
                End If
            Next
            Return 0
        End Get
    End Property

#End Region

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim initialVal As String
        Dim sb As New StringBuilder()
        If Not IsNothing(Me.Attributes) Then
            sb.Append(Me.Attributes.ToTargetLanguage)
        End If
        If Not IsNothing(Me.Type) Then
            ' Square brackets that escape a VB name are stripped from the type text only.
            sb.Append(Replace(Replace(CType(Me.Type, IVBConverterObject).ToTargetLanguage(), "[", ""), "]", ""))
        End If
        If Not GenericTypeValues Is Nothing Then
            ' Removes the space after "<" in the rendered generic arguments.
            sb.Append(Replace(GenericTypeValues.ToTargetLanguage, "< ", "<"))
        End If
        If Not IsNothing(Me.ArrayDefinition) Then
            sb.Append(Me.ArrayDefinition.ToTargetLanguage)
        End If
        sb.Append(" ")
        sb.Append(Me.Name.ToTargetLanguage())
        initialVal = Me.InitialValueToTargetLanguage.Trim()

        ' Any non-empty initializer is written by either the first or the third branch. "= new
        ' T()" is added only when there is no initializer and the type is a structure, so that
        ' branch gives "T p = new T();".
        If (Not IsClassDeclaration() OrElse IsShared()) AndAlso initialVal.Length > 0 Then
            sb.Append(" = ")
            sb.Append(initialVal)
        ElseIf initialVal = "" AndAlso Not Type Is Nothing AndAlso Type.IsStruct Then
            sb.Append(" = new " & CType(Type, IVBConverterObject).ToTargetLanguage & "()")
        ElseIf initialVal <> "" Then
            sb.Append(" = ")
            sb.Append(initialVal)
        End If
        sb.Append(";")
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Line must be a VariableDeclarationLine. Any other line, or a missing one, throws inside the
    ''' Try, the exception is passed to HandleException, and False is returned.
    ''' </summary>
    Public Function IsShared() As Boolean
        Try
            Dim l As VariableDeclarationLine = CType(Line, VariableDeclarationLine)
            Return l.Modifiers.IsShared
        Catch ex As Exception
            HandleException(Project, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' An As New clause gives "new T&lt;args&gt;(arguments)", and a given value is then appended. A
    ''' value starting with "{" gets "new " followed by the type text, the array part and a space in
    ''' front of it. With no value, an array definition that asks for one gives "new T" followed by
    ''' its initial array definition text.
    ''' </summary>
    Public Function InitialValueToTargetLanguage() As String
        Dim sb As New StringBuilder

        If Me.HasNewBeforeType Then
            sb.Append("new ")
            sb.Append(CType(Me.Type, IVBConverterObject).ToTargetLanguage())
            If Not GenericTypeValues Is Nothing Then
                sb.Append(Replace(GenericTypeValues.ToTargetLanguage, "< ", "<"))
            End If
            sb.Append("(")
            sb.Append(Arguments.ToTargetLanguage)
            sb.Append(")")
        End If
        If Not IsNothing(Value) Then
            Dim s As String = RemoveOutsideParenthesis(Value.ToTargetLanguage)
            If s.Length > 0 Then
                'Check if we need to add the new operator.
                'Const sa() as Integer = {1,2,3,4}
                If Left(s, 1) = "{" AndAlso Not IsNothing(Type) Then
                    ' The type and the array definition are written each when it is set.
                    sb.Append("new " & CType(Type, IVBConverterObject).ToTargetLanguage)
                    If Not IsNothing(ArrayDefinition) Then sb.Append(ArrayDefinition.ToTargetLanguage)
                    sb.Append(" ")
                End If
                sb.Append(s)
            End If
        ElseIf Not IsNothing(ArrayDefinition) AndAlso Not IsNothing(Type) AndAlso ArrayDefinition.ShouldGenerateInitialValue Then
            'Only add initial array value if there is something there
            sb.Append("new ")
            sb.Append(CType(Type, IVBConverterObject).ToTargetLanguage)
            sb.Append(ArrayDefinition.InitialValueArrayDefinition)
        End If
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Does nothing when a value already exists. Arrays and variables without a type get the
    ''' literal "null", and the rest get the default for the target type text.
    ''' </summary>
    Public Sub CreateDefaultValue()

        'If variable is not initialized, then initialize with default value
        If Not IsNothing(Value) Then Exit Sub
        Value = New VariableInitializerTokenCollection
        If Not IsNothing(ArrayDefinition) Then
            Value.LiteralValue = "null"
            Exit Sub
        Else
            If IsNothing(Type) Then
                Value.LiteralValue = "null"
            Else
                Value.LiteralValue = DefaultValueForType(CType(Type, IVBConverterObject).ToTargetLanguage)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Requires the line to be inside a routine. The rename is marked done before the operator
    ''' check, so variables in operator routines are never visited again. For example, count in
    ''' routine Foo becomes Foo_count, and every reference with non-empty text is renamed to match.
    ''' </summary>
    Public Sub RenameForShared()
        If Not IsRenamedForShared Then
            IsRenamedForShared = True
            Dim r As RoutineLineAbstract
            r = Line.ContainingRoutineLine
            If r.IsOperatorLine Then Exit Sub
            Dim newName As String = Line.ContainingRoutineLine.Name.Value & "_" & Name.Value
            Name.Value = newName
            For Each t As Term In Name.References.Contents
                If t.Text.Length > 0 Then t.Text = newName
            Next
        End If
    End Sub

End Class
