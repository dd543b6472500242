' Abstract base for objects loaded from a source file. Constructing with a name trims it, the
' FileName setter derives Directory, and ReadFile loads the text into Lines with one entry per
' line. Exceptions during reading are swallowed, and a file that does not exist yields an empty
' Lines list.
Option Explicit On

Imports System.IO
Imports System.Text

Public MustInherit Class VBFileObject
   Inherits VBConverterObject

   Private m_FileName As String
   Private m_Lines As ArrayList
   Private m_Directory As String

   Protected Sub New()
   End Sub

   Protected Sub New(ByVal fileName As String)
      Me.FileName = fileName.Trim

      Try
         ' Any exception from ReadFile, including an overriding version, is discarded here, so a
         ' read failure does not abort construction.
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

         ' While we are at it, initialize Directory
         Directory = Path.GetDirectoryName(m_FileName)
      End Set
   End Property

   Public Overridable Sub ReadFile()
      Try
         If Not File.Exists(FileName) Then
            Lines = New ArrayList
            Return
         End If
         Dim g As New StreamReader(FileName, Encoding.Default)
         ' Splitting on CRLF before LF and CR keeps each Windows line ending from producing an
         ' extra empty entry: "a" CRLF "b" gives "a" and "b". LF-only and CR-only endings are
         ' split by the two later passes.
         Dim str As String() = Split(g.ReadToEnd(), vbCrLf)
         Dim lst As New ArrayList
         Dim strstr As String
         For Each strstr In str
            For Each strstr2 As String In Split(strstr, vbLf)
               lst.Add(strstr2)
            Next strstr2
         Next strstr
         Lines = New ArrayList
         For Each s As String In lst
            For Each s2 As String In Split(s, vbCr)
               Lines.Add(s2)
            Next s2
         Next s
         g.Close()
      Catch ex As Exception
      End Try
   End Sub

   Public Function FileNameWithoutDirectory() As String
      ' Returns the text after the last backslash, so "C:\src\Form1.vb" gives "Form1.vb". A name
      ' with no backslash is returned whole.
      Dim a() As String = Split(Me.FileName, "\")
      Return a(UBound(a))
   End Function

End Class
