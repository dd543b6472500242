' Captures a summary of one converted VBFile for reporting. The constructor copies the source
' name, the physical line count and the target line counts, wraps each compiler error in a
' CompilerErrorInfo, and builds the output path. It also takes the file's resolution-error list
' and points each error back at this object. Accuracy is derived from the target-line counts on
' demand.
Option Explicit On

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
   Private m_VBProjectFileInfo As VBProjectFileInfo

   Public Sub New(ByVal file As VBFile, ByVal projectInfo As VBProjectFileInfo)
      FileName = file.FileName
      FileNameWithoutDirectory = file.FileNameWithoutDirectory()
      NbrLines = file.PhysicalLines.ContentsCount
      NbrTargetLines = file.NbrTargetLines()
      NbrTargetLinesInError = file.NbrTargetLinesInError()
      VBProjectFileInfo = projectInfo
      CompilerErrors = New ArrayList
      Dim prjError As CompilerError
      ' Each CompilerError is converted into a CompilerErrorInfo, so this list holds info objects
      ' rather than the original errors.
      For Each prjError In file.CompilerErrors.Contents
         CompilerErrors.Add(New CompilerErrorInfo(prjError))
      Next prjError
      ' TargetDirectory is joined directly to TargetFileName with no separator added, so any path
      ' separator between them must already end TargetDirectory.
      TargetLanguageFileName = file.Project.TargetDirectory() & file.TargetFileName()
      ResolutionErrors = file.ResolutionErrors
      ' Each resolution error gets its FileInfo set to this object, linking it back to the summary
      ' that holds it.
      For Each r As ResolutionError In ResolutionErrors
         r.FileInfo = Me
      Next r
   End Sub

   Public Property VBProjectFileInfo() As VBProjectFileInfo
      Get
         Return m_VBProjectFileInfo
      End Get
      Set(ByVal Value As VBProjectFileInfo)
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
      ' A file with no target lines reports "0%" instead of dividing by zero.
      If NbrTargetLines = 0 Then Return "0%"
      ' FormatPercent scales by 100 and keeps two decimals: 200 target lines with 5 in error gives
      ' 1 - 5/200 = 0.975, shown as "97.50%".
      Return FormatPercent(1 - NbrTargetLinesInError / NbrTargetLines, 2)
   End Function

   Public Function PctAccurate() As Single
      Try
         ' The number comes from reparsing the formatted string, so the result is on a 0–100 scale
         ' rather than a fraction. For example, "97.50%" becomes 97.5, and any conversion failure
         ' returns 0.
         Dim pct As String = PctAccurateString()
         pct = Replace(pct, "%", "")
         Return CSng(pct)
      Catch
         Return 0
      End Try
   End Function

End Class   ' VBFileInfo
