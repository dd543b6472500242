''' <summary>
''' Typed accessors for one row of the File database table. Getters read values straight from the
''' row, and setters write through SetRowValue.
''' </summary>
Public Class FileTable
  Inherits DatabaseTable

  Public Property CreatedDate() As Date
    Get
      Return CDate(row("CreatedDate"))
    End Get
    Set(ByVal Value As Date)
      SetRowValue("CreatedDate", Value)
    End Set
  End Property

  Public Property CSLinesOfCode() As Integer
    Get
      Return CInt(row("CSLinesOfCode"))
    End Get
    Set(ByVal Value As Integer)
      SetRowValue("CSLinesOfCode", Value)
    End Set
  End Property

  Public Property Name() As String
    Get
      ' Only Name falls back to an empty string when the stored value can't be converted, such as
      ' DBNull; the other getters do not catch.
      Try
        Return CStr(row("Name"))
      Catch
        Return ""
      End Try
    End Get
    Set(ByVal Value As String)
      SetRowValue("Name", Value)
    End Set
  End Property

  Public Property NameWithoutDirectory() As String
    Get
      Return CStr(row("NameWithoutDirectory"))
    End Get
    Set(ByVal Value As String)
      SetRowValue("NameWithoutDirectory", Value)
    End Set
  End Property

  Public Property VBLinesOfCode() As Integer
    Get
      Return CInt(row("VBLinesOfCode"))
    End Get
    Set(ByVal Value As Integer)
      SetRowValue("VBLinesOfCode", Value)
    End Set
  End Property

  Public Overrides Function TableName() As String
    Return "File"
  End Function

  Public Function IsVBFile() As Boolean
    Try
      ' A case-insensitive suffix test after trimming, e.g. " Form1.vb " matches while
      ' Form1.vbproj does not; any failure reading the name counts as not a VB file.
      If NameWithoutDirectory.Trim.ToUpper Like "*.VB" Then
        Return True
      End If
      Return False
    Catch
      Return False
    End Try
  End Function

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal id As Integer)
    MyBase.New(id)
  End Sub

  Public Sub New(ByVal row As Hashtable)
    MyBase.New(row)
  End Sub

End Class
