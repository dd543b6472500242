''' <summary>
''' Serves as the base for converter objects backed by a text file on disk. Setting FileName also
''' derives Directory, and the constructor that takes a name trims it and reads the file into Lines.
''' Read failures are swallowed both here and in ReadFile, so Lines can remain Nothing.
''' </summary>
Public MustInherit Class VBFileObject
	Inherits VBConverterObject
	Private m_FileName As String
	Private m_Lines As ArrayList
	Private m_Directory As String
	Protected Sub New()
		MyBase.New()
	End Sub
	Protected Sub New(ByVal aFileName As String)
		MyBase.New()
		FileName = aFileName.Trim
		Try
			ReadFile()
		Catch ex As Exception
		End Try
	End Sub
	Public Overrides Function ToString() As String
		Return FileName
	End Function
	Public Property Directory() As String
		Get
			Return m_Directory
		End Get
		Set(ByVal Value As String)
			m_Directory = Value
		End Set
	End Property
	Public Property Lines() As ArrayList
		Get
			Return m_Lines
		End Get
		Set(ByVal Value As ArrayList)
			m_Lines = Value
		End Set
	End Property
	Public Property FileName() As String
		Get
			Return m_FileName
		End Get
		Set(ByVal Value As String)
			m_FileName = Value
			Directory = System.IO.Path.GetDirectoryName(m_FileName)
		End Set
	End Property
	Public Overridable Sub ReadFile()
		Try
			Dim line As String
			Dim strs() As String
			' A missing file yields an empty list rather than Nothing, so callers can iterate
			' safely.
			If Not System.IO.File.Exists(FileName) Then
				Lines = New ArrayList
			Else
				Dim reader As New System.IO.StreamReader(FileName, System.Text.Encoding.Default)
				' Splitting on CRLF, then LF, then CR handles mixed line endings: "a\r\nb\nc\rd"
				' becomes a, b, c, d. A trailing line break leaves an empty final entry.
				strs = Split(reader.ReadToEnd(), vbNewLine)
				Dim oneLine As ArrayList = New ArrayList
				Dim oneStr As String
				For Each oneStr In strs
					Dim singleStr As String
					For Each singleStr In Split(oneStr, vbLf)
						oneLine.Add(singleStr)
					Next
				Next
				Lines = New ArrayList
				For Each line In oneLine
					Dim printStr As String
					For Each printStr In Split(line, vbCr)
						Lines.Add(printStr)
					Next
				Next
				reader.Close()
			End If
		Catch ex As Exception
		End Try
	End Sub
	Public Function FileNameWithoutDirectory() As String
		' Backslash and slash count as separators; a name without one comes back whole.
		Dim result() As String = Me.FileName.Split("\"c, "/"c)
		' UBound selects the last segment, so a name ending in a separator returns an empty
		' string.
		Return result(UBound(result))
	End Function
End Class
