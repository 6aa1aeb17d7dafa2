''' <summary>
''' The cache of logical lines, keyed like the term and identifier caches (ModTermDict,
''' ModIdentifierReferenceTokenDict). frmFindCachingIssues empties and restores it, with the other
''' two, to find which cached entry makes a conversion fail.
''' </summary>
Public Module ModLogicalLineDict
    Public LlDict As New Dictionary(Of String, String)
End Module
