''' <summary>
''' Maps upper-cased names found in referenced assemblies to the list of assembly references that
''' supply them. PopulateFrom fills the map by reflecting over each reference's types, adding every
''' dotted segment and prefix of each full name, and then every member name of the reference's
''' external modules. AddKeyword performs each insertion. Contains and GetAssemblyRefrences use the
''' stored keys directly, so callers must pass upper-cased names.
''' </summary>
Public Class KeywordCache
    Implements IKeywordCache
    ''' <summary>
    ''' Keys are upper-cased names. Values are ArrayLists of AssemblyReference objects, with each
    ''' reference listed at most once per key.
    ''' </summary>
    <CLSCompliant(False)>
    Private _keywordCache As System.Collections.Hashtable

    Public Sub New()
        _keywordCache = New System.Collections.Hashtable
    End Sub

    Public Sub Add(ByVal key As String, ByVal list As System.Collections.ArrayList) Implements IKeywordCache.Add
        _keywordCache.Add(key, list)
    End Sub

    Public Function Contains(ByVal key As String) As Boolean Implements IKeywordCache.Contains
        ' The Hashtable lookup is case-sensitive, so only an upper-cased key finds the entries
        ' that AddKeyword stores.
        Return _keywordCache.Contains(key)
    End Function

    Public Function GetAssemblyRefrences(ByVal key As String) As System.Collections.ArrayList Implements IKeywordCache.GetAssemblyRefrences
        ' Returns Nothing when the key is absent.
        Return DirectCast(_keywordCache(key), System.Collections.ArrayList)
    End Function

    Public Sub PopulateFrom(ByVal pr As VBProjectFile) Implements IKeywordCache.PopulateFrom
        ' Errors are absorbed at every level: the whole loop, each reference, each type and each
        ' external module. One unreadable assembly or type therefore only loses its own names.
        Try
            For Each ar As AssemblyReference In pr.References.Contents
                Try
                    ' Tracks the names already added for this reference alone, so a namespace
                    ' segment shared by many types costs one AddKeyword call per reference.
                    Dim types As New System.Collections.Hashtable
                    pr.RaiseConversionEvent(ModCommon.ConversionEventType.StatusMessage, Nothing, Nothing, "Reading assembly " & ar.Name)

                    ' Both the type scan and the external-module scan require the reference's item
                    ' with a loaded Assembly. Otherwise the reference contributes nothing.
                    If Not ar.Item(True) Is Nothing AndAlso Not ar.Item(True).Assembly Is Nothing Then
                        Try
                            For Each t As Type In ModMain.GetTypes(ar.Item(True).Assembly)
                                Try
                                    Dim fn As String = t.FullName.ToUpper
                                    ' A full name that is already cached, whether from this
                                    ' reference or an earlier one, is skipped entirely.
                                    If Not _keywordCache.Contains(fn) Then
                                        Dim parts As String() = fn.Split(New Char() {"."c})
                                        Dim namespaceName As New System.Text.StringBuilder
                                        'we shouldn't need to desect the full name if the base name is already in the collection
                                        For n As Integer = 0 To parts.Length - 1
                                            If n > 0 Then namespaceName.Append(".")
                                            If types.Contains(parts(n)) = False Then
                                                AddKeyword(parts(n), ar)
                                                types.Add(parts(n), 0)
                                            End If

                                            namespaceName.Append(parts(n))
                                            If n > 0 AndAlso types.Contains(namespaceName.ToString) = False Then
                                                AddKeyword(namespaceName.ToString, ar)
                                                types.Add(namespaceName.ToString, 0)
                                            End If
                                        Next
                                    End If
                                Catch ex As Exception
                                    'Ignore any exceptions for this 1 object
                                End Try
                            Next
                        Catch ex As Exception
                            'Ignore any exceptions for missing variables
                        End Try

                        'Our keywords from the XML file are actually defined in the ExternalModule, not here directly in the references.
                        'Therefore let's merge them in to this collection of possible keywords.
                        Try

                            ' AddKeyword upper-cases these names to match the type names above, as
                            ' Hashtable keys compare case-sensitively.
                            For Each em As ExternalModule In ar.Item(True).ExternalModules.Contents
                                Try
                                    ' Adds the module name, then the names of its events, fields,
                                    ' interfaces, members, methods, properties and nested types.
                                    ' Overloads and repeated names collapse into one key each.
                                    AddKeyword(em.Name, ar)

                                    For Each ei As System.Reflection.EventInfo In em.m_Type.GetEvents
                                        AddKeyword(ei.Name, ar)
                                    Next
                                    For Each fi As System.Reflection.FieldInfo In em.m_Type.GetFields
                                        AddKeyword(fi.Name, ar)
                                    Next
                                    For Each ti As System.Type In em.m_Type.GetInterfaces
                                        AddKeyword(ti.Name, ar)
                                    Next
                                    For Each mi As System.Reflection.MemberInfo In ModMain.GetMembers(em.m_Type, Reflection.BindingFlags.Default)
                                        AddKeyword(mi.Name, ar)
                                    Next
                                    For Each mi As System.Reflection.MethodInfo In em.m_Type.GetMethods
                                        AddKeyword(mi.Name, ar)
                                    Next
                                    For Each pi As System.Reflection.PropertyInfo In em.m_Type.GetProperties
                                        AddKeyword(pi.Name, ar)
                                    Next
                                    For Each t As System.Type In em.m_Type.GetNestedTypes
                                        AddKeyword(t.Name, ar)
                                    Next
                                Catch ex As Exception
                                    'Ignore any exceptions for this 1 object
                                End Try
                            Next
                        Catch ex As Exception
                            'Ignore any exceptions for missing variables
                        End Try
                    End If
                Catch ex As Exception
                    'Ignore any exceptions for this 1 assemblyreference object
                End Try
            Next
        Catch ex As Exception
            'Ignore any exceptions for the entire collection
        End Try
    End Sub

    ''' <summary>
    ''' Upper-cases the key, then appends the reference to the existing list unless that same
    ''' object, compared with Is, is already there. If the key is new, it starts a single-entry
    ''' list.
    ''' </summary>
    Private Sub AddKeyword(ByVal key As String, ByVal a As AssemblyReference)
        key = key.ToUpper
        If Contains(key) Then
            Dim list As System.Collections.ArrayList = GetAssemblyRefrences(key)
            For Each ItemAr As AssemblyReference In list
                If ItemAr Is a Then Exit Sub
            Next
            list.Add(a)
        Else
            Dim list As New System.Collections.ArrayList
            list.Add(a)
            _keywordCache.Add(key, list)
        End If
    End Sub

End Class
