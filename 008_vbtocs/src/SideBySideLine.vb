Option Explicit On 

''' <summary>
''' Pairs one VB line with its converted line and their line numbers.
''' </summary>
Public NotInheritable Class SideBySideLine
    Inherits VBConverterObject
    ''' <summary>
    ''' Backing fields for the plain properties below; until they are set, both texts are Nothing
    ''' and both line numbers are 0.
    ''' </summary>
    Private m_VbText As String, m_CsText As String, m_VbLineNbr As Integer, m_CsLineNbr As Integer
    Public Property VbText() As String
        Get
            Return m_VbText
        End Get
        Set(ByVal Value As String)
            m_VbText = Value
        End Set
    End Property
    Public Property CsText() As String
        Get
            Return m_CsText
        End Get
        Set(ByVal Value As String)
            m_CsText = Value
        End Set
    End Property
    Public Property VbLineNbr() As integer
        Get
            Return m_VbLineNbr
        End Get
        Set(ByVal Value As Integer)
            m_VbLineNbr = Value
        End Set
    End Property
    Public Property CsLineNbr() As Integer
        Get
            Return m_CsLineNbr
        End Get
        Set(ByVal Value As Integer)
            m_CsLineNbr = Value
        End Set
    End Property

End Class

'''class SideBySideCodeTable
Public Class SideBySideCodeTable
	Inherits DatabaseTable
	'''constructor SideBySideCodeTable()
	Public Sub New()
		MyBase.New()
	End Sub
	'''constructor SideBySideCodeTable(int)
	Public Sub New(ByVal id As Integer)
		MyBase.New(id)
	End Sub
	'''constructor SideBySideCodeTable(hashtable)
	Public Sub New(ByVal row As Hashtable)
		MyBase.New(row)
	End Sub
	''' <summary>
	''' Overrides the DatabaseTable member that names the table; the properties below read and write
	''' columns of this same table.
	''' </summary>
	Overrides Function TableName() As String
		Return "SideBySideCode"
	End Function
	Property CSLineNbr() As Integer
		Get
			' Column names used here must match the SideBySideCode columns exactly.
			Return CInt(row("CSLineNbr"))
		End Get
		Set(ByVal Value As Integer)
			' Writes go through SetRowValue with the same column key the getter reads, so a
			' renamed column must change in both places.
			SetRowValue("CSLineNbr", Value)
		End Set
	End Property
	Property CSLineText() As String
		Get
			' CStr converts whatever the row holds under this key, so the getter relies on the
			' column being present and convertible.
			Return CStr(row("CSLineText"))
		End Get
		Set(ByVal Value As String)
			SetRowValue("CSLineText", Value)
		End Set
	End Property
	Property VBLineNbr() As Integer
		Get
			' CInt rounds a non-integral stored value to the nearest even integer on ties, so 2.5
			' reads back as 2 and 3.5 as 4.
			Return CInt(row("VBLineNbr"))
		End Get
		Set(ByVal Value As Integer)
			SetRowValue("VBLineNbr", Value)
		End Set
	End Property
	Property VBLineText() As String
		Get
			Return CStr(row("VBLineText"))
		End Get
		Set(ByVal Value As String)
			SetRowValue("VBLineText", Value)
		End Set
	End Property
End Class
'''end class
