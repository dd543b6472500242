' Captures a snapshot of one converted VB file's results for reporting. The constructor copies the
' file's line counts and target path, wraps each compiler error in a CompilerErrorInfo, and takes
' over the file's resolution errors, pointing each one back at this object. The two percentage
' functions then derive an accuracy figure from the stored counts, and PctAccurate is built on the
' string from PctAccurateString.
Imports System.Collections

Public NotInheritable Class VBFileInfo

	Inherits VBConverterObject

	Private m_FileName As String
	Private m_FileNameWithoutDirectory As String
	Private m_NbrLines As Integer
	Private m_NbrTargetLines As Integer
	Private m_NbrTargetLinesInError As Integer
	Private m_CompilerErrors As ArrayList
	Private m_TargetLanguageFileName As String
	Private m_ResolutionErrors As ArrayList
	Private m_VBProjectFileInfo As vbtocsdll.VBProjectFileInfo
	''' <summary>
	''' Counts are copied as plain integers at construction, so later changes to the VBFile are not
	''' reflected here.
	''' </summary>
	Public Sub New(ByVal file As VBFile, ByVal projectInfo As VBProjectFileInfo)
		MyBase.New()
		FileName = file.FileName
		FileNameWithoutDirectory = file.FileNameWithoutDirectory
		NbrLines = file.PhysicalLines.ContentsCount
		NbrTargetLines = file.NbrTargetLines()
		NbrTargetLinesInError = file.NbrTargetLinesInError
		VBProjectFileInfo = projectInfo
		CompilerErrors = New ArrayList
		Dim compError As CompilerError
		For Each compError In file.CompilerErrors.Contents
			CompilerErrors.Add(New CompilerErrorInfo(compError))
		Next
		' The directory and file name are joined by plain string concatenation with no separator
		' inserted, so TargetDirectory must already end with one to form a proper path.
		TargetLanguageFileName = file.Project.TargetDirectory + file.TargetFileName()
		ResolutionErrors = file.ResolutionErrors
		Dim err As ResolutionError
		' Each resolution error gets this object as its FileInfo, so a report built from an error
		' can find its file, project info and counts.
		For Each err In ResolutionErrors
			err.FileInfo = Me
		Next
	End Sub
	Public Property VBProjectFileInfo() As vbtocsdll.VBProjectFileInfo
		Get
			Return m_VBProjectFileInfo
		End Get
		Set(ByVal Value As vbtocsdll.VBProjectFileInfo)
			m_VBProjectFileInfo = Value
		End Set
	End Property
	Public Property ResolutionErrors() As ArrayList
		Get
			Return m_ResolutionErrors
		End Get
		Set(ByVal Value As ArrayList)
			m_ResolutionErrors = Value
		End Set
	End Property
	Public Property TargetLanguageFileName() As String
		Get
			Return m_TargetLanguageFileName
		End Get
		Set(ByVal Value As String)
			m_TargetLanguageFileName = Value
		End Set
	End Property
	Public Property FileName() As String
		Get
			Return m_FileName
		End Get
		Set(ByVal Value As String)
			m_FileName = Value
		End Set
	End Property
	Public Property FileNameWithoutDirectory() As String
		Get
			Return m_FileNameWithoutDirectory
		End Get
		Set(ByVal Value As String)
			m_FileNameWithoutDirectory = Value
		End Set
	End Property
	Public Property NbrLines() As Integer
		Get
			Return m_NbrLines
		End Get
		Set(ByVal Value As Integer)
			m_NbrLines = Value
		End Set
	End Property
	Public Property NbrTargetLines() As Integer
		Get
			Return m_NbrTargetLines
		End Get
		Set(ByVal Value As Integer)
			m_NbrTargetLines = Value
		End Set
	End Property
	Public Property NbrTargetLinesInError() As Integer
		Get
			Return m_NbrTargetLinesInError
		End Get
		Set(ByVal Value As Integer)
			m_NbrTargetLinesInError = Value
		End Set
	End Property
	Public Property CompilerErrors() As ArrayList
		Get
			Return m_CompilerErrors
		End Get
		Set(ByVal Value As ArrayList)
			m_CompilerErrors = Value
		End Set
	End Property
	Public Function PctAccurateString() As String
		' A file that produced no target lines reports "0%" instead of dividing by zero.
		If Me.NbrTargetLines = 0 Then
			Return "0%"
		End If
		' With 200 target lines and 10 in error, 1 - 10/200 = 0.95, which FormatPercent with two
		' digits renders as "95.00%" in the current culture's number format.
		Return FormatPercent(1.0 - (CType(Me.NbrTargetLinesInError, Double)/CType(Me.NbrTargetLines, Double)), 2)
	End Function
	Public Function PctAccurate() As Single
		Dim temp As String
		' The percent sign is stripped and the rest is converted, so "95.00%" yields 95.0 (a 0–100
		' scale, not 0–1); any conversion failure returns 0.
		Try
			temp = PctAccurateString()
			temp = Replace(temp, "%", "")
			Return CType(temp, Single)
		Catch
			Return 0.0
		End Try
	End Function
End Class
