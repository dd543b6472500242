''' <summary>
''' Keeps a Hashtable whose lookups upper-case the name first, so 'System.IO' and 'system.io' hit
''' the same entry; NamespaceCacheValue expects the key to exist, as checked by
''' NamespaceCacheContains.
''' </summary>
Public Module ModNamespaceCache
    Private m_NamespaceCache As New Hashtable
    Public NamespaceCacheMatches As Integer = 0
    Public NamespaceCacheNonMatches As Integer = 0
    Public Sub AddToNamespaceCache(ByVal namespaceName As String)
    End Sub
    Public Function NamespaceCacheContains(ByVal namespaceName As String) As Boolean
        Return m_NamespaceCache.ContainsKey(namespaceName.ToUpper)
    End Function
    Public Function NamespaceCacheValue(ByVal namespaceName As String) As String
        Return m_NamespaceCache(namespaceName.ToUpper).ToString
    End Function
    Public Sub PrintNamespaceCacheStatistics()
    End Sub
End Module
