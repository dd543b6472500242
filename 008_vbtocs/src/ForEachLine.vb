' Parses and emits a For Each line. Parse splits the tokens into either a declared loop variable
' (For Each x As T In c) or a reference to an existing variable, plus the collection expression
' after In. ToTargetLanguage then writes a C# foreach header, or for J# an explicit enumerator
' loop through ToJSharp. ShouldHaveBraceAfterLine tells the writer whether it must add the opening
' brace itself.
Imports System.Text
Imports System.Text.RegularExpressions

Public NotInheritable Class ForEachLine
  Inherits ForLineAbstract

  ''' <summary>
  ''' The tokens after In up to the end of the line, set by Parse.
  ''' </summary>
  Private m_Collection As CollectionExpressionTokenCollection

#Region "Constructors"
  Public Overrides Function IsForEachLine() As Boolean
    Return True
  End Function

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal ul As UndefinedLine)
    MyBase.New(ul)
  End Sub
#End Region

  Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
    Get
      ' A second token of Each is what sets For Each apart from a counted For loop.
      If u.SecondLogicalToken.IsEachToken Then
        Return True
      End If
      Return False
    End Get
  End Property

  Public Property Collection() As CollectionExpressionTokenCollection
    Get
      Return m_Collection
    End Get
    Set(ByVal Value As CollectionExpressionTokenCollection)
      m_Collection = Value
    End Set
  End Property

#Region "Parsing methods"
  Protected Overrides Function Parse() As Boolean
    ' The shortest form, For Each x In c, has five tokens.
    If LogicalTokenCount < 5 Then
      Return False
    End If

    ' In For Each x As T In c the fourth token is As, so the definition spans from x to T;
    ' otherwise x names an existing variable and only a reference to it is kept.
    If FourthLogicalToken.IsAsToken Then
      LoopControlVariableDef = New VariableDefinition( _
        CType(Me, LogicalLine), _
        ThirdLogicalToken.LogicalLineIndex, FifthLogicalToken.LogicalLineIndex)
      LoopControlVariable = Nothing
    Else
      LoopControlVariable = New IdentifierReferenceToken(ThirdLogicalToken)
      LoopControlVariableDef = Nothing
    End If

    ' Position of the first In token; the collection runs from the token after it through the last
    ' logical token.
    Dim j As Integer = Me(GetType(InToken), 0)
    If j = -1 Then
      Return False
    End If

    Dim t As Token = LastLogicalToken
    If IsNothing(t) Then
      Return False
    End If

    Collection = New CollectionExpressionTokenCollection( _
      Tokens, j + 1, t.LogicalLineIndex)

    Return True

  End Function
#End Region

#Region "Accessor methods"
#Region "Target language conversion methods"
  Public Function ToJSharp() As String

    Dim s As New System.Text.StringBuilder

    Dim LoopControlVariableName As String
    If Not (LoopControlVariableDef Is Nothing) Then
      LoopControlVariableName = _
      CType(Me.LoopControlVariableDef.Name, IdentifierToken).ToTargetLanguage("")
    Else
      LoopControlVariableName = LoopControlVariable.Term(0, -1)
    End If

    ' Enumerator names must be unique within the routine. A taken name gets its last digit bumped,
    ' or gains a 2, e.g. x_Enumerator, then x_Enumerator2, then x_Enumerator3.
    Dim eNameRoot As String = LoopControlVariableName & "_Enumerator"
    Dim eName As String = eNameRoot
    Dim rObj As RoutineLineAbstract = Me.ContainingRoutineLine
    If Not (rObj Is Nothing) Then
      While rObj.EnumeratorNames.ContainsKey(eName)
        If IsNumeric(Microsoft.VisualBasic.Right(eName, 1)) Then
          eName = Microsoft.VisualBasic.Left(eName, eName.Length - 1) & _
            CStr(CInt(Microsoft.VisualBasic.Right(eName, 1)) + 1)
        Else
          eName &= "2"
        End If
      End While
      ' Registers the chosen name so that later For Each lines in the same routine skip it.
      rObj.EnumeratorNames.Add(eName, "1")
    End If

    'create a variable to hold the enumerator
    s.Append("System.Collections.IEnumerator " & eName & " = ")
    s.Append(Collection.ToTargetLanguage(""))
    s.Append(".GetEnumerator();")
    s.Append(vbCrLf)
    'set up the loop
    s.Append("while (")
    s.Append(eName)
    s.Append(".MoveNext())")
    s.Append(vbCrLf)
    ' The J# output opens its own brace, which is why ShouldHaveBraceAfterLine is False for J#.
    s.Append("{")
    s.Append(vbCrLf)
    If Not (LoopControlVariableDef Is Nothing) Then
      s.Append(LoopControlVariableDef.Type.ToTargetLanguage(""))
      s.Append(" ")
      s.Append(CType(LoopControlVariableDef.Name, IdentifierToken).ToTargetLanguage(""))
    Else
      s.Append(LoopControlVariable.Term(0, -1))
    End If
    s.Append(" = ")
    s.Append(eName)
    ' J# reads the current item through the get_Current accessor method instead of a Current
    ' property.
    s.Append(".get_Current();")

    Return s.ToString

  End Function

  Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
    Dim s As New System.Text.StringBuilder
    Dim temp As String = "tempLoopVar_"
    Dim needsBlock As Boolean = False

    'JSharp requires different syntax
    If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then
      Return Me.ToJSharp
    End If

    s.Append("foreach (")
    If Not (LoopControlVariableDef Is Nothing) Then
      s.Append(LoopControlVariableDef.Type.ToTargetLanguage(""))
      s.Append(" ")
      s.Append(CType(Me.LoopControlVariableDef.Name, IdentifierToken).ToTargetLanguage(""))
    ElseIf Me.LoopControlVariable.Definition IsNot Nothing Then
      Dim vt As VariableConstantNameToken = _
        CType(Me.LoopControlVariable.Definition, VariableConstantNameToken)
      If Not (vt Is Nothing) Then
        needsBlock = True
        s.Append(vt.Definition.Type.ToTargetLanguage(""))
        s.Append(" " & temp)
        s.Append(Me.LoopControlVariable.ToTargetLanguage(""))
      End If
    End If
    s.Append(" in ")
    s.Append(Me.Collection.ToTargetLanguage(""))
    s.Append(")")
    If needsBlock Then
      'assignment of temp variable to LoopControlVariable
      s.Append(vbCrLf)
      s.Append(Me.LoopControlVariable.ToTargetLanguage(""))
      s.Append(" = ")
      s.Append(temp)
      s.Append(Me.LoopControlVariable.ToTargetLanguage(""))
      s.Append(";")
    End If

    Return s.ToString

  End Function

  Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
    Get
      ' The J# output already contains its opening brace.
      If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then
        Return False
      Else
        Return True
      End If
    End Get
  End Property
#End Region
#End Region

End Class
