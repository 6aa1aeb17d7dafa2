' String-keyed cache of assembly-reference ArrayLists that can be filled from a VBProjectFile.
Imports System.Collections

Public Interface IKeywordCache
    Function GetAssemblyRefrences(ByVal key As String) As ArrayList
    Sub Add(ByVal key As String, ByVal list As ArrayList)
    Function Contains(ByVal key As String) As Boolean
    Sub PopulateFrom(ByVal pr As VBProjectFile)

End Interface
