' Maps upper-case keywords (namespace segments, dotted namespace prefixes, type names and member
' names) to the assembly references that define them. PopulateFrom walks a project's references
' one at a time. For each reference it either replays the keys from that assembly's keyword cache
' file, or reflects over the assembly and its external modules. Reflected keys go into the
' dictionary through AddKeyword and into a per-assembly Hashtable, which is then written out as
' the cache file. Keys added this way are upper case, and the dictionary compares
' case-sensitively, so lookups must be upper-cased too.
Option Explicit On

Public Class KeywordCache2
    Implements IKeywordCache
    <CLSCompliant(False)>
    Dim _keywordCache As New Generic.Dictionary(Of String, ArrayList)

    Public Sub Add(key As String, list As ArrayList) Implements IKeywordCache.Add
        ' Dictionary.Add throws if the key is already present, so callers must check Contains
        ' first.
        _keywordCache.Add(key, list)
    End Sub

    Public Function Contains(key As String) As Boolean Implements IKeywordCache.Contains
        Return _keywordCache.ContainsKey(key)
    End Function

    Public Function GetAssemblyRefrences(key As String) As ArrayList Implements IKeywordCache.GetAssemblyRefrences
        ' Throws KeyNotFoundException for an absent key, which is why AddKeyword calls Contains
        ' before this.
        Return _keywordCache(key)
    End Function


    Public Sub PopulateFrom(pr As VBProjectFile) Implements IKeywordCache.PopulateFrom
        Try
            Dim m_a As New ArrayList
            'in project mode the assembly references are read only once and do not change after the reading 
            'save each assembly in an array list and search for modifications
            For Each a As AssemblyReference In pr.References.Contents
                ' The overload catches its own errors, so one failing reference does not stop the
                ' rest; the outer catch only covers failures while enumerating pr.References.
                PopulateFrom(pr, a)
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub PopulateFrom(pr As VBProjectFile, a As AssemblyReference)

        Try
            ' h collects every key recorded for this assembly. It is what gets serialized to the
            ' cache file, and all its values are 0.
            Dim h As New Hashtable
            If pr IsNot Nothing AndAlso pr.MultiProjectConversion = False Then pr.RaiseConversionEvent(ConversionEventType.StatusMessage, Nothing, Nothing, "Reading assembly " + a.Name)

            Dim fname = a.KeywordCacheFileName

            'save the classes and method names for an assembly to improve loading performance
            Try
                ' When the cache file exists, its keys are replayed and reflection is skipped. If
                ' reading fails, the error is reported and execution falls through to reflection,
                ' but because the file still exists the final write step leaves it unchanged.
                If IO.File.Exists(fname) Then
                    Dim b As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
                    b.Binder = New KeywordCacheBinder
                    Using s As New IO.FileStream(fname, IO.FileMode.Open, IO.FileAccess.Read)
                        h = DirectCast(b.Deserialize(s), Hashtable)
                    End Using

                    For Each key As String In h.Keys
                        AddKeyword(key, a)
                    Next

                    Return
                End If
            Catch ex As Exception
                HandleException(ex)
            End Try

            ' Without a loaded assembly, nothing beyond the cache file is recorded and no file is
            ' written.
            If a(True) Is Nothing Then Return
            If a(True).Assembly Is Nothing Then Return


            'add all class names. 
            'add all namespace segments

            Try
                Dim atypes As Type() = GetTypes(a(True).Assembly)
                For Each t As Type In atypes
                    Try
                        Dim kw = t.FullName.ToUpper
                        ' A type whose full upper-case name is already a key, from this or any
                        ' other assembly, is skipped entirely, including its segments.
                        If _keywordCache.ContainsKey(kw) Then Continue For
                        Dim spl = kw.Split("."c)

                        Dim sb As New Text.StringBuilder

                        ' For SYSTEM.COLLECTIONS.GENERIC.LIST`1 this adds SYSTEM, COLLECTIONS,
                        ' GENERIC and LIST`1, plus the prefixes SYSTEM.COLLECTIONS,
                        ' SYSTEM.COLLECTIONS.GENERIC and the full name. The prefix at i = 0 equals
                        ' the first segment, so it is not added twice.
                        For i As Integer = 0 To spl.Length - 1
                            If i > 0 Then sb.Append(".")
                            If h.Contains(spl(i)) = False Then
                                AddKeyword(spl(i), a)
                                h.Add(spl(i), 0)
                            End If
                            sb.Append(spl(i))
                            If i > 0 AndAlso h.Contains(sb.ToString) = False Then
                                AddKeyword(sb.ToString, a)
                                h.Add(sb.ToString, 0)
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                Next
            Catch ex As Exception

            End Try

            'methods of all classes
            Try
                ' Member names are added bare, without their type or namespace, so the same name
                ' from many modules shares one key.
                For Each em As ExternalModule In a(True).ExternalModules.Contents
                    Try
                        ' The module name goes into the cache and into h, so it is also written to
                        ' the cache file.
                        AddKeyword(em.Name.ToUpper, a)
                        HashTableAdd(h, em.Name.ToUpper, 0)
                        For Each mi As Reflection.EventInfo In em.m_Type.GetEvents
                            AddKeyword(mi.Name.ToUpper, a)
                            HashTableAdd(h, mi.Name.ToUpper, 0)
                        Next
                        For Each mi As Reflection.FieldInfo In em.m_Type.GetFields
                            AddKeyword(mi.Name.ToUpper, a)
                            HashTableAdd(h, mi.Name.ToUpper, 0)
                        Next
                        For Each mi As Type In em.m_Type.GetInterfaces
                            AddKeyword(mi.Name.ToUpper, a)
                            HashTableAdd(h, mi.Name.ToUpper, 0)
                        Next
                        For Each mi As Reflection.MemberInfo In GetMembers(em.m_Type, Reflection.BindingFlags.Default)
                            AddKeyword(mi.Name.ToUpper, a)
                            HashTableAdd(h, mi.Name.ToUpper, 0)
                        Next
                        For Each mi As Reflection.MethodInfo In em.m_Type.GetMethods
                            AddKeyword(mi.Name.ToUpper, a)
                            HashTableAdd(h, mi.Name.ToUpper, 0)
                        Next
                        For Each mi As Reflection.PropertyInfo In em.m_Type.GetProperties
                            AddKeyword(mi.Name.ToUpper, a)
                            HashTableAdd(h, mi.Name.ToUpper, 0)
                        Next
                        For Each ti As Type In em.m_Type.GetNestedTypes()
                            AddKeyword(ti.Name.ToUpper, a)
                            HashTableAdd(h, ti.Name.ToUpper, 0)
                        Next
                    Catch ex As Exception

                    End Try
                Next
            Catch ex As Exception

            End Try


            Try
                ' The file is written only when missing, so an existing cache file is never
                ' refreshed here.
                If IO.File.Exists(fname) = False Then
                    Dim b As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
                    Dim s As New IO.FileStream(fname, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
                    b.Serialize(s, h)
                    s.Close()
                End If
            Catch ex As Exception
                HandleException(ex)
            End Try
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    Private Sub AddKeyword(key As String, a As AssemblyReference)
        If Contains(key) Then
            Dim list = GetAssemblyRefrences(key)
            ' Uses reference identity, so two distinct AssemblyReference objects for the same
            ' assembly are both listed.
            For Each x As AssemblyReference In list
                If x Is a Then Return
            Next
            list.Add(a)
        Else
            Dim l = New ArrayList
            l.Add(a)
            _keywordCache.Add(key, l)
        End If
    End Sub

    'only the types of a keyword cache file may be read back
    Private NotInheritable Class KeywordCacheBinder
        Inherits System.Runtime.Serialization.SerializationBinder

        ''' <summary>
        ''' Hashtable serialization stores its comparer and hash provider, its keys and values as
        ''' Object arrays, its load factor as Single and sizes as Integer; the keys here are String
        ''' and the values Integer.
        ''' </summary>
        Private Shared ReadOnly AllowedTypes As Type() = {GetType(Hashtable), GetType(IComparer), GetType(IHashCodeProvider), GetType(IEqualityComparer), GetType(Object()), GetType(String), GetType(Integer), GetType(Single)}

        ''' <summary>
        ''' Matches on the full type name only and ignores assemblyName. Any other type throws
        ''' SerializationException, which the caller reports before falling back to reflection.
        ''' </summary>
        Public Overrides Function BindToType(assemblyName As String, typeName As String) As Type
            For Each allowed As Type In AllowedTypes
                If allowed.FullName = typeName Then Return allowed
            Next
            Throw New System.Runtime.Serialization.SerializationException("Unexpected type in keyword cache: " & typeName)
        End Function
    End Class

End Class
