''' <summary>
''' Holds a summary of one converted project: the source project path, the target project path, one
''' VBFileInfo per VB file, and the project's non-VB files. The line, line-in-error and
''' resolution-error figures are not stored here. Each call loops over the VBFileInfo list again and
''' combines the per-file values. PctAccurate is built on PctAccurateString, which parses the
''' formatted percentage back into a number.
''' </summary>
Public NotInheritable Class VBProjectFileInfo
	Inherits VBConverterObject
    Private m_VBProjectFileName As String
	Private m_TargetProjectFileName As String
	Private m_VBFileInfo As ArrayList
	Private m_NonVBFiles As Hashtable


	''' <summary>
	''' Builds a VBProjectFile from the path, then hands it to the project-based constructor.
	''' </summary>
	Public Sub New(ByVal projectFileName As String)
		Me.New(New VBProjectFile(projectFileName))
	End Sub
	Public Sub New(ByVal project As VBProjectFile)
		VBProjectFileName = project.FileName
		' Directory and file name are joined with no separator, so any separator must already be
		' part of TargetDirectory.
		TargetProjectFileName = project.TargetDirectory & project.TargetFileName
		VBFileInfo = New ArrayList
		Dim file As VBFile
		For Each file In project.VbFiles.Values
			VBFileInfo.Add(New VBFileInfo(file, Me))
		Next
		' Stores the project's own Hashtable reference, so changes made through either object are
		' seen by both.
		NonVBFiles = project.NonVbFiles
	End Sub

    Public Property NonVBFiles() As Hashtable
        Get
            Return m_NonVBFiles
        End Get
        Set(ByVal Value As Hashtable)
            m_NonVBFiles = Value
        End Set
    End Property

	Public Property VBProjectFileName() As String
		Get
			Return m_VBProjectFileName
		End Get
		Set(ByVal Value As String)
			m_VBProjectFileName = Value
		End Set
	End Property

	Public Property TargetProjectFileName() As String
		Get
			Return m_TargetProjectFileName
		End Get
		Set(ByVal Value As String)
			m_TargetProjectFileName = Value
		End Set
	End Property


	Public Property VBFileInfo() As ArrayList
		Get
			Return m_VBFileInfo
		End Get
		Set(ByVal Value As ArrayList)
			m_VBFileInfo = Value
		End Set
	End Property

	Public Function NbrLines() As Integer
		Dim nbr As Integer = 0
		Dim fi As VBFileInfo
		For Each fi In VBFileInfo
			nbr = nbr + fi.NbrLines
		Next
		Return nbr
	End Function
	Public Function NbrTargetLines() As Integer
		Dim nbr As Integer = 0
		Dim fi As VBFileInfo
		For Each fi In VBFileInfo
			nbr = nbr + fi.NbrTargetLines
		Next
		Return nbr
	End Function
	Public Function NbrTargetLinesInError() As Integer
		Dim nbr As Integer = 0
		Dim fi As VBFileInfo
		For Each fi In VBFileInfo
			nbr = nbr + fi.NbrTargetLinesInError
		Next
		Return nbr
	End Function

	''' <summary>
	''' Strips the percent sign from the formatted string and converts the rest, e.g. "97.50%"
	''' becomes 97.5. Any conversion failure returns 0.
	''' </summary>
	Public Function PctAccurate() As Single
		Try
			Dim R As String = PctAccurateString()
			R = Replace(R, "%", "")
			Return CSng(R)
		Catch
			Return 0
		End Try
	End Function
	Public Function PctAccurateString() As String
		' With no target lines the result is "0%", which avoids dividing by zero.
		If NbrTargetLines() = 0 Then Return "0%"
		' Example: 200 target lines with 5 in error gives 1 - 5/200 = 0.975, formatted with two
		' decimals as "97.50%".
		Return FormatPercent(1.0 - NbrTargetLinesInError() / NbrTargetLines(), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
	End Function

	Public Function VBProjectFileNameWithoutDirectory() As String
		Try
			' Splits on backslashes only and keeps the last piece. A name with no backslash comes
			' back whole.
			Dim s() As String = Split(VBProjectFileName, "\")
			Return s(UBound(s))
		Catch ex As Exception
			Return VBProjectFileName
		End Try
	End Function

	Public Function ResolutionErrors() As ArrayList
        ' Per-file error lists are appended in file order. Any exception discards the partial
        ' result and returns an empty list.
        Try
            Dim A As ArrayList
            Dim fi As VBFileInfo
            A = New ArrayList
            For Each fi In VBFileInfo
                A.AddRange(fi.ResolutionErrors)
            Next
            Return A
        Catch ex As Exception
            Return New ArrayList
        End Try
	End Function

End Class
