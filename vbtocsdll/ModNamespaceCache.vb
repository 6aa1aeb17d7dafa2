''' <summary>
''' Caches System and Microsoft namespace names under upper-cased keys, holding each name's
''' first-seen spelling, so lookups through NamespaceCacheContains and NamespaceCacheValue ignore
''' case.
''' </summary>
Public Module ModNamespaceCache

    ' For all namespace lookups, for optimization
    Private m_NamespaceCache As New Hashtable
    ' Monitor namespace cache efficiency
    Public NamespaceCacheMatches As Integer = 0
    Public NamespaceCacheNonMatches As Integer = 0

    Public Sub AddToNamespaceCache(namespaceName As String)

        ' Cache System.* and Microsoft.* namespaces to speed lookup time
        If namespaceName = "System" OrElse namespaceName = "Microsoft" OrElse namespaceName Like "System.*" OrElse namespaceName Like "Microsoft.*" Then
            Dim namespaceKey As String = namespaceName.ToUpper
            ' Hashtable.Add throws on a duplicate key, so a later spelling differing only in case
            ' is skipped and the first one stays.
            If Not m_NamespaceCache.ContainsKey(namespaceKey) Then
                m_NamespaceCache.Add(namespaceKey, namespaceName)
            End If
        End If

    End Sub
    Public Function NamespaceCacheContains(namespaceName As String) As Boolean

        Return m_NamespaceCache.ContainsKey(namespaceName.ToUpper)

    End Function
    Public Function NamespaceCacheValue(namespaceName As String) As String

        ' A missing key yields Nothing and ToString then throws, so check NamespaceCacheContains
        ' first.
        Return m_NamespaceCache(namespaceName.ToUpper).ToString

    End Function

    Public Sub PrintNamespaceCacheStatistics()

    End Sub

End Module
