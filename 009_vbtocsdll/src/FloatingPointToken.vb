' Recognizes floating-point numeric literals and converts them for the target language. Match
' decides from the raw text whether a token is one, and ToTargetLanguage strips spaces and VB type
' characters. A literal that is the second argument of New Font("...", ...) gains an F suffix, and
' Definition types every such literal as Double.
Option Strict Off
Option Explicit On
Public NotInheritable Class FloatingPointToken
	Inherits NumericToken
	Implements IIdentifierReference
	
	#Region "Standard Class Code"
	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal t As Token)
		MyBase.New(t)
	End Sub
	Public Sub New(ByVal d As Double)
		Me.New()
		Value = d
	End Sub
	#End Region
	
	Public Overrides Function IsFloatingPointToken() As Boolean
		Return True
	End Function
	
	Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
	End Sub
	
	Default Public ReadOnly Property Match(ByVal token As String) As Boolean
		Get
			Dim t As String
			' A qualifying token has, after an optional sign, a leading digit, contains E or a
			' point, and has only D, E, F, I, L, R or S as letters. The E-or-point test reads the
			' original text. For example, 1.5 and 2E3 match, 42 fails, and 1.5X fails on X.
			If HasLeadingSign(token) Then
				If token.Length = 1 Then Return False
				t = Microsoft.VisualBasic.Right(token, token.Length - 1)
			Else
				t = token
			End If
			If IsDigit(Microsoft.VisualBasic.Left(t, 1)) Then
				If token.IndexOfAny("E.".ToCharArray) >= 0 Then
					Dim ca() As Char = token.ToCharArray
					For Each c As Char In ca
						If Char.IsLetter(c) Then
							If c <> "D"c Then
								If c <> "E"c Then
									If c <> "F"c Then
										If c <> "I" Then
											If c <> "L" Then
												If c <> "R" Then
													If c <> "S" Then Return False
												End If
											End If
										End If
									End If
								End If
							End If
						End If
					Next 
					Return True
				Else
					Return False
				End If
			Else
				Return False
			End If
		End Get
	End Property
	
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		' Removes spaces and the characters R, D, I, L, S, !, # and %, so 1.5R becomes 1.5 and
		' 2.0# becomes 2.0. E and F are kept, so exponents and an existing F suffix survive.
		Dim tf As String = Replace(Me.Value, " ", "")
		tf = Replace(tf, "R", "")
		tf = Replace(tf, "D", "")
		tf = Replace(tf, "I", "")
		tf = Replace(tf, "L", "")
		tf = Replace(tf, "S", "")
		tf = Replace(tf, "!", "")
		tf = Replace(tf, "#", "")
		tf = Replace(tf, "%", "")
		If IsSecondArgOfFontConstructor Then
			If Not (tf Like "*F") Then
				tf = tf + "F"
			End If
		End If
		Return tf
	End Function
	
	Private Function IsSecondArgOfFontConstructor() As Boolean
		' Walks backward through the logical tokens to confirm that the literal follows New Font (
		' "..." , with the type written as Font or System.Drawing.Font; any other token in those
		' positions gives False.
		Dim t As Token
		t = Me.PrevLogicalToken
		If IsNothing(t) Then Return False
		If Not t.IsCommaToken Then Return False
		t = t.PrevLogicalToken
		If IsNothing(t) Then Return False
		If Not t.IsStringToken Then Return False
		t = t.PrevLogicalToken
		If IsNothing(t) Then Return False
		If Not t.IsLeftParenToken Then Return False
		t = t.PrevLogicalToken
		If IsNothing(t) Then Return False
		If Not t.IsIdentifierReferenceToken Then Return False
		If t.Value <> "System.Drawing.Font" Then
			If t.Value <> "Font" Then Return False
		End If
		
		t = t.PrevLogicalToken
		If IsNothing(t) Then Return False
		If Not t.IsNewToken Then Return False
		
		'per documentation of Windows Form, Font constructor with these arguments = F style suffix
		Return True
		
	End Function
	
	Public Overrides Function Definition() As IIdentifierDefinition Implements IIdentifierReference.Definition
		Return ExternalType.InstanceFor(GetType(Double))
	End Function
	
End Class
