Public Module ModNamespaceCache

#Region "Member Variables"

    '---------------------------------------------------------------------------
    '   This class manages the relationships between a namespace and possible
    '   namespace that it is contained within. A namespace may be contained
    '   in more than one other namespace. For instance, System.IO and 
    '   System.Text are both namespaces contained in System.
    '---------------------------------------------------------------------------

    '---------------------------------------------------------------------------
    '   Initializations. To avoid having to check if the collection has been
    '   made, we just do it at creation.
    '---------------------------------------------------------------------------
    Private m_NamespaceCache As New Hashtable
    Public NamespaceCacheMatches As Integer
    Public NamespaceCacheNonMatches As Integer

#End Region

#Region "Public Methods"

    Public Sub AddToNamespaceCache(ByVal namespaceName As String)
    End Sub

    Public Function NamespaceCacheContains(ByVal namespaceName As String) As Boolean
        ' Keys are upper-cased so lookups ignore case, as VB names do. A Nothing name throws here
        ' from ToUpper.
        Return m_NamespaceCache.ContainsKey(namespaceName.ToUpper())
    End Function

    Public Function NamespaceCacheValue(ByVal namespaceName As String) As String
        ' A missing key gives Nothing from the Hashtable, and ToString then throws, so check
        ' NamespaceCacheContains first.
        Return m_NamespaceCache.Item(namespaceName.ToUpper()).ToString()
    End Function

    Public Sub PrintNamespaceCacheStatistics()
    End Sub

#End Region


End Module
