''' <summary>
''' A collection of references to assemblies in a project.
''' </summary>
Public NotInheritable Class AssemblyReferenceCollection

  ''' <summary>
  ''' Contents keeps references in insertion order and ContentsDict indexes the same references by
  ''' upper-cased Name. Add and Remove change both, so lookups and enumeration stay in step.
  ''' </summary>
  Public Contents As New List(Of AssemblyReference)
  Public ContentsDict As New Dictionary(Of String, AssemblyReference)
  Public Sub Add(ar As AssemblyReference)
    ' Dictionary.Add throws on a repeated key before the list is touched, so a second reference
    ' whose name differs only in case never reaches Contents.
    ContentsDict.Add(ar.Name.ToUpper, ar)
    Contents.Add(ar)
  End Sub
  Public Sub Remove(ar As AssemblyReference)
    Contents.Remove(ar)
    ContentsDict.Remove(ar.Name.ToUpper)
  End Sub

  Public Sub ClearKeywordCache()
    _keywordCache = Nothing
  End Sub
  ''' <summary>
  ''' Filled lazily by the Namespaces getter. Add and Remove do not reset it, so a table built
  ''' earlier stays until the setter replaces it.
  ''' </summary>
  Private m_Namespaces As Hashtable
  ''' <summary>
  ''' This property is used to access a list of all
  ''' ExternalNamespace objects accross all assemblies.
  ''' </summary>
  Public Property Namespaces() As Hashtable
    Get
      Try
        If IsNothing(m_Namespaces) Then
          m_Namespaces = New Hashtable()
          For Each ar As AssemblyReference In Contents
            Dim ea As ExternalAssembly = ar.ExternalAssembly
            If Not ea Is Nothing Then
              For Each k As String In ea.Namespaces.Keys
                ' When two assemblies declare the same namespace, the one earlier in Contents wins
                ' and the later entries are skipped.
                If Not m_Namespaces.Contains(k) Then
                  m_Namespaces.Add(k, ea.Namespaces(k))
                End If
              Next
            End If
          Next
        End If
        Return m_Namespaces
      Catch ex As Exception
        HandleException(ex)
        ' After a failure the partly built table is returned, and because it is no longer Nothing,
        ' later calls return it without rebuilding.
        Return m_Namespaces
      End Try
    End Get
    Set(ByVal Value As Hashtable)
      m_Namespaces = Value
    End Set
  End Property

  'an optimisation to request dll load the keyword cache when project loaded
  ' otherwise first request can be slow
  Public Sub PopulateKeywordCache(pr As VBProjectFile)
    ' Recreates the cache if ClearKeywordCache has set it to Nothing.
    If _keywordCache Is Nothing Then _keywordCache = New KeywordCache2()
    _keywordCache.PopulateFrom(pr)
  End Sub
  Public Function ContainsAssemblyNamed(name As String) As Boolean
    Return GetAssemblyNamed(name) IsNot Nothing
  End Function
  Public Function GetAssemblyNamed(name As String) As AssemblyReference
    Dim ar As AssemblyReference = Nothing
    ' Trimming and upper-casing make " system.xml " find a reference named "System.Xml".
    name = name.Trim
    Me.ContentsDict.TryGetValue(name.ToUpper, ar)
    Return ar
  End Function
  Public Function RemoveAssembly(ByVal fileName As String) As Boolean
    ' Only the text after the last backslash is compared, ignoring case, so "C:\a\Foo.dll" matches
    ' a reference whose FileName is "D:\b\FOO.DLL". Only the first match is removed.
    Dim parts As String() = Split(fileName, "\")
    Dim terminatingString As String = parts(parts.Length - 1).ToUpper
    Dim matches = New List(Of AssemblyReference)()
    For Each ar In Contents
      parts = Split(ar.FileName, "\")
      If parts(parts.Length - 1).ToUpper = terminatingString Then
        matches.Add(ar)
        Exit For
      End If
    Next
    If matches.Count > 0 Then
      Remove(matches(0))
      Return True
    End If
    Return False
  End Function
  'reference objects can be optimised by getting the relevant assembly references only
  'as dictionary items from the keyword cache
  Default Public ReadOnly Property ResolveTerm(term As Term, Optional identifier As String = "") As Boolean
    Get
      Try
        Dim assrefs As ArrayList = Nothing
        Dim uterm As String = term.Name.ToUpper
        ' With no keyword cache, for example after ClearKeywordCache, no term resolves.
        If _keywordCache Is Nothing Then Return False
        If _keywordCache.Contains(uterm) Then
          assrefs = _keywordCache.GetAssemblyRefrences(uterm)
          If _keywordCache.Contains(identifier.ToUpper) Then
            assrefs.AddRange(_keywordCache.GetAssemblyRefrences(identifier.ToUpper))
          End If
        Else
          If _keywordCache.Contains(identifier.ToUpper) Then
            assrefs = _keywordCache.GetAssemblyRefrences(identifier.ToUpper)
          Else
            Return False
          End If
        End If
        ' The first reference that resolves the term is swapped into index 0 of assrefs. A hit at
        ' index 3, for example, trades places with the one at 0, so if this list is looked up
        ' again that reference is tried first.
        Dim i As Integer = 0
        For Each art As AssemblyReference In assrefs
          ' References whose art(True) gives Nothing are passed over without stopping the search.
          If art(True) IsNot Nothing AndAlso art(True).ResolveTerm(term, identifier) Then
            If i > 0 Then
              Dim tmp As AssemblyReference = CType(assrefs(0), AssemblyReference)
              assrefs(0) = assrefs(i)
              assrefs(i) = tmp
            End If
            Return True
          End If
          i += 1
        Next
        Return False
      Catch ex As Exception
        HandleException(ex)
        Return False
      End Try
    End Get
  End Property
  Private Function ResolveType(t As Type, term As Term, identifier As String) As Boolean
    Dim et As ExternalType = New ExternalType(t)
    Return et.ResolveTerm(term, identifier)
  End Function
  Public Function DefinitionForType(typeName As String) As IIdentifierDefinition
    Try
      Dim result As Type = Nothing
      ' Stops at the first assembly whose GetType finds the name. An exception from one reference,
      ' such as a Nothing ExternalAssembly, is swallowed and the next is tried.
      For Each ar In Contents
        If result Is Nothing Then
          Try
            result = ar.ExternalAssembly.Assembly.GetType(typeName)
            If result IsNot Nothing Then
              Return New ExternalType(result)
            End If
          Catch
          End Try
        End If
      Next
      Return Nothing
    Catch ex As Exception
      HandleException(ex)
      Return Nothing
    End Try
  End Function
  Public Function ClassesNamed(className As String) As ArrayList
    Dim result As New ArrayList
    Try
      ' Generic names become their CLR form with their arity. "List<T>" becomes "List`1", and
      ' "Dictionary<K,V>" becomes "Dictionary`2".
      Dim loc As Integer = InStr(className, "<")
      If loc > 0 Then
        Dim arity As Integer = 1
        Dim depth As Integer = 0
        ' InStr is 1-based, so Substring(loc) starts just after the first "<". For
        ' "Dictionary<K,List<T>>" the comma after K is at depth 0 and counts, giving arity 2,
        ' while commas inside List<...> would sit at depth 1 and not count. Left then keeps
        ' "Dictionary", giving "Dictionary`2".
        For Each c As Char In className.Substring(loc)
          If c = "<"c Then depth += 1
          If c = ">"c Then depth -= 1
          If c = ","c AndAlso depth = 0 Then arity += 1
        Next
        className = Left(className, loc - 1) & "`" & arity
      End If
      For Each ar In Contents
        result.AddRange(ar.ClassesNamed(className))
      Next
      Return result
    Catch ex As Exception
      HandleException(ex)
      Return result
    End Try
  End Function
  Public Sub New()
  End Sub
  <CLSCompliant(False)>
  Private _keywordCache As IKeywordCache = New KeywordCache2()
End Class
