''' <summary>
''' Set of strings kept as the keys of a Hashtable, with an optional case-insensitive mode that
''' upper-cases each string before it is added or looked up. Add and Contains share that
''' normalisation, so CaseSensitive should be fixed before strings are added. Switching it later
''' means keys stored in upper case no longer match mixed-case lookups.
''' </summary>
Public NotInheritable Class StringSet
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal caseSensitive As Boolean)
        Me.New()
        Me.CaseSensitive = caseSensitive
    End Sub

    Private m_Collection As New Collections.Hashtable
    Private m_CaseSensitive As Boolean

    Public Property CaseSensitive() As Boolean
        Get
            Return Me.m_CaseSensitive
        End Get
        Set(ByVal Value As Boolean)
            Me.m_CaseSensitive = Value
        End Set
    End Property

    Property Collection() As Collections.Hashtable
        Get
            Return Me.m_Collection
        End Get
        Set(ByVal Value As Collections.Hashtable)
            Me.m_Collection = Value
        End Set
    End Property

    Sub Add(ByVal str As String)
        Dim s As String
        s = str
        If Not CaseSensitive Then
            s = s.ToUpper
        End If
        ' Adding a duplicate leaves the set unchanged instead of letting Hashtable.Add throw on an
        ' existing key.
        If Collection.ContainsKey(s) Then
            ' do nothing
        Else
            Collection.Add(s, 1)
        End If
    End Sub

    Function Contains(ByVal str As String) As Boolean
        Dim s As String
        s = str
        If Not CaseSensitive Then
            s = s.ToUpper
        End If
        If Collection.ContainsKey(s) Then
            Return True
        End If
        Return False
    End Function

End Class
