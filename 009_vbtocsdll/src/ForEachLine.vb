' Parses a For Each line and emits it in the target language. Parse splits the line into the loop
' variable, either declared with As or an existing reference, and the collection expression after
' In. ToTargetLanguage then writes a C# foreach header, or for J# an explicit IEnumerator while
' loop whose enumerator names stay unique within the routine. Both outputs read the fields Parse
' sets, so Parse must run first.
Option Strict Off
Option Explicit On
Public NotInheritable Class ForEachLine
	Inherits ForLineAbstract
	
	#Region "Standard Class Code"
	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub
	#End Region
	
	Public Overrides Function IsForEachLine() As Boolean
		Return True
	End Function
	
	Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			If u.SecondLogicalToken.IsEachToken Then Return True
			Return False
		End Get
	End Property
	
	Private m_Collection As CollectionExpressionTokenCollection
	Public Property Collection() As CollectionExpressionTokenCollection
		Get
			Return m_Collection
		End Get
		Set(ByVal Value As CollectionExpressionTokenCollection)
			m_Collection = Value
		End Set
	End Property
	
	Protected Overrides Function Parse() As Boolean
		'this doesn't handle FORLoopVariable is a field like "Me._controlX" case
		If LogicalTokenCount < 5 Then Return False
		If FourthLogicalToken.IsAsToken Then
			LoopControlVariableDef = New VariableDefinition(Me, ThirdLogicalToken.LogicalLineIndex, FifthLogicalToken.LogicalLineIndex)
			LoopControlVariable = Nothing
		Else
			LoopControlVariable = New IdentifierReferenceToken(ThirdLogicalToken)
			LoopControlVariableDef = Nothing
		End If
		' The collection expression runs from just after In through the last logical token.
		Dim bi As Integer = IndexOfFirstTokenType(GetType(InToken))
		If bi = -1 Then Return False
		Dim f As Token = LastLogicalToken
		If IsNothing(f) Then Return False
		Collection = New CollectionExpressionTokenCollection(Tokens, bi + 1, f.LogicalLineIndex)
		Return True
	End Function
	
	Public Function ToJSharp() As String
		Dim s As New System.Text.StringBuilder
		Dim forVarName As String
		If Not (LoopControlVariableDef Is Nothing) Then
			forVarName = CType(LoopControlVariableDef.Name, IdentifierToken).ToTargetLanguage
		Else
			forVarName = LoopControlVariable.Name(0, -1)
		End If
		' The enumerator is named after the loop variable; for example, item gives
		' item_Enumerator.
		Dim enumeratorName As String = forVarName & "_Enumerator"
		
		' make enumeratorName unique for this scope
		Dim routine As RoutineLineAbstract = Me.ContainingRoutineLine
		If IsNothing(routine) = False Then
			' While the name is taken in this routine, a trailing digit is incremented, or else 2
			' is appended: item_Enumerator, item_Enumerator2, item_Enumerator3. Because + binds
			' before &, x_Enumerator9 becomes x_Enumerator10.
			Do While routine.EnumeratorNames.ContainsKey(enumeratorName)
				If Microsoft.VisualBasic.IsNumeric(Microsoft.VisualBasic.Right(enumeratorName, 1)) Then
					enumeratorName = Microsoft.VisualBasic.Left(enumeratorName, enumeratorName.Length - 1) & CInt(Microsoft.VisualBasic.Right(enumeratorName, 1)) + 1
				Else
					enumeratorName = enumeratorName & "2"
				End If
			Loop 
			' Registering the name makes a later loop in the same routine pick a different one.
			routine.EnumeratorNames.Add(enumeratorName, "1")
		End If
		
		s.Append("System.Collections.IEnumerator ")
		s.Append(enumeratorName)
		s.Append(" = ")
		s.Append(Collection.ToTargetLanguage)
		s.Append(".GetEnumerator();")
		s.Append(vbCrLf)
		
		s.Append("while (")
		s.Append(enumeratorName)
		s.Append(".MoveNext())")
		s.Append(vbCrLf)
		' The while loop opens its own brace, which is why ShouldHaveBraceAfterLine is False for
		' J#. The body starts by assigning get_Current to the loop variable, cast to the declared
		' type when there is one.
		s.Append("{")
		s.Append(vbCrLf)
		If Not (LoopControlVariableDef Is Nothing) Then
			s.Append(LoopControlVariableDef.Type.ToTargetLanguage())
			s.Append(" ")
			s.Append(CType(LoopControlVariableDef.Name, IdentifierToken).ToTargetLanguage())
		Else
			s.Append(LoopControlVariable.Name(0, -1))
		End If
		s.Append(" = ")
		If Not (LoopControlVariableDef Is Nothing) Then s.Append("(" & LoopControlVariableDef.Type.ToTargetLanguage() & ")")
		s.Append(enumeratorName)
		s.Append(".get_Current();")
		Return s.ToString
	End Function
	
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Dim s As New System.Text.StringBuilder
		Dim ltlv As String = "tempLoopVar_"
		Dim written As Boolean = False
		
		If ModCSharp.TargetLanguage = TargetLanguageType.JSharp Then Return ToJSharp()
		
		s.Append("foreach (")
		If Not (LoopControlVariableDef Is Nothing) Then
			s.Append(LoopControlVariableDef.Type.ToTargetLanguage())
			s.Append(" ")
			s.Append(LoopControlVariableDef.Name.ToTargetLanguage)
		Else
			' A C# foreach must declare its own variable, so an existing loop variable x is
			' replaced by tempLoopVar_x of the variable's type. Then x = tempLoopVar_x; is
			' appended after the header.
			If Not LoopControlVariable.Definition Is Nothing Then
				Dim db As VariableConstantNameToken = CType(LoopControlVariable.Definition, VariableConstantNameToken)
				If Not db Is Nothing Then
					written = True
					s.Append(db.Definition.Type.ToTargetLanguage())
					s.Append(" " & ltlv)
					s.Append(LoopControlVariable.ToTargetLanguage)
				End If
			End If
		End If
		
		s.Append(" in ")
		s.Append(Collection.ToTargetLanguage)
		s.Append(")")
		If written Then
			s.Append(vbCrLf)
			s.Append(LoopControlVariable.ToTargetLanguage())
			s.Append(" = ")
			s.Append(ltlv)
			s.Append(LoopControlVariable.ToTargetLanguage())
			s.Append(";")
		End If
		Return s.ToString
	End Function
	
	Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
		Get
			' The J# output already writes its opening brace, so none is added after the line.
			If ModCSharp.TargetLanguage = TargetLanguageType.JSharp Then Return False
			Return True
		End Get
	End Property
	
End Class
