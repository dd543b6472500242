' Gives typed access to one row of the File database table. Each property reads a column from the
' row hashtable and writes through SetRowValue, and IsVBFile classifies the file by its extension.
Option Strict Off
Option Explicit On
Public Class FileTable
	Inherits DatabaseTable
	
	#Region "Standard Class Code"
	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal id As Integer)
		MyBase.New(id)
	End Sub
	Public Sub New(ByVal row As System.Collections.Hashtable)
		MyBase.New(row)
	End Sub
	#End Region
	
	Public Overrides Function TableName() As String
		Return "File"
	End Function
	
	Public Property CreatedDate() As Date
		Get
			Return CType(row("CreatedDate"), Date)
		End Get
		Set(ByVal newValue As Date)
			SetRowValue("CreatedDate", newValue)
		End Set
	End Property
	
	Public Property CSLinesOfCode() As Integer
		Get
			Return CType(row("CSLinesOfCode"), Integer)
		End Get
		Set(ByVal newValue As Integer)
			SetRowValue("CSLinesOfCode", newValue)
		End Set
	End Property
	
	Public Property Name() As String
		Get
			' Only Name tolerates a missing or non-string value by returning an empty string; the
			' other getters let the cast error reach the caller.
			Try
				Return CType(row("Name"), String)
			Catch ex As System.Exception
				Return ""
			End Try
		End Get
		Set(ByVal newValue As String)
			SetRowValue("Name", newValue)
		End Set
	End Property
	
	Public Property NameWithoutDirectory() As String
		Get
			Return CType(row("NameWithoutDirectory"), String)
		End Get
		Set(ByVal newValue As String)
			SetRowValue("NameWithoutDirectory", newValue)
		End Set
	End Property
	
	Public Property VBLinesOfCode() As Integer
		Get
			Return CType(row("VBLinesOfCode"), Integer)
		End Get
		Set(ByVal newValue As Integer)
			SetRowValue("VBLinesOfCode", newValue)
		End Set
	End Property
	
	Public Function IsVBFile() As Boolean
		Try
			' Upper-casing first makes the test case-insensitive, so Form1.vb and FORM1.VB match
			' while Form1.vbproj does not. A failure reading the column counts as not a VB file.
			If NameWithoutDirectory.Trim.ToUpper Like "*.VB" Then Return True
			Return False
		Catch ex As System.Exception
			Return False
		End Try
	End Function
	
End Class
