' Shared base for fixes that change the declared visibility of a line after an
' inconsistent-accessibility error. Each subclass names the logical line to change and the
' conversion note type. FixLine reads the first word of the error's line text and forces that
' visibility onto the logical line's modifiers. It then reconverts that line and records the note.
Option Strict On
Option Explicit On

Public MustInherit Class CompilerErrorInconsistantAccessibility
	Inherits CompilerError


	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub
	Protected Overrides Function ForceFix() As Boolean
		Return True
	End Function



	Public Overrides Function FixLine() As String

		Dim lineToChange As LogicalLine = LogicalLineToChangeVisibilityOn()
		' If there is no line or no modifiers, the base result is returned and this method does
		' not set Fixed.
		If IsNothing(lineToChange) Then
			Return MyBase.FixLine()
		End If

		Dim modifiers As ModifierTokenCollection = lineToChange.Modifiers
		If IsNothing(modifiers) Then
			Return MyBase.FixLine()
		End If

		'by default we'll force the least resistive path and change the code to public
		Select Case LineVisibility()
			Case Visibility.Private
				modifiers.ForcePrivate()
			Case Visibility.Protected
				modifiers.ForceProtected()
			Case Visibility.Public
				modifiers.ForcePublic()
			' Unknown covers any first word other than the three above, such as "Friend" or
			' "Shared".
			Case Visibility.Unknown
				modifiers.ForcePublic()
		End Select

		lineToChange.ReconvertLogicalLine()

		Me.Fixed = True
		Me.InsertConversionNote(Me.ConversionNoteType)

		Return MyBase.FixLine()

	End Function
	Protected MustOverride Function LogicalLineToChangeVisibilityOn() As LogicalLine
	Protected MustOverride Function ConversionNoteType() As ModConversionNoteType.ConversionNoteType

	Protected Function LineVisibility() As Visibility

		Dim aModifiers() As String
		aModifiers = Split(Me.LineText(), " ")
		If UBound(aModifiers) = -1 Then
			Return Visibility.Unknown
		End If
		' Only the first space-separated word counts, so "Private Sub Foo()" gives Private. Text
		' that starts with a space has an empty first word and so gives Unknown.
		Select Case aModifiers(0).ToUpper.Trim
			Case "PUBLIC"
				Return Visibility.Public
			Case "PRIVATE"
				Return Visibility.Private
			Case "PROTECTED"
				Return Visibility.Protected
			Case Else
				Return Visibility.Unknown
		End Select

	End Function
	Protected Enum Visibility
		[Public]
		[Private]
		[Protected]
		[Unknown]
	End Enum

End Class
