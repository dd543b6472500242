' Copies a compiler error and its fix state into a plain object that no longer depends on the live
' line objects. One constructor builds it from an error and also turns each fix already stored on
' the error's target line into a nested copy. The other constructor builds it from a single fix
' and takes that fix's before and after texts and line counts. Both constructors start from
' PopulateFromCompilerError.
Option Strict On
Option Explicit On

Public NotInheritable Class CompilerErrorInfo
	Inherits VBConverterObject


	Private m_CompilerError As System.CodeDom.Compiler.CompilerError
	Private m_Fixed As Boolean
	Private m_FixMethod As ModFixMethod.FixMethod
	Private m_VBText As String
	Private m_TargetTextBefore As String
	Private m_TargetTextAfter As String
	Private m_VBLineNbr As Integer
	Private m_PreviousCompilerErrorInfo As ArrayList
	Private m_NbrUsedLines As Integer
	Private m_NbrAvailableLines As Integer

	Public Property NbrUsedLines() As Integer
		Get
			Return m_NbrUsedLines
		End Get
		Set
			m_NbrUsedLines = value
		End Set
	End Property
	Public Property NbrAvailableLines() As Integer
		Get
			Return m_NbrAvailableLines
		End Get
		Set
			m_NbrAvailableLines = value
		End Set
	End Property

	Public Sub New(ByVal compilerErrorFix As CompilerErrorFix)
		With compilerErrorFix

			' Populate must run first because it sets TargetTextAfter equal to TargetTextBefore;
			' the fix's values below then overwrite those.
			PopulateFromCompilerError(.CompilerError)

			Me.TargetTextAfter = .TextAfter
			Me.TargetTextBefore = .TextBefore
			Me.NbrAvailableLines = .NbrAvailableLines
			Me.NbrUsedLines = .NbrUsedLines

		End With
	End Sub
	Public Sub New(ByVal compilerError As CompilerError)
		Try

			PopulateFromCompilerError(compilerError)
			Me.PreviousCompilerErrorInfo = New ArrayList
			Dim CompilerErrorFix As CompilerErrorFix
			' Each stored fix is copied through the fix constructor, which leaves its own
			' PreviousCompilerErrorInfo as Nothing, so the history is only one level deep.
			For Each CompilerErrorFix In compilerError.TargetLine.Fixes.Contents
				Me.PreviousCompilerErrorInfo.Add(New CompilerErrorInfo(CompilerErrorFix))
			Next

		Catch ex As Exception
			' A failure is only written to the console. The object keeps whatever was filled in
			' before it, so PreviousCompilerErrorInfo may be Nothing or only partly filled.
			Console.WriteLine(ex.ToString)
		End Try
	End Sub
	Private Sub PopulateFromCompilerError(ByVal compilerError As CompilerError)
		With compilerError

			Me.CompilerError = .cError
			Me.Fixed = .Fixed
			Me.FixMethod = .FixMethod

			Try
				' If the target line or its logical line is missing, this access throws, and
				' VBText becomes empty with line number 0.
				Me.VBText = .TargetLine.LogicalLine.Text.Trim
				Me.VBLineNbr = .TargetLine.LogicalLine.LineNumber
			Catch
				Me.VBText = ""
				Me.VBLineNbr = 0
			End Try

			Try
				Me.TargetTextBefore = .TargetLine.Text
			Catch
				Me.TargetTextBefore = ""
			End Try

			' Until a fix supplies its own text, the after text equals the before text.
			Me.TargetTextAfter = Me.TargetTextBefore


		End With


	End Sub
	Public Property CompilerError() As System.CodeDom.Compiler.CompilerError
		Get
			Return m_CompilerError
		End Get
		Set
			m_CompilerError = value
		End Set
	End Property
	Public Property Fixed() As Boolean
		Get
			Return m_Fixed
		End Get
		Set
			m_Fixed = value
		End Set
	End Property
	Public Property FixMethod() As ModFixMethod.FixMethod
		Get
			Return m_FixMethod
		End Get
		Set
			m_FixMethod = value
		End Set
	End Property
	Public Property VBText() As String
		Get
			Return m_VBText
		End Get
		Set
			m_VBText = value
		End Set
	End Property
	Public Property TargetTextBefore() As String
		Get
			Return m_TargetTextBefore
		End Get
		Set
			m_TargetTextBefore = value
		End Set
	End Property
	Public Property TargetTextAfter() As String
		Get
			Return m_TargetTextAfter
		End Get
		Set
			m_TargetTextAfter = value
		End Set
	End Property
	Public Property VBLineNbr() As Integer
		Get
			Return m_VBLineNbr
		End Get
		Set
			m_VBLineNbr = value
		End Set
	End Property
	Public Property PreviousCompilerErrorInfo() As ArrayList
		Get
			Return m_PreviousCompilerErrorInfo
		End Get
		Set
			m_PreviousCompilerErrorInfo = value
		End Set
	End Property

End Class
