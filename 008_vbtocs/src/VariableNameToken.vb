Public Class VariableNameToken
  Inherits VariableConstantNameToken

  ' this is an identifier that defines a (module level) variable and not a parameter of a routine
  ' it need not be a simple identifier, it may be an attribute its definition is the VariableDeclarationLine

  ' the constructor for VariableDefinitionLines, for (module level) variables and for parameters of routines is in the
  ' VariableDeclarationLine.Parse_ and the RoutineLine.Parse_ method

  ' not sure this constructor is needed, maybe the VariableNameToken just needs the last part
  Public Sub New()
    MyBase.New()
  End Sub

  ' used to cast a general token to a VariableNameToken
  Public Sub New(ByVal t As Token)
    MyBase.New(t)

    ' The rename applies only to fields, meaning no containing routine, because a C# member may
    ' not share its enclosing type's name. A conversion problem is recorded with it.
    If SameNameAsEnclosingType() AndAlso IsNothing(LogicalLine.ContainingRoutineLine) Then
      ' rename a variable/field of a class or structure that has same name as the enclosing class or structure
      RenameToken()
      LogicalLine.AddConversionProblem(New MemberNamesSameAsEnclosingType(LogicalLine))
    End If
  End Sub

  Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
    ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
    MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
  End Sub

  Public Sub New(ByVal s As String)
    MyBase.New(s)
  End Sub

  Public Overrides Function IsVariableNameToken() As Boolean
    Return True
  End Function

  ''' <summary>
  ''' The type is always read from the definition. Assigning it has no effect.
  ''' </summary>
  Public Overrides Property Type() As IIdentifierDefinition
    '  Get: return the type from the definition, set: set the type from the definition
    Get
      If IsNothing(Definition) Then
        Return Nothing
      Else
        Return Definition.Type
      End If
    End Get
    Set(ByVal Value As IIdentifierDefinition)
      '   there should be no set for a VariableNameToken
    End Set
  End Property

End Class

Public NotInheritable Class VariableInitializerTokenCollection
    Inherits VariableConstantInitializerTokenCollection

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal tokenCollection As TokenCollection, _
    ByVal startIndex As Integer, ByVal endIndex As Integer)
    MyBase.New(tokenCollection, startIndex, endIndex)
  End Sub

End Class

'###########################################################
Public NotInheritable Class VariableDefinitionCollection
    Inherits VariableConstantDefinitionCollection

  Public Sub New()
    MyBase.New()
  End Sub


  Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
    MyBase.New(line, startIndex, endIndex)
  End Sub

  Protected Overrides Function CreateDefinition(ByVal line As LogicalLine, _
    ByVal startIndex As Integer, ByVal endIndex As Integer) _
    As VariableConstantDefinition
    Return New VariableDefinition(line, startIndex, endIndex)
  End Function

  Protected Overrides Sub AddDefinition(ByVal line As LogicalLine, _
    ByVal startIndex As Integer, ByVal endIndex As Integer)
    Add(New VariableDefinition(line, startIndex, endIndex))
  End Sub

End Class 'VariableDefinitionCollection

'###########################################################
Public Class VariableDefinition
  Inherits VariableConstantDefinition

  Private m_WithEvents As Boolean '  the variable is declared as a Dim withevents variablename as ..

  '  the variable has been renamed to make it a shared variable
  Private m_IsRenamedForShared As Boolean

  '**********************************************************************
  Public Sub New()
    MyBase.New()
  End Sub

  '**********************************************************************
  Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
    MyBase.New(line, startIndex, endIndex)

    Dim i As Integer
    For i = startIndex To endIndex
      Dim t As Token = line.Tokens.Contents(i)
      ' WithEvents only sets a flag here. The keyword token is dropped from identifier references
      ' so it is not treated as a name.
      If t.IsWithEventsToken() Then
        [WithEvents] = True
        t.RemoveFromIdentifierReferenceTokens()      ' if it was added
      End If
    Next
  End Sub ' New

  Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
    Dim s As System.Text.StringBuilder = New System.Text.StringBuilder

    If Not IsNothing(Attributes) Then ' if it is a output parameter it need not hava an attribute
      s.Append(Attributes.ToTargetLanguage)
    End If
    If Not IsNothing(Type) Then
      ' Square brackets that escape a VB name are stripped. Both removals act only on the type
      ' text.
      s.Append(Replace(Replace(Me.Type.ToTargetLanguage(), "[", ""), "]", ""))
    End If

    If Not IsNothing(GenericTypeValues) Then
      s.Append(Replace(GenericTypeValues.ToTargetLanguage(), "< ", "<"))
    End If

    If Not IsNothing(ArrayDefinition) Then
      s.Append(ArrayDefinition.ToTargetLanguage())
    End If
    s.Append(" ")
    s.Append(Name.ToTargetLanguage())

    Dim initialValue As String = InitialValueToTargetLanguage.Trim
    ' Any non-empty initial value is written, whichever of the first or third branch matches. Only
    ' an empty value on a struct type gets an explicit "new T()".
    If (Not IsClassDeclaration() OrElse IsShared()) AndAlso initialValue.Length > 0 Then
      s.Append(" = ")
      s.Append(initialValue)
    ElseIf initialValue = "" AndAlso Not Type Is Nothing AndAlso Type.IsStruct Then
      s.Append(" = new " & Type.ToTargetLanguage & "()")
    ElseIf initialValue <> "" Then
      s.Append(" = ")
      s.Append(initialValue)
    End If
    s.Append(";")
    Return s.ToString
  End Function ' ToCs

  Public Function IsShared() As Boolean
    Try
      ' if the variable has a Shared modifier, or is a defined at module level in VB
      Return CType(Line, VariableDeclarationLine).Modifiers.IsShared
    Catch e As Exception
      ModMain.HandleException(Project, e)
      Return False
    End Try
  End Function

  Public Function InitialValueToTargetLanguage() As String
    Dim s As New System.Text.StringBuilder
    ' "Dim x As New T(args)" becomes the initializer "new T(args)", with generic arguments
    ' included.
    If HasNewBeforeType() Then
      s.Append("new ")
      s.Append(Type.ToTargetLanguage())
      If Not GenericTypeValues Is Nothing Then
        s.Append(Replace(GenericTypeValues.ToTargetLanguage(), "< ", "<"))
      End If
      s.Append("(")
      s.Append(Arguments.ToTargetLanguage())
      s.Append(")")
    End If

    If Not Value Is Nothing Then
      Dim v As String = RemoveOutsideParenthesis(Value.ToTargetLanguage())
      If v.Length > 0 Then
        ' A value starting with "{" is an array literal. It is prefixed with "new", the type and
        ' the array definition, each when it is set.
        If Left(v, 1) = "{" AndAlso Not IsNothing(Type) Then
          s.Append("new " & Type.ToTargetLanguage())
          If Not IsNothing(ArrayDefinition) Then
            s.Append(ArrayDefinition.ToTargetLanguage())
          End If
          s.Append(" ")
        End If
        s.Append(v)
      End If
    ElseIf Not IsNothing(ArrayDefinition) AndAlso Not IsNothing(Type) AndAlso ArrayDefinition.ShouldGenerateInitialValue Then
      s.Append("new ")
      s.Append(Type.ToTargetLanguage())
      s.Append(ArrayDefinition.InitialValueArrayDefinition())
    End If
    Return s.ToString
  End Function

  Public Sub CreateDefaultValue()
    ' An existing value is never overwritten. Arrays and untyped variables default to "null", and
    ' everything else defaults to the value for its target-language type name.
    If Not IsNothing(Value) Then
      Return
    Else
      Value = New VariableInitializerTokenCollection
      If Not IsNothing(ArrayDefinition) Then
        Value.LiteralValue = "null"
      Else
        If IsNothing(Type) Then
          Value.LiteralValue = "null"
        Else
          Value.LiteralValue = DefaultValueForType(Type.ToTargetLanguage())
        End If
      End If
    End If
  End Sub

  Property [WithEvents]() As Boolean
    Get
      Return m_WithEvents
    End Get
    Set(Value As Boolean)
      m_WithEvents = Value
    End Set
  End Property

  Property IsRenamedForShared() As Boolean
    Get
      Return m_IsRenamedForShared
    End Get
    Set(ByVal Value As Boolean)
      m_IsRenamedForShared = Value
    End Set
  End Property

  Public Sub RenameForShared()
    ' The flag makes renaming happen once per definition. It is set before the operator check, so
    ' a variable in an operator keeps its name but still counts as renamed.
    If Not IsRenamedForShared Then
      IsRenamedForShared = True
      ' The definition must sit inside a routine, otherwise containingRoutine is Nothing.
      Dim containingRoutine As RoutineLineAbstract = Line.ContainingRoutineLine

      If containingRoutine.IsOperatorLine Then
        Return
      End If

      ' The new name is the routine name, an underscore, then the variable name. For example,
      ' variable n in routine Count becomes Count_n.
      Dim newName As String = CType(Line.ContainingRoutineLine.Name, IdentifierToken).Value _
        & "_" & CType(Name, IdentifierToken).Value

      CType(Name, IdentifierToken).Value = newName

      ' reroute all the references
      Dim term As Term
      For Each term In Name.References.Contents
        ' Only references that already carry a name are rerouted. Empty ones are left as they are.
        If term.g.Length > 0 Then
          term.g = newName
        End If
      Next term

    End If
  End Sub

  Protected Overrides ReadOnly Property GetNameIndex() As Integer
    Get
      Dim i As Integer
      ' Leading WithEvents and ReadOnly keywords are skipped to reach the name. If every token is
      ' one of them, 0 is returned.
      For i = StartIndex To EndIndex
        Dim t As Token = Line.Tokens.Contents(i)
        If Not t.IsWithEventsToken AndAlso Not t.IsReadOnlyToken Then
          Return i
        End If
      Next i
      Return 0 ' error if we get here
    End Get
  End Property

  Protected Overrides Function CreateNameToken(ByVal t As Token) As VariableConstantNameToken
    Return New VariableNameToken(t)
  End Function

  ' create an InitializerClass
  Protected Overrides Function CreateValue(ByVal tokens As TokenCollection, _
    ByVal startIndex As Integer, ByVal endIndex As Integer) _
    As VariableConstantInitializerTokenCollection
    Return New VariableInitializerTokenCollection(tokens, startIndex, endIndex)
  End Function

  ' create an InitializerClass
  Protected Overrides Function CreateValue() As VariableConstantInitializerTokenCollection
    Return New VariableInitializerTokenCollection
  End Function
End Class ' VariableDefinition

' represents DimLines in Visual Basic
' or a Const or Shared in the case of VBCs conversion
Public Class VariableDeclarationLine
    Inherits VariableConstantDeclarationLine

  '**********************************************************************
  Public Sub New()
    MyBase.New()
  End Sub ' New

  Public Sub New(ByVal ul As UndefinedLine)
    MyBase.New(ul)
  End Sub

  '**********************************************************************
  ' the type of token that defines this line
  Protected Overrides ReadOnly Property DefiningToken() As System.Type
    Get
      Return GetType(DimToken)
    End Get
  End Property

  Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, _
    ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
    Return New ModifierTokenCollection(tokens, startIndex, endIndex)
  End Function

  Protected Overrides Function CreateDefinitionCollection(ByVal line As LogicalLine, _
    ByVal startIndex As Integer, ByVal endIndex As Integer) _
    As VariableConstantDefinitionCollection
    Return New VariableDefinitionCollection(line, startIndex, endIndex)
  End Function

  Public NotOverridable Overrides Function IsVariableDeclarationLine() As Boolean
    Return True
  End Function

  Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
    Get
      ' Any line whose first logical token is a modifier matches, not only lines starting with
      ' Dim.
      If u.FirstLogicalToken.IsModifierToken() Then
        Return True
      End If
      Return False
    End Get
  End Property

  Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
    Get
      ' Static declarations produce no output from this line.
      If IsStatic() Then
        Return False
      End If
      Return True
    End Get
  End Property

  ' Output the definition list, one definition per line
  '**********************************************************************
  Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
    Dim s As New System.Text.StringBuilder
    Dim i As Integer = 0

    ' A variable in a VB Module, outside any class or structure, is forced to shared. The modifier
    ' text below then includes it.
    If IsNothing(ContainingRoutineLine) AndAlso Not IsNothing(ContainingModuleLine) _
       AndAlso IsNothing(ContainingClassLine) AndAlso IsNothing(ContainingStructureLine()) Then
      ' a variable defined in module, not in a class must be shared
      Modifiers.ForceShared()
    End If

    Dim modifierText As String = Me.Modifiers.ToTargetLanguage

    If modifierText <> "" Then
      modifierText = modifierText & " "
    End If

    Dim definition As VariableDefinition
    ' Each name gets its own line with the same modifiers. "Private a, b As Integer" becomes two
    ' declarations separated by CrLf, with nothing after the last.
    For Each definition In Definitions.Contents
      i += 1
      If i > 1 Then
        s.Append(ControlChars.CrLf)
      End If
      s.Append(modifierText)
      s.Append(definition.ToTargetLanguage())
    Next
    Return s.ToString
  End Function '* ToCs

  Public Overrides Sub InsertVBCodeProblems()
    MyBase.InsertVBCodeProblems()
    Dim definition As VariableDefinition
    For Each definition In Definitions.Contents
      ' Each untyped or inferred definition is reported separately, under its own name.
      If definition.IsUntyped() Or definition.IsInferredType Then
        ModDatabase.InsertLineProblem( _
          Me, _
          ModProblemTypes.ProblemTypes.Untyped_Variable, _
          ModDatabase.SubstituteLongDescription( _
            ModProblemTypes.ProblemTypes.Untyped_Variable, _
            CType(definition.Name, IdentifierToken).Value))
      End If
    Next

  End Sub

End Class ' VariableDeclarationLine

' an abstract class that is the base class for VariableNameToken and ConstantNameToken
Public MustInherit Class VariableConstantNameToken
  Inherits DefiningIdentifierToken

  ' the definition of the Variable or Constant
  '**********************************************************
  Private m_Definition As VariableConstantDefinition
  Public Property Definition() As VariableConstantDefinition
    Get
      Return m_Definition
    End Get
    Set(Value As VariableConstantDefinition)
      m_Definition = Value
    End Set
  End Property


  Protected Sub New()
    MyBase.New()
  End Sub

  Protected Sub New(ByVal t As Token)
    MyBase.New(t)
  End Sub

  Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
    ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
    MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
  End Sub

  Protected Sub New(ByVal s As String)
    MyBase.New(s)
  End Sub

  Public Overrides Function IsVariableConstantNameToken() As Boolean
    Return True
  End Function

  Public Overrides ReadOnly Property IsArray() As Boolean
    Get
      If IsNothing(Definition) Then
        Return False
      End If
      If IsNothing(Definition.ArrayDefinition) Then
        Return False
      End If
      ' A definition with an array part but no contents does not count as an array.
      If Definition.ArrayDefinition.ContentsCount > 0 Then
        Return True
      End If
      Return False
    End Get
  End Property

  Public Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
    Get
      ' It seems the definition is never nothing, so therefore I must check if the type is nothing
      If Definition Is Nothing Then
        Return False
      End If

      ' For arrays, members of System.Array are tried before the element type.
      If Me.IsArray Then
        ' the array getter
        If ExternalType.InstanceFor(GetType(System.Array)).ResolveTerm(term) Then
          Return True
        End If
      End If

      Dim definitionType As IIdentifierDefinition = Definition.Type

      If definitionType Is Nothing Then
        Return False
      End If

      If definitionType.IsTypeNameToken Then
        Dim tnt As TypeNameToken = CType(definitionType, TypeNameToken)
        ' This stops when the type name is defined by this very token, so the term is not resolved
        ' against itself.
        If tnt.Definition Is Me Then
          Return False
        End If
      End If
      ' the value of the variable
      Return Definition.Type.ResolveTerm(term, identifier)
    End Get
  End Property

  ' returns true if the type is the class "Type"
  Public Overrides Function IsTypeDefinition() As Boolean
    Try
      ' Only a type spelled exactly "Type" matches. A missing definition or a type that is not a
      ' TypeNameToken gives False.
      If CType(Definition.Type, TypeNameToken).Value = "Type" Then
        Return True
      End If
      Return False
    Catch e As Exception
      Return False
    End Try
  End Function

  Public Overrides Function IsShared() As Boolean
    Try
      ' the variable/constant is global
      Dim lline As LogicalLine = Me.LogicalLine()
      ' Lines that are not variable or constant declarations are never shared. Failures are
      ' reported and then give False.
      If lline.IsVariableConstantDeclarationLine() Then
        Dim scdl As VariableConstantDeclarationLine = CType(lline, VariableConstantDeclarationLine)
        ' the variable or const has a Shared modifier
        Return scdl.Modifiers.IsShared
      Else
        ' it is not a variable or constant
        Return False
      End If

    Catch e As Exception
      ModMain.HandleException(Project, e)
      Return False
    End Try
  End Function

End Class

' an abstract class that is the base class for VariableInitializerTokenCollection and ConstInitializerTokenCollection
Public MustInherit Class VariableConstantInitializerTokenCollection
  Inherits StatementTokenCollection


  Protected Sub New()
    MyBase.New()
  End Sub

  Protected Sub New(ByVal tokenCollection As TokenCollection, _
    ByVal startIndex As Integer, ByVal endIndex As Integer)
    MyBase.New(tokenCollection, startIndex, endIndex)
  End Sub

  Public Overrides Function IsVariableConstantInitializerTokenCollection() As Boolean
    Return True
  End Function

  Private m_LiteralValue As String
  Public Property LiteralValue() As String
    Get
      Return m_LiteralValue
    End Get
    Set(ByVal Value As String)
      m_LiteralValue = Value
    End Set
  End Property

  ' to string method which trims the identifier of the arrayToken
  Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

    ' A set LiteralValue takes priority over the tokens. CreateDefaultValue relies on this because
    ' its collection has no tokens.
    If LiteralValue Is Nothing Then
      ' if it is a constant, resolve the value of its constant
      If ContentsCount = 1 Then
        Try
          Dim value As String
          value = CType(Contents(0).Definition, ConstantNameToken).Definition.Value.ToTargetLanguage()
          Return value
        Catch
        End Try
      End If

      Dim s As String = MyBase.ToTargetLanguage()
      ' special enhancement here for the "new object ()" form, space between new and () is removed
      Dim tokens() As String = s.Split(New Char() {" "c})
      ' Only the exact two-part form is padded. For example, "new Foo" becomes "new Foo()", while
      ' "new Foo()" and "new Foo(1)" already end in ")" and stay unchanged.
      If tokens.Length = 2 AndAlso tokens(0) = "new" AndAlso Not tokens(1) Like "*)" Then
        s = "new " & tokens(1) & "()"
      End If
      Return s
    Else
      Return LiteralValue
    End If
  End Function

End Class

' an abstract class that is the base class for VariableDefinitionCollection and ConstantDefinitionCollection
Public MustInherit Class VariableConstantDefinitionCollection
    Inherits VBConverterObjectCollection


  Protected MustOverride Function CreateDefinition(ByVal line As LogicalLine, _
    ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantDefinition

  Protected MustOverride Sub AddDefinition(ByVal line As LogicalLine, _
    ByVal startIndex As Integer, ByVal endIndex As Integer)


  Protected Sub New()
    MyBase.New()
  End Sub ' New

  '**********************************************************************
  Protected Sub New(ByVal line As LogicalLine, _
     ByVal startIndex As Integer, ByVal endIndex As Integer)
    ' Commas split the list only at nesting depth zero. In "a(1, 2), b As Integer = F(x, y), c"
    ' the commas inside the parentheses are skipped, giving three definitions: a(1, 2), b As
    ' Integer = F(x, y), and c.
    Me.New()
    Dim currentIndex As Integer
    Dim priorComma As Integer
    Dim nextComma As Integer
    Dim t As Token

    priorComma = startIndex

    Dim arrayLevel As Integer = 0 ' to deal with commas internal to an array or an initial value
    Dim parenthesisLevel As Integer = 0 ' to deal with commas internal to an initial value that might be a call
    For currentIndex = startIndex To endIndex
      t = line.Tokens.Contents(currentIndex)
      ' An attribute is skipped whole up to its end token, so commas inside its arguments never
      ' split the list. If no end token follows, the start token is processed like any other
      ' token.
      If t.IsAttributeStartToken() Then
        Dim j As Integer
        Dim attributeEnded As Boolean = False
        For j = currentIndex + 1 To endIndex
          If line.Tokens(j).IsAttributeEndToken() Then
            currentIndex = j
            attributeEnded = True
            Exit For
          End If
        Next j
        If attributeEnded Then
          Continue For
        End If
      End If
      If t.IsArrayStartToken() Then
        arrayLevel += 1
      End If
      If t.IsArrayEndToken() Then
        arrayLevel -= 1
      End If
      If t.IsLeftParenToken Then
        parenthesisLevel += 1
      End If
      If t.IsRightParenToken Then
        parenthesisLevel -= 1
      End If

      ' The range handed on excludes the comma itself, and the next range starts just after it.
      If t.IsCommaToken AndAlso arrayLevel = 0 AndAlso parenthesisLevel = 0 Then
        nextComma = currentIndex - 1
        AddDefinition(line, priorComma, nextComma)
        priorComma = currentIndex + 1
      End If
    Next

    ' the last entry doesn't end with a comma
    AddDefinition(line, priorComma, endIndex)

  End Sub ' New

End Class
