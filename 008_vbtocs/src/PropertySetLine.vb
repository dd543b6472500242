' Parses a property Set accessor line and converts it either to a target-language set accessor or
' to a standalone setter method. Match accepts a line that contains a Set keyword. Parse reads the
' modifiers before Set and the parameter name and type; when Set has no parameter list, it creates
' an implicit 'value' parameter typed from the enclosing property. ToTargetLanguage asks the
' enclosing PropertyLine whether it converts natively, and if not, merges the property's
' parameters with the value parameter into a void setter signature. Parse must run before
' ToTargetLanguage and InsertVBCodeProblems, which read VariableName, TypeName and IsInferredType.
Option Strict On
Option Explicit On

Imports System.Text

Public NotInheritable Class PropertySetLine
    Inherits PropertyGetOrSetLine

    Private m_VariableName As VariableNameToken
    Private m_TypeName As TypeNameToken
    ''' <summary>
    ''' True when the parameter's type is not written out: an implied 'value' parameter, or a
    ''' parameter with no As clause.
    ''' </summary>
    Private m_IsInferredType As Boolean

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Property IsInferredType() As Boolean
        Get
            Return m_IsInferredType
        End Get
        Set(ByVal Value As Boolean)
            m_IsInferredType = Value
        End Set
    End Property

    Public Property VariableName() As VariableNameToken
        Get
            Return m_VariableName
        End Get
        Set(ByVal Value As VariableNameToken)
            m_VariableName = Value
        End Set
    End Property

    Public Property TypeName() As TypeNameToken
        Get
            Return m_TypeName
        End Get
        Set(ByVal Value As TypeNameToken)
            m_TypeName = Value
        End Set
    End Property

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False

            If u.Tokens.AnyTokenIs(GetType(SetToken)) Then Return True

            Return False
        End Get
    End Property

    Public Overrides Function IsPropertySetLine() As Boolean
        Return True
    End Function

    Protected Overloads Overrides Function Parse() As Boolean

        Dim setPos As Integer = Me(GetType(SetToken), 0)
        ' -1 means no Set keyword was found, so the line cannot be parsed as a Set accessor.
        If setPos = -1 Then
            'not a valid startPos
            Return False
        End If

        ' Tokens before Set, such as 'Private' in 'Private Set(...)', become the modifiers. When
        ' Set comes first, Modifiers is left as it was.
        If setPos > 0 Then
            Modifiers = New ModifierTokenCollection(Tokens, 0, setPos - 1)
        End If

        ' A bare 'Set' with nothing after it gets an implicit parameter named value. That
        ' parameter is typed as the containing property and given a definition that points back to
        ' this line.
        If LogicalTokenCount = setPos + 1 Then
            VariableName = New VariableNameToken(FirstLogicalToken.LogicalLineTokenCollection, 0, "value", False)
            IsInferredType = True
            TypeName = CType(ContainingPropertyLine().Type(), TypeNameToken)
            Dim varDef As New VariableDefinition
            varDef.Name = VariableName
            varDef.Type = TypeName
            varDef.Line = Me
            VariableName.Definition = varDef
            Return True
        End If

        ' Otherwise Set must be followed by '('. The parameter name is at setPos+2, or at setPos+3
        ' when ByVal comes first: in 'Set(ByVal v As Integer)', Set=0, '('=1, ByVal=2 and v=3.
        If Not Tokens.Token(setPos + 1).IsLeftParenToken Then
            Return False 'error
        End If

        Dim tokenPos As Integer
        Dim typeIndex As Integer

        If Not Tokens.Token(setPos + 2).IsByValToken Then
            VariableName = New VariableNameToken(Tokens.Token(setPos + 2))
            tokenPos = setPos + 2
        Else
            VariableName = New VariableNameToken(Tokens.Token(setPos + 3))
            tokenPos = setPos + 3
        End If


        IsInferredType = False
        ' Without 'As' after the name, the type is inferred and typeIndex points at the name
        ' itself. With 'As', the type token two places later is used, so v at 3 gives typeIndex 5.
        If Not Tokens.Token(tokenPos + 1).IsAsToken Then
            IsInferredType = True
            TypeName = Nothing
            typeIndex = tokenPos
        Else
            TypeName = New TypeNameToken(Tokens.Token(tokenPos + 2))
            typeIndex = tokenPos + 2
        End If

        ' The definition records where the parameter name and its type sit on this line.
        VariableName.Definition = New VariableDefinition(Me, tokenPos, typeIndex)

        Return True


    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim argList As String
        Dim returnString As String
        Dim modifierList As String

        Dim pLine As PropertyLine = Me.ContainingPropertyLine()
        ' When the property converts natively to C#, only the accessor keyword is returned,
        ' preceded by the Set line's own modifiers, e.g. 'private set'.
        If pLine.ShouldConvertToTargetLanguage AndAlso TargetLanguage = TargetLanguageType.CSharp Then
            If Not (Modifiers Is Nothing) Then
                Return Modifiers.ToTargetLanguage() & " set"
            Else
                Return "set"
            End If
        End If

        ' Otherwise a setter method is built from the property's modifiers and parameters.
        ' ForceSharedIfInModule runs first so that its change shows in the modifiers rendered
        ' next.
        pLine.ForceSharedIfInModule()
        argList = pLine.Arguments().ToTargetLanguage
        modifierList = pLine.Modifiers.ToTargetLanguage

        Dim sb As New StringBuilder
        If modifierList <> "" Then
            sb.Append(modifierList)
            sb.Append(" ")
        End If


        ' The value parameter always comes last. Its type is the explicit parameter type, else the
        ' property's type, else the target object class. For example, property arguments 'int
        ' index' plus 'string v' give 'int index, string v'.
        If Not IsNothing(VariableName) Then
            If argList <> "" Then
                argList = argList & ", "
            End If
            If IsNothing(TypeName) Then
                If IsNothing(pLine.Type) Then
                    argList = argList & TargetObjectClass()
                Else
                    argList = argList & pLine.Type.ToTargetLanguage
                End If
            Else
                argList = argList & TypeName.ToTargetLanguage()
            End If
            argList = argList & " " & VariableName.ToTargetLanguage()
        Else
            If argList <> "" Then
                argList = argList & ", "
            End If
            argList = argList & TypeName.ToTargetLanguage & " value"
        End If

        ' C# gets 'void Set' plus the name. Other targets get 'void set_' plus the name with its
        ' first letter upper-cased, so 'count' gives 'void set_Count(...)'. The rest of the name
        ' is appended only when it is longer than one character.
        If TargetLanguage = TargetLanguageType.CSharp Then
            sb.Append("void Set")
            sb.Append(pLine.Name.ToTargetLanguage)
        Else
            sb.Append("void set_")
            sb.Append(Left(pLine.Name.ToTargetLanguage, 1).ToUpper)
            If pLine.Name.ToTargetLanguage.Length > 1 Then
                sb.Append(Mid(pLine.Name.ToTargetLanguage, 2))
            End If
        End If
        sb.Append("(")
        sb.Append(argList)
        sb.Append(")")

        Return sb.ToString

    End Function

    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()

        ' An untyped Set parameter, including the implied value parameter, is reported together
        ' with the property name.
        If IsInferredType Then
            Dim prop As PropertyLine = ContainingPropertyLine()
            InsertLineProblem(Me, ProblemTypes.Untyped_Property_Set, SubstituteLongDescription(ProblemTypes.Untyped_Property_Set, prop.Name.Value))
        End If

    End Sub
End Class
