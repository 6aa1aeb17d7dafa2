' Wraps a reflection Type so the converter can treat a library type like a class definition: it
' maps names to members, finds constructors and default members, and reports whether the type is a
' struct, enum, array or indexable. InstanceFor keeps one wrapper per Type in a shared cache, so
' per-instance results such as the default property and failed member searches are reused. Name
' lookups go from ResolveTerm through the string indexer into GetMember, which searches the type
' and then a companion "_Name" interface and the current project's extension methods; the indexer
' then tries the base type and each interface. BestMemberMatchForArguments picks among overloads
' when more than one member matches. Several shared hashtables keyed by full type name cache
' default members, member names, member searches and types known to have no default member, and
' ClearCache resets only the wrapper cache, not these.
#Region "Imports"

Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Collections.Generic

#End Region

Public Class ExternalType
    Inherits ExternalObject
    Implements IClassDefinition

#Region "Class Data"

    ''' <summary>
    ''' The wrapped reflection type. The parameterless constructor leaves it Nothing, and only some
    ''' members check for that; Name, FullName and Superclass dereference it directly.
    ''' </summary>
    Public m_Type As Type

    ''' <summary>
    ''' Maps a Type object to its single ExternalType, so caches held on the instance survive
    ''' between lookups of the same type.
    ''' </summary>
    Shared _externalTypeCache As Hashtable = New Hashtable

    ' these are the member names for this type,
    ' not including inherited members.
    Private _MemberNames As Hashtable

    ' The method to call if the class is called with parentheses, but not
    ' enough arguments to call a method that is the class's name
    Private _DefaultProperty As MemberInfo
    ''' <summary>
    ''' Set once a DefaultProperty lookup has finished, so a type with no default member (where
    ''' _DefaultProperty stays Nothing) is not looked up again.
    ''' </summary>
    Private _DefaultPropertyChecked As Boolean

    ''' <summary>
    ''' Cached answer of IsTypeWithDefaultProperty; _IsTypeWithDefaultPropertySet tells a cached
    ''' False apart from a value not yet computed.
    ''' </summary>
    Private _IsTypeWithDefaultProperty As Boolean
    Private _IsTypeWithDefaultPropertySet As Boolean

    Private Members As Hashtable
    ''' <summary>
    ''' Maps an uppercased member name to a hashtable whose keys are the BindingFlags combinations
    ''' that found no members, so GetMember skips reflection for searches on this instance that
    ''' already failed.
    ''' </summary>
    Private GetMemberNonMatches As Hashtable = New Hashtable

    ''' <summary>
    ''' Full type name to the array returned by GetDefaultMembers, shared by every wrapper with that
    ''' name.
    ''' </summary>
    Private Shared SharedDefaultProperty As Hashtable = New Hashtable
    ''' <summary>
    ''' Full type names known to have no default member, including System.String, which is added on
    ''' purpose even though it has one.
    ''' </summary>
    Private Shared _noDefaultProperties As Hashtable = New Hashtable

#End Region

#Region "New, InstanceFor, ClearCache"

    ''' <summary>
    ''' Leaves m_Type Nothing.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal t As Type)
        m_Type = t
    End Sub

    ''' <summary>
    ''' Returns the cached wrapper for t, creating it on first request. If the cache throws (for
    ''' example Hashtable rejects a Nothing key), the error is reported and an uncached wrapper is
    ''' returned, so later calls build a fresh one each time.
    ''' </summary>
    Public Shared Function InstanceFor(ByVal t As Type) As ExternalType
        Try
            If Not _externalTypeCache.ContainsKey(t) Then
                _externalTypeCache.Add(t, New ExternalType(t))
            End If
            Return CType(_externalTypeCache(t), ExternalType)
        Catch badTypeError As Exception
            HandleException(badTypeError)
            Return New ExternalType(t)
        End Try
    End Function

    ''' <summary>
    ''' Falls back to the base behaviour only when no type is wrapped.
    ''' </summary>
    Public Overrides Function IsEnum() As Boolean
        If Not (m_Type Is Nothing) Then
            Return m_Type.IsEnum()
        End If
        Return MyBase.IsEnum
    End Function

    ''' <summary>
    ''' Maps any wrapper to the cached one for the same Type, so callers holding a stray instance
    ''' get the shared caches.
    ''' </summary>
    Public Shared Function InstanceFor(ByVal e As ExternalType) As ExternalType
        Return ExternalType.InstanceFor(e.m_Type)
    End Function

    ''' <summary>
    ''' Only the Type-to-wrapper cache is replaced; the shared name-keyed caches (default members,
    ''' member names, member searches, no-default set) keep their entries.
    ''' </summary>
    Public Shared Sub ClearCache()
        _externalTypeCache = New Hashtable
    End Sub

    Public Overrides Function IsExternalType() As Boolean
        Return True
    End Function

#End Region

#Region "Name, FullName"

    Public Overrides ReadOnly Property Name() As String Implements IIdentifierDefinition.Name
        Get
            Return m_Type.Name
        End Get
    End Property

    Public Overrides Function FullName() As String Implements IIdentifierDefinition.FullName
        Return m_Type.FullName
    End Function

#End Region

#Region "Member Access"
    ''' <summary>
    ''' Nothing for System.Object and for interfaces, whose BaseType is Nothing; the ancestor loop
    ''' in IsTypeWithDefaultProperty ends on this.
    ''' </summary>
    ReadOnly Property Superclass() As IClassDefinition Implements IClassDefinition.SuperClass
        Get
            If IsNothing(m_Type.BaseType) Then
                Return Nothing
            Else
                Return ExternalType.InstanceFor(m_Type.BaseType)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Token-based lookup: takes the text the token yields for the term range (endingTerm -1 means
    ''' through the last term), tries it first as a type name and then as a member of m_Type through
    ''' ModMain.GetMember. Any exception gives Nothing.
    ''' </summary>
    Default Public ReadOnly Property GetExternalObject(ByVal t As IdentifierToken, _
                Optional ByVal startingTerm As Integer = 0, _
                Optional ByVal endingTerm As Integer = -1, _
                Optional ByVal includeProtected As Boolean = False, _
                Optional ByVal callingArguments As ArgumentCollection = Nothing) _
                    As ExternalObject
        Get
            Try
                If endingTerm = -1 Then
                    endingTerm = t.Terms.Ubound()
                End If
                Dim identifier As String = t(startingTerm, endingTerm)
                If identifier.Length = 0 Then
                    Return Nothing
                End If

                ' check to see if the token references a type
                Dim looksForType As Type = System.Type.GetType(identifier, False, True)
                If Not IsNothing(looksForType) Then
                    Return ExternalType.InstanceFor(looksForType)
                End If

                Dim mi As MemberInfo = ModMain.GetMember(m_Type, identifier, includeProtected)

                If Not IsNothing(mi) Then
                    Return ExternalMemberInfo.InstanceFor(mi)
                End If

                Return Nothing
            Catch
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Search order is: a matching constructor when the name is "New" in any case, members of this
    ''' type through GetMember, then the base type recursively, then each interface in GetInterfaces
    ''' order; the first hit is returned. Example: a name found on no member of the type but on its
    ''' base type is returned from the recursive base call, which has already searched that base's
    ''' own base types and interfaces.
    ''' </summary>
    Default Public ReadOnly Property GetExternalObject(ByVal name As String, _
                Optional ByVal includeProtected As Boolean = False, _
                Optional ByVal callingArguments As ArgumentCollection = Nothing) _
                    As ExternalObject
        Get
            Try
                If name.Length = 0 Then
                    Return Nothing
                End If

                Dim found As ExternalMemberInfo

                ' If no constructor matches, control falls through to the ordinary member search,
                ' so a member literally named New can still be found.
                If name.ToUpper = "NEW" Then
                    Dim ctor As ExternalMemberInfo = GetConstructor(callingArguments)
                    If Not ctor Is Nothing Then
                        Return ctor
                    End If
                End If

                found = GetMember(name, includeProtected, callingArguments)
                If Not found Is Nothing Then
                    Return found
                End If

                ' look in the base class
                If Not m_Type.BaseType Is Nothing Then
                    ' The recursion stops at System.Object, whose BaseType is Nothing.
                    found = CType(ExternalType.InstanceFor(m_Type.BaseType).GetExternalObject(name, includeProtected, callingArguments), ExternalMemberInfo)
                    If Not found Is Nothing Then
                        Return found
                    End If
                End If

                ' look in the implemented interfaces
                For Each ifce As Type In m_Type.GetInterfaces()
                    found = CType(ExternalType.InstanceFor(ifce).GetExternalObject(name, includeProtected, callingArguments), ExternalMemberInfo)
                    If Not found Is Nothing Then
                        Return found
                    End If
                Next

                Return Nothing
            Catch
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' FullName is Nothing for some types, such as generic type parameters, so the short name is
    ''' written instead.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If m_Type.FullName Is Nothing Then
            Return m_Type.Name
        Else
            Return m_Type.FullName
        End If
    End Function

    ''' <summary>
    ''' Resolves a term against this type: looks up the supplied identifier (falling back to the
    ''' term text) or the term text alone, checks the LEFT argument-count cases, and if the term
    ''' accepts the definition records it with EXTERNAL_TYPE resolution. Every failure path,
    ''' including exceptions, returns False.
    ''' </summary>
    Public Overrides ReadOnly Property ResolveTerm( _
                       ByVal term As Term, _
                       Optional ByVal identifier As String = "", _
                       Optional ByVal includeProtected As Boolean = False) _
                       As Boolean
        Get
            Try
                If IsNothing(term) Then
                    Return False
                End If

                Dim ac As ArgumentCollection = Nothing
                ' Only the last term carries calling arguments; the DirectCast throws if that
                ' token is not an IdentifierReferenceToken, and the Catch turns that into False.
                If term.IsLastTerm Then
                    ac = DirectCast(term.token, IdentifierReferenceToken).CallingArguments
                End If
                Dim eo As ExternalObject

                ' the identifier could contain "()", which would signal that the
                ' calling arguments come into play. However, the index is mostly
                ' not going to change functionality.
                If identifier = "" Then
                    eo = Me(term.Term, includeProtected, ac)
                Else
                    eo = Me(identifier, includeProtected, ac)
                    If IsNothing(eo) Then
                        eo = Me(term.Term, includeProtected, ac)
                    End If
                End If

                If IsNothing(eo) Then
                    Return False
                End If

                Dim termArgumentCount As Integer = 0
                Dim objectArgumentCount As Integer = 0
                If Not IsNothing(ac) Then
                    termArgumentCount = ac.ContentsCount()
                End If
                If Not eo.Arguments Is Nothing Then
                    objectArgumentCount = eo.Arguments.ContentsCount()
                End If

                ' for left calls with no arguments, try indexing instead
                If termArgumentCount = 2 AndAlso objectArgumentCount = 0 AndAlso _
                    term.Term.ToUpper = "LEFT" Then
                    Return False
                End If

                ' The reverse case: Left written without arguments while the member found expects
                ' two is also rejected.
                If termArgumentCount = 0 AndAlso objectArgumentCount = 2 AndAlso _
                    term.Term.ToUpper = "LEFT" Then
                    Return False
                End If

                ' When the term refuses this definition, control falls to the final Return False.
                If term.CanAssignDefinition(eo) Then
                    term.Definition = eo
                    term.ResolutionType = ModResolutionTypes.ResolutionType.EXTERNAL_TYPE
                    Return True
                End If

            Catch
                Return False
            End Try

            Return False
        End Get
    End Property

    Public Overrides Function IsClassNameToken() As Boolean
        Return MyBase.IsClassNameToken()
    End Function


#End Region

#Region "Unsupported Elements"

    ''' <summary>
    ''' Builds a new single collection from the full name on every read; assignments are ignored.
    ''' </summary>
    Public Overrides Property Terms() As TermCollection
        Get
            Return New TermCollection(m_Type.FullName, Nothing)
        End Get
        Set(ByVal Value As TermCollection)
        End Set
    End Property

    ''' <summary>
    ''' A type definition is its own type, so the getter returns Me and the setter ignores the
    ''' value.
    ''' </summary>
    Public Overrides Property Type As IIdentifierDefinition
        Get
            Return Me
        End Get
        Set(value As IIdentifierDefinition)
            ' this does nothing.
        End Set
    End Property

    Public ReadOnly Property Self() As VBConverterObject Implements IClassDefinition.Self
        Get
            Return Me
        End Get
    End Property

    Public Overrides ReadOnly Property IsArray() As Boolean
        Get
            Return m_Type.IsArray()
        End Get
    End Property

    ''' <summary>
    ''' Checks in order: the per-instance cache, the shared no-default set, the System.String
    ''' exception, the type's own default members, each superclass, then each interface. A negative
    ''' result is added to the shared set by full name. Types with no full name skip all checks and
    ''' answer False.
    ''' </summary>
    Public Overrides Function IsTypeWithDefaultProperty() As Boolean
        Try
            If _IsTypeWithDefaultPropertySet Then
                Return _IsTypeWithDefaultProperty
            End If

            If Not m_Type Is Nothing AndAlso Not m_Type.FullName Is Nothing Then
                Dim knownWithoutDefault As Boolean = False
                If _noDefaultProperties.Contains(m_Type.FullName) Then
                    knownWithoutDefault = True
                End If

                ' String does carry a default member (its character indexer); marking it as having
                ' none keeps indexing on strings off the default-property path.
                If Not knownWithoutDefault AndAlso FullName() = "System.String" Then
                    ' string allows indexing, and has a special implementation, so we override it here.
                    _noDefaultProperties.Add(m_Type.FullName, 1)
                    knownWithoutDefault = True
                End If

                If Not knownWithoutDefault Then
                    Dim mi As MemberInfo() = m_Type.GetDefaultMembers()

                    If Not mi Is Nothing AndAlso mi.Length > 0 Then
                        _IsTypeWithDefaultProperty = True
                        _IsTypeWithDefaultPropertySet = True
                        Return True
                    End If

                    Dim ancestor As IClassDefinition = Me.Superclass

                    ' check superclasses for default members
                    Do Until IsNothing(ancestor)
                        ' Each ancestor answers through its own cached wrapper, so a base type
                        ' checked once is not reflected over again.
                        If ancestor.IsTypeWithDefaultProperty Then
                            _IsTypeWithDefaultProperty = True
                            _IsTypeWithDefaultPropertySet = True
                            Return True
                        End If
                        ancestor = ancestor.Superclass
                    Loop

                    ' check the interfaces for default members
                    Dim ifs As Type() = m_Type.GetInterfaces
                    If Not ifs Is Nothing Then
                        For Each ifce As Type In ifs
                            mi = ifce.GetDefaultMembers()
                            If Not mi Is Nothing AndAlso mi.Length > 0 Then
                                _IsTypeWithDefaultProperty = True
                                _IsTypeWithDefaultPropertySet = True
                                Return True
                            End If
                        Next
                    End If

                    ' we do not have a default member. Add to _noDefaultProperties
                    ' so we don't have to look again.
                    _noDefaultProperties.Add(m_Type.FullName, 1)
                End If
            End If

            ' Also reached when m_Type or its FullName is Nothing, which caches False for this
            ' instance.
            _IsTypeWithDefaultProperty = False
            _IsTypeWithDefaultPropertySet = True

            Return False

        Catch
            ' An exception returns False without caching, so the next call tries again.
            Return False
        End Try

    End Function

    Public Overrides Function IsTypeDefinition() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' GetConstructors without flags returns public instance constructors only. On error an empty
    ''' collection is returned, built without the "New" name.
    ''' </summary>
    Public Overrides Function Constructors() As SameNamedMethods
        Try
            Dim answer As New SameNamedMethods("New")

            For Each ci As MemberInfo In m_Type.GetConstructors
                If ci.MemberType = MemberTypes.Constructor Then
                    Dim emi As ExternalMemberInfo = ExternalMemberInfo.InstanceFor(ci)
                    answer.Add(emi)
                End If
            Next

            Return answer
        Catch
            Return New SameNamedMethods()
        End Try
    End Function

    ''' <summary>
    ''' Compares the simple interface name, so non-generic ICollection matches but the generic
    ''' ICollection(Of T), whose name is "ICollection`1", does not.
    ''' </summary>
    Public Overrides Function ImplementsCollectionInterface() _
        As Boolean
        For Each anInterface As Type In m_Type.GetInterfaces()
            If anInterface.Name = "ICollection" Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' In a VS2003 project a struct is any non-primitive top-level type deriving directly from
    ''' System.ValueType. Otherwise it must also have sequential layout; C# and VB structs get that
    ''' by default, so a struct declared with Auto or Explicit layout is not counted. Enums derive
    ''' from System.Enum and never qualify, and nested types fail because their MemberType is
    ''' NestedType rather than TypeInfo.
    ''' </summary>
    Public Overrides Function IsStruct() As Boolean
        Try
            If m_Type Is Nothing Then
                Return False
            End If
            If m_Type.BaseType Is Nothing Then
                Return False
            End If

            If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2003() Then
                If m_Type.BaseType.ToString = "System.ValueType" AndAlso _
                    m_Type.MemberType = MemberTypes.TypeInfo AndAlso _
                    Not m_Type.IsPrimitive Then
                    Return True
                End If
            Else
                If (Not m_Type.StructLayoutAttribute Is Nothing) AndAlso _
                    m_Type.StructLayoutAttribute.Value = LayoutKind.Sequential AndAlso _
                    Not m_Type.BaseType Is Nothing AndAlso _
                    m_Type.BaseType.ToString = "System.ValueType" AndAlso _
                    m_Type.MemberType = MemberTypes.TypeInfo AndAlso _
                    Not m_Type.IsPrimitive Then
                    Return True
                End If
            End If
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
        Return False
    End Function

#End Region

#Region "Default Property"

    ''' <summary>
    ''' Gives the type an index on this type would yield: the property type when the default member
    ''' is a property, otherwise the type that declares the member. Example: a default property Item
    ''' of type Int32 yields the wrapper for Int32.
    ''' </summary>
    Public Overrides Function DefaultPropertyType() As IIdentifierDefinition
        Try
            Dim defProp As MemberInfo = DefaultProperty
            If (defProp Is Nothing) Then
                Return Nothing
            End If

            Dim enumerableType As Type

            If (defProp.MemberType = MemberTypes.Property) Then
                enumerableType = CType(defProp, PropertyInfo).PropertyType
            Else
                enumerableType = defProp.DeclaringType
            End If

            Return ExternalType.InstanceFor(enumerableType)
        Catch c As Exception
            HandleException(c)
        End Try
        Return Nothing
    End Function

    Public Overrides Function SystemType() As Type
        Return m_Type
    End Function

    ''' <summary>
    ''' String answers False here because IsTypeWithDefaultProperty excludes it and it is not an
    ''' array.
    ''' </summary>
    Public Overrides Function IsIndexable() As Boolean
        If (IsArray()) Then
            Return True
        End If

        If (IsTypeWithDefaultProperty()) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Uses the first element of GetDefaultMembers, so with overloaded default properties only one
    ''' is kept. Unlike IsTypeWithDefaultProperty this does not exclude String, so String yields its
    ''' character indexer. The setter does not mark the lookup done, so the first read still runs
    ''' reflection and replaces a set value when the type has a default member.
    ''' </summary>
    Public Property DefaultProperty() As System.Reflection.MemberInfo
        Get
            If _DefaultPropertyChecked Then
                Return _DefaultProperty
            Else
                Try
                    Dim rgMemberInfo As MemberInfo() = Nothing
                    Dim typeName As String = m_Type.FullName
                    If Not typeName Is Nothing Then
                        ' Types with a full name share the reflected array through
                        ' SharedDefaultProperty; types without one are reflected per instance.
                        If Not SharedDefaultProperty.ContainsKey(typeName) Then
                            SharedDefaultProperty.Add(typeName, m_Type.GetDefaultMembers())
                        End If
                        rgMemberInfo = CType(SharedDefaultProperty.Item(typeName), MemberInfo())
                    Else
                        Try
                            rgMemberInfo = m_Type.GetDefaultMembers()
                        Catch
                            ' we don't care about any exceptions resulting from
                            ' calling this.
                        End Try
                    End If

                    If Not rgMemberInfo Is Nothing AndAlso _
                        (rgMemberInfo.Length > 0) Then

                        _DefaultProperty = rgMemberInfo(0)
                    End If

                    _DefaultPropertyChecked = True
                    Return _DefaultProperty
                Catch e As Exception
                    ' On error the cached value is returned and the checked flag stays False, so
                    ' the lookup is retried on the next read.
                    Return _DefaultProperty
                End Try
            End If
        End Get
        Set(ByVal Value As System.Reflection.MemberInfo)
            _DefaultProperty = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns "" when the type has no default member.
    ''' </summary>
    Public Overrides Function DefaultPropertyName() As String
        Try
            Dim mi As MemberInfo = Me.DefaultProperty()
            If mi Is Nothing Then
                Return ""
            Else
                Return mi.Name()
            End If
        Catch e As Exception
            HandleException(e)
            Return ""
        End Try
    End Function

#End Region

#Region "Casing"

    ''' <summary>
    ''' Full type name to a set of uppercased member names. GetMembers without DeclaredOnly also
    ''' returns inherited public and protected members, and uppercasing merges names that differ
    ''' only by case, as VB does.
    ''' </summary>
    Private Shared SharedMemberNames As Hashtable = New Hashtable
    Public ReadOnly Property MemberNames() As Hashtable Implements IClassDefinition.MemberNames
        Get
            Try
                If Not m_Type Is Nothing Then
                    Dim typeName As String = m_Type.FullName()
                    ' In VB a Nothing string compares equal to "", so a type without a full name
                    ' skips the shared cache and uses the per-instance table below.
                    If typeName <> "" Then
                        If Not SharedMemberNames.ContainsKey(typeName) Then
                            Dim res As New Hashtable
                            For Each mi As MemberInfo In m_Type.GetMembers(BindingFlags.IgnoreCase Or _
                                                BindingFlags.Instance Or BindingFlags.Static Or _
                                                BindingFlags.Public Or BindingFlags.NonPublic)
                                If Not res.Contains(mi.Name.ToUpper) Then
                                    res.Add(mi.Name.ToUpper(), 0)
                                End If
                            Next
                            SharedMemberNames.Add(typeName, res)
                        End If

                        Return CType(SharedMemberNames(typeName), Hashtable)
                    End If
                End If

                ' Per-instance path for types without a full name. If m_Type is Nothing the
                ' GetMembers call throws, the exception is reported, and Nothing is returned.
                If _MemberNames Is Nothing Then
                    Dim res As New Hashtable
                    For Each mi As MemberInfo In m_Type.GetMembers(BindingFlags.IgnoreCase Or _
                                                BindingFlags.Instance Or BindingFlags.Static Or _
                                                BindingFlags.Public Or BindingFlags.NonPublic)
                        If Not res.Contains(mi.Name.ToUpper) Then
                            res.Add(mi.Name.ToUpper(), 0)
                        End If
                    Next
                    _MemberNames = res
                End If
            Catch error1 As Exception
                HandleException(error1)
            End Try
            Return _MemberNames
        End Get
    End Property

#End Region

#Region "Class Relationships, Subclasses and Enumeration"

    ''' <summary>
    ''' Walks the BaseType chain starting from the base, so a type is not a subclass of itself and
    ''' interfaces never count. A chain that runs out without a match ends the function with VB's
    ''' default False; a Nothing argument throws and is caught as False.
    ''' </summary>
    Public Function IsSubClassOf(ByVal et As ExternalType) As Boolean
        Try
            If et.m_Type Is Nothing OrElse m_Type Is Nothing Then
                Return False
            End If
            Dim eType As Type = et.m_Type

            Dim m As Type = m_Type.BaseType
            Do Until m Is Nothing
                If m Is eType Then
                    Return True
                End If
                ' Stops the walk if a type reports itself as its own base, which would otherwise
                ' loop forever.
                If m Is m.BaseType Then
                    Return False
                End If
                m = m.BaseType

            Loop
        Catch badTypeComparison As Exception
            HandleException(badTypeComparison)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns one argument definition collection per method overload with this exact name.
    ''' GetMember here uses the default public, case-sensitive lookup, and non-method members are
    ''' skipped. On error the exception is reported and the list built so far is returned.
    ''' </summary>
    Public Function ArgumentDefinitionCollections( _
        ByVal method As String) As ArrayList Implements IClassDefinition.ArgumentDefinitionCollections

        Dim answer As New ArrayList

        Try

            ' Me.SystemType is m_Type, so this fails (and is caught) when no type is wrapped.
            Dim mis As MemberInfo() = Me.SystemType.GetMember(method)

            For Each member As MemberInfo In mis
                If member.MemberType <> MemberTypes.Method Then
                    Continue For
                End If
                Dim methodDef As MethodInfo = CType(member, MethodInfo)

                Dim adc As New ArgumentDefinitionCollection( _
                    methodDef.GetParameters())
                answer.Add(adc)

            Next

        Catch ex As Exception
            HandleException(ex)
        End Try

        Return answer

    End Function

#End Region

#Region "GetMember, GetMethod, GetConstructor, GetProperty"

    ' Very roughly, the compiler assigns a "score" to each function that applies to an argument list The 
    ' VB7 compiler uses a quick scoring system, replicated here, displaying a "balance" between
    ' effectiveness and correctness. full scoring and matching of arguments was not used in order
    ' to increase the speed of the converter. This may prove to be a bad idea, but so far, the current
    ' system appears to work "most" of the time.

    Private Shared SharedGetMember As Hashtable = New Hashtable
    ''' <summary>
    ''' Finds a member by name, ignoring case, using public members or also non-public ones.
    ''' Searches already known to fail are skipped. Reflection results are cached in
    ''' SharedGetMember. One match is returned directly and several go to
    ''' BestMemberMatchForArguments. With none, it tries a "_Name" interface for interfaces, then
    ''' the project's extension methods.
    ''' </summary>
    Public Function GetMember(ByVal name As String, ByVal includeProtected As Boolean, ByVal callingArguments As ArgumentCollection) As ExternalMemberInfo
        Try
            Dim mi As MemberInfo()

            Dim bf As BindingFlags
            If includeProtected Then
                bf = BindingFlags.IgnoreCase Or BindingFlags.Instance Or BindingFlags.Static Or _
                   BindingFlags.Public Or BindingFlags.NonPublic
            Else
                bf = BindingFlags.IgnoreCase Or BindingFlags.Instance Or BindingFlags.Static Or _
                   BindingFlags.Public
            End If

            Dim gm As ExternalMemberInfo = Nothing
            mi = New MemberInfo() {}
            Try
                Dim nonMatchKey As String = name.ToUpper
                ' Reflection runs only if this name and flag combination has not failed before on
                ' this instance; otherwise mi stays empty and control reaches NoMembers.
                If Not GetMemberNonMatches.Contains(nonMatchKey) OrElse _
                        Not CType(GetMemberNonMatches(nonMatchKey), Hashtable).Contains(bf) Then

                    If m_Type.FullName() Is Nothing Then
                        mi = m_Type.GetMember(name, bf)
                    Else
                        ' Example key: "System.Text.StringBuilder|APPEND|IgnoreCase, Instance,
                        ' Static, Public"; the flags text distinguishes searches with and without
                        ' non-public members.
                        Dim key As String = m_Type.FullName() & "|" & nonMatchKey & "|" & bf.ToString
                        If Not SharedGetMember.ContainsKey(key) Then
                            mi = m_Type.GetMember(name, bf)
                            SharedGetMember.Add(key, mi)
                        End If
                        mi = CType(SharedGetMember(key), MemberInfo())
                    End If

                    ' popular names such as "path" and "controls" used to be searched for
                    ' over and over. Keep a cache of unsuccesful searches to avoid searching
                    ' over and over for failed searches.

                    If mi.Length = 0 Then
                        If GetMemberNonMatches.Contains(nonMatchKey) Then
                            CType(GetMemberNonMatches(nonMatchKey), Hashtable).Add(bf, 0)
                        Else
                            Dim noMatchBinding As New Hashtable
                            noMatchBinding.Add(bf, 0)
                            GetMemberNonMatches.Add(nonMatchKey, noMatchBinding)
                        End If
                    End If
                End If
            Catch exnone As Exception
                ' A reflection failure is handled the same as finding no members.
                GoTo NoMembers
            End Try

            ' A single match is used as is, without the private-member filtering that
            ' BestMemberMatchForArguments applies.
            If mi.Length = 1 Then
                gm = ExternalMemberInfo.InstanceFor(mi(0))
                GoTo Found
            ElseIf mi.Length > 0 Then
                gm = CType(BestMemberMatchForArguments(mi, callingArguments, Nothing, False), ExternalMemberInfo)
                GoTo Found
            End If

NoMembers:
            ' look for the interface members which are not defined here
            If m_Type.IsInterface Then
                ' For an interface that inherits another interface named "_" plus its own name,
                ' the search moves to that interface. It jumps to Found even when that search
                ' returns Nothing, so extension methods are not tried in that case.
                Dim ifce As Type = m_Type.GetInterface("_" & m_Type.Name, True)
                If Not IsNothing(ifce) Then
                    gm = ExternalType.InstanceFor(ifce) _
                        .GetMember(name, includeProtected, callingArguments)
                    GoTo Found
                End If
            End If

            ' Extension methods are indexed by the simple type name and then the uppercased method
            ' name, so same-named types in different namespaces share entries.
            If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2008OrGreater() Then
                If Not CurrentProject Is Nothing Then
                    Dim eName As String = m_Type.Name
                    If CurrentProject.ExternalExtensionMethods.ContainsKey(eName) AndAlso CurrentProject.ExternalExtensionMethods(eName).ContainsKey(name.ToUpper) Then
                        Dim miStack As List(Of MethodInfo) = CurrentProject.ExternalExtensionMethods(eName)(name.ToUpper)
                        If miStack.Count > 0 Then
                            ' Scoring runs with the extension flag set. The first argument
                            ' definition, which for an extension method stands for the extended
                            ' instance, is then removed so that the remaining ones line up with
                            ' the call's arguments. If no candidate scores, eo1 is Nothing, and
                            ' the resulting exception makes GetMember return Nothing.
                            Dim eo1 As IIdentifierDefinition = BestMemberMatchForArguments(miStack.ToArray, callingArguments, Nothing, True)
                            If Not eo1.Arguments Is Nothing Then
                                eo1.Arguments.RemoveFirstDefinition()
                            End If
                            Dim eo As ExternalMemberInfo = CType(eo1, ExternalMemberInfo)
                            eo.IsExtensionMethod = True
                            gm = eo
                            GoTo Found
                        End If

                    End If
                End If
            End If

            gm = Nothing
Found:
            If Not IsNothing(callingArguments) Then
                Dim ccc As Integer = callingArguments.ContentsCount()
            End If
            Return gm
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Private fields and methods are skipped; properties and constructors are scored whatever
    ''' their visibility. The highest score wins, and since bestScore starts at 0, a candidate
    ''' scoring 0 or less is never chosen. If no candidate scores above 0, the result is Nothing.
    ''' </summary>
    Public Function BestMemberMatchForArguments(ByVal miArray() As MemberInfo, ByVal a As ArgumentCollection, ByVal irt As IdentifierReferenceToken, Optional ByVal isMiArrayExtensionMethods As Boolean = False) As IIdentifierDefinition

        Dim bestScore As Integer = 0
        Dim bestID As IIdentifierDefinition = Nothing
        Dim score As Integer = -1

        For Each mi As MemberInfo In miArray

            Select Case mi.MemberType
                Case MemberTypes.Field
                    If CType(mi, FieldInfo).IsPrivate Then
                        Continue For
                    End If
                Case MemberTypes.Method
                    If CType(mi, MethodInfo).IsPrivate Then
                        Continue For
                    End If
            End Select

            Dim emi As IIdentifierDefinition = ExternalMemberInfo.InstanceFor(mi)
            score = ScoreDefinition(emi, a, bestScore, isMiArrayExtensionMethods, Nothing)

            If score > bestScore Then
                bestScore = score
                bestID = emi
            ElseIf score = bestScore Then
                Dim args As Integer = 0
                If Not IsNothing(a) Then
                    args = a.ContentsCount
                End If
                If emi.Arguments.ContentsCount = args AndAlso _
                    Not bestID Is Nothing AndAlso _
                    bestID.Arguments.ContentsCount <> args Then
                    bestScore = score
                    bestID = emi
                End If
            End If
        Next

        Return bestID
    End Function

    ''' <summary>
    ''' A single GetMethod call throws AmbiguousMatchException when the name is overloaded, and the
    ''' Catch returns Nothing. The flags omit Static, so shared methods are not found.
    ''' </summary>
    Public Function GetMethod(ByVal name As String, _
        ByVal includeProtected As Boolean, _
        ByVal callingArguments As ArgumentCollection) As ExternalMemberInfo
        Try
            Dim mi As MethodInfo

            Dim bf As BindingFlags
            If includeProtected Then
                bf = BindingFlags.IgnoreCase Or BindingFlags.Instance Or _
                     BindingFlags.Public Or BindingFlags.NonPublic
            Else
                bf = BindingFlags.IgnoreCase Or BindingFlags.Instance Or _
                     BindingFlags.Public
            End If

            mi = m_Type.GetMethod(name, bf)

            If mi Is Nothing Then
                Return Nothing
            Else
                Return ExternalMemberInfo.InstanceFor([mi])
            End If
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The types array picks among indexed property overloads; a Nothing array makes GetProperty
    ''' throw ArgumentNullException, which becomes Nothing. Only instance properties are searched.
    ''' </summary>
    Public Function GetProperty(ByVal name As String, _
        ByVal includeProtected As Boolean, _
        ByVal types() As Type) As ExternalMemberInfo
        Try
            Dim pi As PropertyInfo

            Dim bf As BindingFlags
            If includeProtected Then
                bf = BindingFlags.IgnoreCase Or BindingFlags.Instance Or _
                     BindingFlags.Public Or BindingFlags.NonPublic
            Else
                bf = BindingFlags.IgnoreCase Or BindingFlags.Instance Or _
                     BindingFlags.Public
            End If

            pi = m_Type.GetProperty(name, bf, Nothing, Nothing, types, Nothing)
            If pi Is Nothing Then Return Nothing

            Return ExternalMemberInfo.InstanceFor(pi)

        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Does not use m_Type: resolves a type name case-insensitively, returning its cached wrapper
    ''' or Nothing.
    ''' </summary>
    Public Function GetExternalType(ByVal name As String) As ExternalType
        Dim t As Type

        Try
            t = System.Type.GetType(name, False, True)
        Catch
            t = Nothing
        End Try
        If Not IsNothing(t) Then
            Return ExternalType.InstanceFor(t)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Only public instance constructors are considered, so types without one, such as interfaces,
    ''' give Nothing. Among several, BestMemberMatchForArguments picks by the calling arguments.
    ''' </summary>
    Public Function GetConstructor(ByVal callingArguments As ArgumentCollection) As ExternalMemberInfo
        Try
            Dim constructors As ConstructorInfo() = _
            m_Type.GetConstructors()

            If (constructors Is Nothing) _
            OrElse (constructors.Length = 0) Then
                Return Nothing
            End If

            Return CType(BestMemberMatchForArguments(constructors, callingArguments, Nothing), ExternalMemberInfo)
        Catch
            Return Nothing
        End Try
    End Function
#End Region

End Class
