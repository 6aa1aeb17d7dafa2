' Resolves names from translated source against one reflected .NET assembly. It tries, in order,
' the name as a full type name, the name under the reference's current namespace and each parent,
' the assembly's modules, types under the file's and project's imports (for some identifiers
' only), and namespace names. A success writes Definition or IsNamespace and a ResolutionType into
' the Term. A failure is remembered in miss caches: one is shared by all instances and keyed by
' assembly, identifier, project file and source file, and the others are per instance. The module
' type names and the namespace list are each built once, read from a cache file named from the
' assembly reference Id when it exists, otherwise gathered by reflection and written to that file.
Imports System.IO
Imports System.Reflection

Public NotInheritable Class ExternalAssembly
  Inherits ExternalObject

  ' We must be careful caching things within this object, because we
  ' use one object for two actually possibly different projects
  ' which hold not the same namespaces imports ... 

  Public Assembly As Assembly

  Private m_ExternalModules As ExternalModuleCollection

  ' Projekt-übergreifende Namespaces Liste:
  Private m_Namespaces As Hashtable

  ''' <summary>
  ''' Its Id, passed to CacheFileName, names the module and namespace cache files; the parameterless
  ''' constructor leaves it unset.
  ''' </summary>
  Private AssemblyReference As AssemblyReference

  ''' <summary>
  ''' Shared by every instance, with keys of the form FullName + "." + identifier, then the project
  ''' and the file the term is in, whose imports decide the answer. It is only read when caching is
  ''' on, the term has no calling arguments and protected members are excluded.
  ''' </summary>
  Private Shared Rejects As New Dictionary(Of String, Object)

  ' -----------------------------------------------------------------
  ' Constructor
  '
  Public Sub New()
  End Sub
  ' -----------------------------------------------------------------

  ' -----------------------------------------------------------------
  ' Konstruktor mit Parameter
  '
  Public Sub New(ByVal a As Assembly, ByVal ar As AssemblyReference)
    Me.New()
    Assembly = a
    Me.AssemblyReference = ar
  End Sub
  ' -----------------------------------------------------------------

  ' ----------------------------------------
  ' PropertyGet Name
  ' As String
  ' ----------------------------------------

  Private _Name As String = ""

  ''' <summary>
  ''' Takes the text before the first comma of Assembly.FullName and keeps it in _Name, so
  ''' "Lib.Core, Culture=neutral" gives "Lib.Core". An empty _Name counts as not yet computed, so
  ''' with no Assembly the empty result is worked out again on every read.
  ''' </summary>
  Public Overrides ReadOnly Property Name() As String
    Get
      If _Name <> "" Then Return _Name
      If Not IsNothing(Assembly) Then
        Dim s() As String = Assembly.FullName.Split(","c)
        If UBound(s) >= 0 Then
          _Name = s(0)
          Return s(0)
        End If
      End If
      _Name = ""
      Return ""
    End Get
  End Property

  ''' <summary>
  ''' Compares the token value's first Name.Length characters with Name, ignoring case, and on a
  ''' match returns the number of dot-separated parts in Name. For Name "Lib.Core" and value
  ''' "lib.core.Widget" the result is 2; otherwise it is 0.
  ''' </summary>
  Default Public Overloads ReadOnly Property StartingTerm(ByVal t As IdentifierReferenceToken) As Integer
    Get
      If Name().ToUpper = Left(t.Value.ToUpper, Name.ToUpper.Length) Then
        Return Name.Split("."c).Length
      Else
        Return 0
      End If
    End Get
  End Property

  ''' <summary>
  ''' Per-instance miss caches, keyed by term.Term, the token value and the lookup key, so a failed
  ''' lookup is not repeated. The import caches add the project or file whose imports were searched.
  ''' </summary>
  Private _ResolveProjectImportRejects As New Dictionary(Of String, Integer)

  ''' <summary>
  ''' Full type names for which Assembly.GetType returned Nothing. AssemblyGetType checks this
  ''' first, so each miss is looked up only once per instance.
  ''' </summary>
  Private _getTypeRejects As New Dictionary(Of String, Integer)

  Private _ResolveFileImportRejects As New Hashtable

  ' ----------------------------------------
  ' Property ResolveTerm
  '
  Public Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
    Get
      ' The first success returns True at once. A complete miss is stored in the shared Rejects
      ' only when caching is on, the token has no calling arguments and protected members are not
      ' wanted, which are the same three conditions under which Rejects is read.
      Try

        Dim hasCallingArguments As Boolean = False

        If term.Token.IsIdentifierReferenceToken Then
          hasCallingArguments = CType(term.Token, IdentifierReferenceToken).HasCallingArguments
        End If

        Dim sIdentifier As String

        ' An explicit identifier overrides the term text. Whether one was given also decides below
        ' whether imports are searched and what ResolveInModules receives.
        If identifier = "" Then
          sIdentifier = term.Term
        Else
          sIdentifier = identifier
        End If
        ' Null-conditional access lets a token without a project or file still build a key, and VB
        ' concatenation treats the resulting Nothing as empty. FullName "Lib, Culture=neutral" and
        ' identifier "Widget" give "Lib, Culture=neutral.Widget+" followed by the project and file
        ' names joined with +.
        Dim rejectKey As String = FullName() + "." + sIdentifier + "+" + term.Token.Project?.FileName + "+" + term.Token.File?.FileName

        ' If Namespace or Overload etc. don't resolve a Term
        ' and exit with false
        If sIdentifier.Length <> 0 Then
          ' Reached only for a non-empty identifier; an empty one skips every lookup and goes
          ' straight to the reject bookkeeping below.
          If CacheExternalAssemblyRejects AndAlso
               Not hasCallingArguments AndAlso
               Not includeProtected AndAlso
               Rejects.ContainsKey(rejectKey) Then Return False

          ' Doch resolve Identifier:

          ' 1 versuchen den vollen pfad gegen die typen in der assembly zu überprüfen
          If ResolveFullType(term, sIdentifier) Then Return True

          ' 2 versuch der typ über den namespace in welchem sich die Referenz befindet

          Dim c As String = ""

          If Not term.LogicalLine Is Nothing Then
            c = term.LogicalLine.CurrentNamespace
          End If

          ' Walks outwards from the current namespace, trying c.identifier at each level, and
          ' stops when n is 1 or less. If n is the position of the last dot, "A.B.C" with "X"
          ' tries A.B.C.X, A.B.X and A.X.
          If Not c = "" Then
            Dim n As Int32
            Do
              If ResolveFullType(term, c & "." & sIdentifier) Then Return True

              n = SearchTargetLineBackwordsFor(c, ".")

              If n > 1 Then
                c = Left(c, n - 1)
              Else
                Exit Do
              End If
            Loop
          End If

          ' A Static local in an instance member lives as long as this instance and is shared by
          ' its calls. It is keyed only by term text and token value, so a failed module search is
          ' not repeated for that pair, even with a different identifier argument.
          Static moduleRejects As New Hashtable
          Dim referenceKey As String = term.Term & " " & term.Token.Value
          If Not moduleRejects.Contains(referenceKey) Then
            ' Passes identifier as received, so it may be empty here when sIdentifier came from
            ' term.Term.
            If ResolveInModules(term, identifier) Then Return True
            moduleRejects.Add(referenceKey, 1)
          End If

          ' AndAlso binds tighter than OrElse. Imports are searched, file imports first, only when
          ' no identifier was given or it contains a backtick. NamespaceMatch is tried in every
          ' case, with the upper-cased name so that it matches the keys of Namespaces.
          If (identifier = "" OrElse InStr(identifier, "`") > 0) AndAlso
             (ResolveToFileImports(term, sIdentifier) OrElse ResolveToProjectImports(term, sIdentifier)) OrElse
              NamespaceMatch(term, sIdentifier.ToUpper) Then Return True

        End If

        If CacheExternalAssemblyRejects AndAlso
            Not hasCallingArguments AndAlso
            Not includeProtected AndAlso
            Not Rejects.ContainsKey(rejectKey) Then Rejects.Add(rejectKey, Nothing)

        Return False


      Catch ex As Exception
        ' An exception is reported and counted as a miss, but nothing is added to Rejects.
        HandleException(ex)
        Return False
      End Try
    End Get
  End Property

  ''' <summary>
  ''' Appends key to each project import value and takes the first type found that the term accepts,
  ''' so import "Lib.Util" with key "Widget" tries "Lib.Util.Widget". The reject key includes the
  ''' project file because another project has other imports. A missing Assembly returns False
  ''' without recording a miss.
  ''' </summary>
  Private Function ResolveToProjectImports(ByVal term As Term, ByVal key As String) As Boolean

    Dim referenceKey As String = term.Term + "+" + term.Token.Value + "+" + key + "+" + term.Token.Project?.FileName

    If _ResolveProjectImportRejects.ContainsKey(referenceKey) Then Return False

    Dim type As Type = Nothing

    If Assembly Is Nothing Then
      Return False
    Else
      For Each si As String In term.Token.Project.ImportDefinitions.Values
        Dim importString As String = CStr(si) + "." + key
        Try
          type = AssemblyGetType(importString)
        Catch ex As Exception
          HandleException(ex)
        End Try

        If Not type Is Nothing Then
          Dim e As ExternalType = ExternalType.InstanceFor(type)
          If term.CanAssignDefinition(e) Then
            term.Definition = e
            term.ResolutionType = ModResolutionTypes.ResolutionType.PROJECT_IMPORTS_EXTERNAL_TYPE
            Return True
          End If
        End If
      Next
      If Not _ResolveProjectImportRejects.ContainsKey(referenceKey) Then _ResolveProjectImportRejects.Add(referenceKey, 0)
      Return False
    End If

  End Function

  ''' <summary>
  ''' Looks the name up ignoring case and without throwing on a miss. Any exception is swallowed,
  ''' and every Nothing result goes into _getTypeRejects, so it is never looked up again on this
  ''' instance.
  ''' </summary>
  Private Function AssemblyGetType(ByVal typeName As String) As Type

    If _getTypeRejects.ContainsKey(typeName) Then Return Nothing

    Dim result As Type = Nothing

    Try
      result = Assembly.GetType(typeName, False, True)
    Catch
    End Try

    If result Is Nothing AndAlso Not _getTypeRejects.ContainsKey(typeName) Then _getTypeRejects.Add(typeName, 0)

    Return result

  End Function

  ''' <summary>
  ''' Same search as ResolveToProjectImports, but over the source file's ImportDefinitions using
  ''' each TypeNameString, with the file name in the reject key and FILE_IMPORTS_EXTERNAL_TYPE set
  ''' on success.
  ''' </summary>
  Private Function ResolveToFileImports(ByVal term As Term, ByVal key As String) As Boolean

    Dim type As Type = Nothing

    Dim referenceKey As String = term.Term + "+" + term.Token.Value + "+" + key + "+" + term.Token.File?.FileName

    If _ResolveFileImportRejects.Contains(referenceKey) Then Return False

    If Assembly Is Nothing Then
      Return False
    Else
      For Each importDefinition As ImportDefinition In term.Token.File.ImportDefinitions.Contents
        Try
          type = AssemblyGetType(importDefinition.TypeNameString + "." + key)
        Catch
        End Try

        If Not IsNothing(type) Then
          Dim e As ExternalType = ExternalType.InstanceFor(type)
          If term.CanAssignDefinition(e) Then
            term.Definition = e
            term.ResolutionType = ModResolutionTypes.ResolutionType.FILE_IMPORTS_EXTERNAL_TYPE
            Return True
          End If
        End If
      Next
      If Not _ResolveFileImportRejects.Contains(referenceKey) Then _ResolveFileImportRejects.Add(referenceKey, 0)
      Return False
    End If

  End Function

  ''' <summary>
  ''' Asks each external module in collection order, skipping the one named SystemIcons, and marks
  ''' the term as an assembly module type on the first one that resolves it.
  ''' </summary>
  Private Function ResolveInModules(ByVal term As Term, ByVal identifier As String) As Boolean

    For Each m As ExternalModule In ExternalModules.Contents
      If m.Name <> "SystemIcons" AndAlso
        m.ResolveTerm(term, identifier, False) Then
        term.ResolutionType = ModResolutionTypes.ResolutionType.EXTERNAL_ASSEMBLY_MODULE_TYPE
        Return True
      End If
    Next
    Return False

  End Function

  ''' <summary>
  ''' Looks the key up as given, then prefixed with the assembly Name, so Name "Lib" with key
  ''' "Util.Widget" also tries "Lib.Util.Widget". Both misses land in _getTypeRejects.
  ''' </summary>
  Private Function ResolveFullType(ByVal term As Term, ByVal key As String) As Boolean

    Try

      Dim Type As Type = Nothing

      If Not Assembly Is Nothing AndAlso Not key Is Nothing AndAlso key <> "" Then
        Type = AssemblyGetType(key)

        If IsNothing(Type) Then
          Try
            ' hier wir eigentlich vesucht das pattern zu erkennen. arbeitet jedoch nur mit
            ' genau einem pattern. keine methode um die bildung von patterns zu protokolieren
            Type = AssemblyGetType(Name + "." + key)
          Catch ex As Exception
          End Try
        End If

        If Not IsNothing(Type) Then

          Dim e As ExternalType = ExternalType.InstanceFor(Type)

          ' A top-level type not declared public is refused outright, without asking
          ' CanAssignDefinition.
          If e.m_Type.IsNotPublic Then Return False

          If term.CanAssignDefinition(e) Then
            term.Definition = e
            term.ResolutionType = ModResolutionTypes.ResolutionType.EXTERNAL_ASSEMBLY_TYPE
            Return True
          End If

        End If

      End If

      Return False

    Catch ex As Exception

      HandleException(ex)
      Return False

    End Try

  End Function

  Function ModFileName() As String
    Return CacheFileName(AssemblyReference.Id, "mod")
  End Function

  ' ----------------------------------------
  ' PropertyGet ExternalModules
  '
  Public ReadOnly Property ExternalModules() As ExternalModuleCollection
    Get
      Try
        ' Built once. When the cache file exists, each non-empty line is looked up directly with
        ' Assembly.GetType, and names no longer found are dropped. Otherwise every module's types
        ' are scanned for those ExternalModule.IsModule accepts, and their full names are written
        ' out. The field is set before it is filled, so after an exception later reads return the
        ' partial collection as it is.
        If m_ExternalModules Is Nothing Then

          m_ExternalModules = New ExternalModuleCollection

          Dim FileName As String = ModFileName()

          If File.Exists(FileName) Then
            Dim names() As String = Split(ReadFileToString(FileName).Replace(vbCrLf, vbLf), vbLf)
            For Each name As String In names
              If name.Length > 0 Then
                Dim t As Type = Assembly.GetType(name)
                If Not t Is Nothing Then
                  m_ExternalModules.Add(New ExternalModule(t))
                End If
              End If
            Next
          Else
            ' The file is created before Assembly is checked, so with no assembly an empty file is
            ' written and later builds read an empty list.
            Dim nameStream As New StreamWriter(FileName)
            If Not Assembly Is Nothing Then
              For Each m As [Module] In Assembly.GetModules()
                Try
                  For Each t As Type In GetTypes(m)
                    If ExternalModule.IsModule(t) Then
                      m_ExternalModules.Add(New ExternalModule(t))
                      nameStream.WriteLine(t.FullName)
                    End If
                  Next
                Catch ex As Exception
                  ' System.Type ist nicht auffindbar
                End Try
              Next
            End If
            nameStream.Close()
          End If
        End If
        Return m_ExternalModules
      Catch ex As Exception
        Return m_ExternalModules
      End Try
    End Get
  End Property

  ''' <summary>
  ''' Cache file of the assembly's namespace names, one per line in original case.
  ''' </summary>
  Function NamespaceFileName() As String
    Return CacheFileName(AssemblyReference.Id, "nam")
  End Function

  ''' <summary>
  ''' Upper-cased namespace strings that found no match. The key leaves out the current namespace,
  ''' so a miss under one namespace also skips the search for terms in another.
  ''' </summary>
  Private _nmRejects As New Hashtable

  ''' <summary>
  ''' Matches an upper-cased name against Namespaces in three ways: as a whole key, as the leading
  ''' part of a key followed by a dot, or appended to the current namespace or any of its parents.
  ''' Hashtable order is unspecified, so when several keys share the prefix any of them may be
  ''' chosen.
  ''' </summary>
  Public Function NamespaceMatch(ByVal term As Term, ByVal namespaceString As String) As Boolean

    Dim s As String

    Try

      If _nmRejects.Contains(namespaceString) Then Return False

      ' Full matcht direkt
      If Namespaces.ContainsKey(namespaceString) Then
        s = namespaceString
        GoTo FINISH_NAMESPACE_MATCHING
      End If

      ' Anders schauen, ob irgendein Namespace damit matchen würde.
      ' der script VB->CS verhält sich unter VS2005 nicht anders
      Dim n1 As Integer = namespaceString.Length + 1
      Dim n2 As Integer = namespaceString.Length
      Dim n4 As String = namespaceString & "."

      Dim currentNamespace As String = ""

      If Not term.LogicalLine Is Nothing Then
        currentNamespace = term.LogicalLine.CurrentNamespace
      End If

      For Each key As String In Namespaces.Keys
        ' Only keys longer than the name are checked, which also keeps Substring(0, n1) in range,
        ' since n1 is one more than the name's length.
        If key.Length > n2 Then
          ' "SYSTEM" matches key "SYSTEM.XML" but not "SYSTEMX".
          If key.Substring(0, n1) = n4 Then
            s = key
            GoTo FINISH_NAMESPACE_MATCHING
          End If

          Dim n As Int32
          Dim cn As String = currentNamespace

          If Not cn = "" Then
            Do
              ' With current namespace "App.Data" and name "SQL", this compares "APP.DATA.SQL",
              ' then after trimming "APP.SQL", against the key.
              If cn.ToUpper & "." & namespaceString = key Then
                s = key
                GoTo FINISH_NAMESPACE_MATCHING
              End If

              n = SearchTargetLineBackwordsFor(cn, ".")

              If n > 1 Then
                cn = Left(cn, n - 1)
              Else
                Exit Do
              End If
            Loop
          End If


        End If
      Next

      If Not _nmRejects.Contains(namespaceString) Then _nmRejects.Add(namespaceString, 0)

      Return False

FINISH_NAMESPACE_MATCHING:

      term.ResolutionType = ModResolutionTypes.ResolutionType.EXTERNAL_ASSEMBLY_NAMESPACE
      term.IsNamespace = True

      ' Values keep the original casing. The first segment that ShouldCorrectSpelling accepts is
      ' copied into term.Term.
      Dim fn As String = CStr(Namespaces.Item(s))

      If fn IsNot Nothing Then
        For Each si As String In fn.Split("."c)
          If ShouldCorrectSpelling(si, term.Term) Then
            term.Term = si
            Exit For
          End If
        Next
        AddToNamespaceCache(fn)
      End If

      Return True

    Catch
      ' Any exception gives False without recording a reject.
      Return False
    End Try

  End Function

  ' project-wide-namespace-list
  Public Property Namespaces() As Hashtable
    Get
      ' Keys are upper-case namespace names and values keep the original case, so names differing
      ' only in case collapse to the first one. A readable cache file is used as is. Otherwise the
      ' namespaces come from the assembly's types and the file is rewritten. Types that fail to
      ' load (GetTypes leaves Nothing in their slots) are skipped, so the namespaces of all the
      ' others are kept.
      Try
        If IsNothing(m_Namespaces) Then
          m_Namespaces = New Hashtable

          Dim FileName As String = NamespaceFileName()

          Try
            If File.Exists(FileName) Then
              Dim names() As String = Split(ReadFileToString(FileName).Replace(vbCrLf, vbLf), vbLf)
              For Each name As String In names
                If name.Length > 0 Then
                  Dim nameU As String = name.ToUpper
                  If Not m_Namespaces.ContainsKey(nameU) Then
                    m_Namespaces.Add(nameU, name)

                  End If
                End If
              Next
              ' A readable cache file ends the build here. If reading throws, the error is
              ' reported, the entries read so far are kept and topped up from reflection, and the
              ' file is rewritten.
              Return m_Namespaces
            End If
          Catch ex As Exception
            HandleException(ex)
          End Try

          If Not IsNothing(Assembly) Then
            Try
              Dim t As Type
              For Each t In GetTypes(Assembly)
                If Not IsNothing(t) AndAlso Not IsNothing(t.Namespace) AndAlso Not m_Namespaces.ContainsKey(t.Namespace.ToUpper) Then
                  m_Namespaces.Add(t.Namespace.ToUpper, t.Namespace)
                End If
              Next
            Catch
            End Try
          End If

          ' Written even when Assembly is Nothing or yields no namespaces, in which case later
          ' builds read an empty file.
          Dim ns As New StreamWriter(FileName)

          For Each n As String In m_Namespaces.Values
            ns.WriteLine(n)
          Next

          ns.Close()

        End If
        Return m_Namespaces
      Catch ex As ReflectionTypeLoadException
        ' Loader errors are printed to the console, and whatever was gathered is still returned.
        For Each exSub As System.Exception In ex.LoaderExceptions
          System.Console.WriteLine(exSub.ToString())
        Next
        Return m_Namespaces
      Catch ex As Exception
        Return m_Namespaces
      End Try
    End Get
    Set(ByVal value As Hashtable)
      ' Setting Nothing makes the next read rebuild from the cache file or the assembly.
      m_Namespaces = value
    End Set
  End Property

  ''' <summary>
  ''' Returns Assembly.FullName, or an empty string when reading it throws, as it does when Assembly
  ''' is Nothing.
  ''' </summary>
  Public Overrides Function FullName() As String
    Try
      FullName = Assembly.FullName
    Catch ex As Exception
      FullName = ""
    End Try
  End Function

End Class
