' Holds one applied fix for a compiler error. It carries the error, the target text before and
' after the fix, and the counts of used and available lines. ExportLine flattens these into one
' comma-separated record, and Update saves the fix and then refreshes the conversion notes linked
' to the error.
Option Strict On
Option Explicit On

Partial Public NotInheritable Class CompilerErrorFix
	Inherits VBConverterObject

	Private m_CompilerError As CompilerError
	Private m_TextBefore As String
	Private m_TextAfter As String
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
	Public Property CompilerError() As CompilerError
		Get
			Return m_CompilerError
		End Get
		Set
			m_CompilerError = value
		End Set
	End Property
	Public Property TextBefore() As String
		Get
			Return m_TextBefore
		End Get
		Set
			m_TextBefore = value
		End Set
	End Property
	Public Property TextAfter() As String
		Get
			Return m_TextAfter
		End Get
		Set
			m_TextAfter = value
		End Set
	End Property

	Public Function ExportLine() As String


		' Fields go in a fixed order: error number, file name, line, error text, column, text
		' before, text after, used lines, available lines, fix method. For example, 2 used and 3
		' available lines give ",2,3," just before the method name. Only the three text fields go
		' through StripWhitespace; FileName is written as it is.
		ExportLine = CompilerError.cError.ErrorNumber & "," & _
				 CompilerError.cError.FileName & "," & _
				 CompilerError.cError.Line & "," & _
				 ModMain.StripWhitespace(CompilerError.cError.ErrorText) & "," & _
				 CompilerError.cError.Column & "," & _
				 ModMain.StripWhitespace(TextBefore) & "," & _
				 ModMain.StripWhitespace(TextAfter) & "," & _
				 NbrUsedLines & "," & _
				 NbrAvailableLines & "," & _
				 CompilerError.FixMethod.ToString

	End Function
	Public Sub Update()
		ModDatabase.UpdateCompilerErrorForFix(Me)
		ModDatabase.UpdateConversionNotesFromCompilerError(Me.CompilerError.Id)
	End Sub
End Class
