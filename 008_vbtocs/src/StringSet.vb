''' <summary>
''' String set backed by a Hashtable whose keys are the strings and whose values are unused
''' placeholders. When CaseSensitive is false, Add and Contains both upper-case the key, so
''' membership ignores case.
''' </summary>
Public NotInheritable Class StringSet

	Private m_Collection As Hashtable
	Private m_CaseSensitive As Boolean
	
	Public Sub New()
        m_Collection = New Hashtable()
		
	End Sub
	
	Public Sub New(ByVal caseSensitive As Boolean)
		Me.New()
		Me.CaseSensitive = caseSensitive
		
	End Sub
	
	''' <summary>
	''' Changing this does not re-key existing entries, so later lookups apply the new casing rule
	''' to keys stored under the old one.
	''' </summary>
	Public Property CaseSensitive() As Boolean
		Get
			Return m_CaseSensitive
		End Get
		Set(ByVal Value As Boolean)
			m_CaseSensitive = Value
		End Set
	End Property
	
	Public Property Collection() As Hashtable
		Get
			Return m_Collection
		End Get
		Set(ByVal Value As Hashtable)
			m_Collection = Value
		End Set
	End Property
	
	Public Sub Add(ByVal str As String)
		Dim keyString As String
		keyString = str
		If Not CaseSensitive Then keyString = keyString.ToUpper()
		' Duplicates are ignored. In case-insensitive mode, Add("abc") followed by Add("ABC")
		' stores the single key ABC.
		If Not Collection.ContainsKey(keyString) Then Collection.Add(keyString, 1)
	End Sub
	
	Public Function Contains(ByVal str As String) As Boolean
		Dim keyString As String
		keyString = str
		If Not CaseSensitive Then keyString = keyString.ToUpper()
		If Collection.ContainsKey(keyString) Then Return True
		Return False
	End Function
	
End Class
