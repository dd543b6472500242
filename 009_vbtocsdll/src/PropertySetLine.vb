Option Strict Off
Option Explicit On
''' <summary>
''' The Set accessor line. It records the value parameter's name and type. When the VB line omits
''' them, "value" and the property's type are assumed and the line is reported.
''' </summary>
Public NotInheritable Class PropertySetLine
	Inherits PropertyGetOrSetLine
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' begin property group data
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Private m_VariableName As VariableNameToken
    Private m_TypeName As TypeNameToken
    Private m_IsInferredType As Boolean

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

    Public Property IsInferredType() As Boolean
        ' Returns/sets the IsInferredType
        '###############################################################################
        Get
            Return m_IsInferredType
        End Get
        Set(ByVal Value As Boolean)
            m_IsInferredType = Value
        End Set
    End Property

    Public Property VariableName() As VariableNameToken
        ' Returns/sets the VariableName
        '###############################################################################
        Get
            Return m_VariableName
        End Get
        Set(ByVal Value As VariableNameToken)
            m_VariableName = Value
        End Set
    End Property

    Public Property TypeName() As TypeNameToken
        ' Returns/sets the TypeName
        '###############################################################################
        Get
            Return m_TypeName
        End Get
        Set(ByVal Value As TypeNameToken)
            m_TypeName = Value
        End Set
    End Property
	' end property group data
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' begin property group Match
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

	Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			
			' is this a set property line?
			' must precede PropertyDeclarationLine
			'###############################################################################
            If u.LogicalTokenCount < 1 Then
                Return False
            End If
            If u.Tokens.AnyTokenIs((GetType(SetToken))) Then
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
	
	Public Overrides Function IsPropertySetLine() As Boolean
		
		' Overrides the empty virtual method in LogicalLine
		'###############################################################################
		
		Return True

	End Function

    Protected Overrides Function Parse() As Boolean
        ' Assume the line is well-formed, parse out the components and return true if successful.
        '###############################################################################
        Dim setPos As Integer


        ' Leading modifiers
        ' Note the lookup returns -1 if the token is not in the line
        setPos = IndexOfFirstTokenType(GetType(SetToken), 0)
        If setPos = -1 Then
            Return False
        End If

        If setPos > 0 Then
            ' Tokens before Set are the accessor's own modifiers. With Set first, Modifiers stays
            ' Nothing.
            MyBase.Modifiers = New ModifierTokenCollection(Tokens, 0, setPos - 1)
        End If
        ' The type and variable name may be implied by the PropertyLine
        Dim endVariableIndex As Integer
        Dim endTypeIndex As Integer

        ' Exit immediately if just "Set" statement
        If LogicalTokenCount = setPos + 1 Then

            ' Found a vanilla Property Set line, assume that the value setting is "value"
            VariableName = New VariableNameToken(FirstLogicalToken.LogicalLineTokenCollection, 0, "value", False)
            ' A bare Set gets a synthesized "value" parameter typed from the containing property.
            ' IsInferredType makes InsertVBCodeProblems report Untyped_Property_Set.
            IsInferredType = True
            TypeName = ContainingPropertyLine.Type
            ' The definition is built by hand because no source tokens exist for the synthesized
            ' parameter.
            Dim x As New VariableDefinition
            x.Name = VariableName
            x.Type = TypeName
            x.Line = Me
            VariableName.Definition = x
            Return True
        End If

        ' Left parenthesis
        If Not Tokens.Token(setPos + 1).IsLeftParenToken Then
            Return False
        End If

        ' Set(value ...)
        If Not Tokens.Token(setPos + 2).IsByValToken Then
            ' The name is at setPos+2 unless that token is ByVal. For example, in "Set(ByVal v As
            ' Integer)" Set is at 0, "(" at 1, ByVal at 2, v at 3, As at 4 and Integer at 5.
            VariableName = New VariableNameToken(Tokens.Token(setPos + 2))
            endVariableIndex = setPos + 2
        Else
            ' Set(ByVal value As Boolean)
            VariableName = New VariableNameToken(Tokens.Token(setPos + 3))
            endVariableIndex = setPos + 3
        End If
        IsInferredType = False
        ' Possible As keyword after the variable name
        If Not Tokens.Token(endVariableIndex + 1).IsAsToken Then
            ' Without As, TypeName stays Nothing. ToTargetLanguage then falls back to the
            ' property's type, or to TargetObjectClass when that is missing too.
            IsInferredType = True
            TypeName = Nothing
            endTypeIndex = endVariableIndex
        Else
            TypeName = New TypeNameToken(Tokens.Token(endVariableIndex + 2))
            endTypeIndex = endVariableIndex + 2
        End If
        ' endTypeIndex equals endVariableIndex when no type was written.
        VariableName.Definition = New VariableDefinition(Me, endVariableIndex, endTypeIndex)

        Return True

    End Function

    ''' <summary>
    ''' For C# and a convertible property, this emits "set" with the accessor's modifiers. Otherwise
    ''' it emits a void setter method whose parameters are the property's own parameters followed by
    ''' the value parameter.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' concatenate the modifiers, implicit variable name, and variable name fields into a string and return that string
        '###############################################################################
        Dim propLine As PropertyLine
        Dim argumentString As String
        Dim modifiersString As String


        propLine = ContainingPropertyLine

        If propLine.ShouldConvertToTargetLanguage Then
            If TargetLanguage = TargetLanguageType.CSharp Then
                ' A convertible property gets a plain C# set accessor
                If Not Modifiers Is Nothing Then
                    Return Modifiers.ToTargetLanguage() + " set"
                End If
                Return "set"
            End If
        End If

        ' The method form uses the property's modifiers, not the Set line's, after
        ' ForceSharedIfInModule has adjusted them.
        propLine.ForceSharedIfInModule()

        argumentString = propLine.Arguments.ToTargetLanguage()
        modifiersString = propLine.Modifiers.ToTargetLanguage()

        Dim sb As New System.Text.StringBuilder

        If modifiersString <> "" Then
            sb.Append(modifiersString)
            sb.Append(" ")
        End If
        If Not IsNothing(VariableName) Then
            ' Set(ByVal value As Boolean)
            ' Notice that we ignore the ByVal token (if present) when converting to the target language
            If argumentString <> "" Then
                argumentString = argumentString & ", "
            End If
            ' The value type is taken from the type written on the Set line, then from the
            ' property's type, then TargetObjectClass.
            If IsNothing(TypeName) Then
                If Not propLine.Type Is Nothing Then
                    argumentString = argumentString + CType(propLine.Type, IVBConverterObject).ToTargetLanguage
                Else
                    argumentString = argumentString + TargetObjectClass
                End If
            Else
                argumentString = argumentString & TypeName.ToTargetLanguage()
            End If

            argumentString = argumentString & " " & VariableName.ToTargetLanguage()
        Else
            ' Set(value As Boolean)
            If argumentString <> "" Then
                argumentString = argumentString & ", "
            End If

            argumentString = argumentString + TypeName.ToTargetLanguage + " value"
        End If
        ' The C# method name has no underscore, as in "SetCount". J# uses "set_" with the first
        ' letter upper-cased, so "count" becomes "set_Count".
        If TargetLanguage = TargetLanguageType.CSharp Then
            sb.Append("void Set")
            sb.Append(propLine.Name.ToTargetLanguage())
        Else
            ' J#
            ' Don't imbed apostrophe in the set_ method
            sb.Append("void set_")
            ' Make the first letter uppercase J#
            sb.Append(Left(propLine.Name.ToTargetLanguage(), 1).ToUpper())
            If propLine.Name.ToTargetLanguage.Length > 1 Then
                sb.Append(Mid(propLine.Name.ToTargetLanguage, 2))
            End If
        End If

        sb.Append("(")
        sb.Append(argumentString)
        sb.Append(")")


        Return sb.ToString
    End Function
	' end property group virtual methods
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()

        ' Reports Set lines whose value type came from the property rather than from the line
        ' itself.
        If IsInferredType Then
            Dim propLine As PropertyLine
            propLine = ContainingPropertyLine

            InsertLineProblem(Me, vbtocsdll.ModProblemTypes.ProblemTypes.Untyped_Property_Set, SubstituteLongDescription(vbtocsdll.ModProblemTypes.ProblemTypes.Untyped_Property_Set, propLine.Name.Value))
        End If

    End Sub

End Class
