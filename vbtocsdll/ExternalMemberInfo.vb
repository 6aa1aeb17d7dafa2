' Wraps a reflection member from a referenced assembly so the translator can query it like its own
' symbols: is it a method, property, field, variable, enum, shared, indexable or default property,
' what are its arguments and type, and can a term be resolved after it. InstanceFor hands out one
' cached wrapper per MemberInfo through a shared Hashtable, and ClearCache swaps that table for a
' new one. The constructor works out default-property status once, while Arguments and IsIndexable
' are computed on first use and kept per instance. The shared IsModule and SharedDefaultMembers
' tables are keyed by declaring type and outlive ClearCache. Many queries catch reflection errors
' and answer False, empty or Nothing.
Option Strict Off
Option Explicit On

Imports System.Reflection

''' <summary>
''' Have to keep all [Externals] in namespace because addin(VBHTML) drops in  dll that must exist
''' </summary>
Public NotInheritable Class ExternalMemberInfo
    Inherits ExternalObject

    ''' <summary>
    ''' The wrapped member that every query reads; IsMethod, IsProperty, IsVariable and IsField
    ''' dereference it with no Nothing check, so it must be set before they are called.
    ''' </summary>
    Private m_MemberInfo As MemberInfo
    ''' <summary>
    ''' Nothing in this class reads or writes this flag; callers set and read it.
    ''' </summary>
    Public IsExtensionMethod As Boolean

    ''' <summary>
    ''' Leaves the member unset and skips SetIsDefaultProperty. IsDefaultProperty therefore stays
    ''' False even after MemberInfo is assigned later.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Default-property status is computed here once; the MemberInfo setter does not recompute it.
    ''' </summary>
    Public Sub New(ByVal mi As MemberInfo)
        m_MemberInfo = mi
        SetIsDefaultProperty()
    End Sub

    ''' <summary>
    ''' Only the wrapper cache is replaced; the IsModule and SharedDefaultMembers tables keep their
    ''' entries.
    ''' </summary>
    Public Shared Sub ClearCache()
        _externalMemberInfoCache = New Hashtable
    End Sub

    Private Shared _externalMemberInfoCache As New Hashtable
    ''' <summary>
    ''' Repeated calls with the same MemberInfo return the same wrapper, so its memoized Arguments
    ''' and indexability are shared by every caller. If the lookup or add throws (a Nothing key, for
    ''' example), the error is reported and an uncached wrapper is returned.
    ''' </summary>
    Public Shared Function InstanceFor(ByVal mi As MemberInfo) As ExternalMemberInfo
        Try
            If Not _externalMemberInfoCache.ContainsKey(mi) Then
                _externalMemberInfoCache.Add(mi, New ExternalMemberInfo(mi))
            End If
            Return CType(_externalMemberInfoCache(mi), ExternalMemberInfo)
        Catch e As Exception
            ModMain.HandleException(e)
            Return New ExternalMemberInfo(mi)
        End Try
    End Function

    ''' <summary>
    ''' Maps any wrapper, even one built directly with New, to the cached instance for its member.
    ''' The argument itself must not be Nothing, since it is dereferenced before the Try in the
    ''' other overload.
    ''' </summary>
    Public Shared Function InstanceFor(ByVal m As ExternalMemberInfo) As ExternalMemberInfo
        Return InstanceFor(m.m_MemberInfo)
    End Function

    ''' <summary>
    ''' Both M and F symbols.
    ''' </summary>
    Public Overrides Function IsEnum() As Boolean

        ' Classifies by the type the member yields: field type, property type or method return
        ' type. Constructors, events and other kinds fall through to False, and any reflection
        ' error also gives False.
        Try
            Dim mi As MemberInfo = MemberInfo
            If mi Is Nothing Then Return False
            Select Case mi.MemberType
                Case MemberTypes.Field
                    Dim fi As FieldInfo = CType(mi, FieldInfo)
                    Return fi.FieldType.IsEnum
                Case MemberTypes.Property
                    Dim propi As PropertyInfo = CType(mi, PropertyInfo)
                    Return propi.PropertyType.IsEnum
                Case MemberTypes.Method
                    Dim mti As MethodInfo = CType(mi, MethodInfo)
                    Dim tReturn As Type = mti.ReturnType
                    ' A Sub's return type is System.Void, which is not an enum, so such methods
                    ' report False.
                    If tReturn IsNot Nothing Then Return tReturn.IsEnum
            End Select
        Catch e As Exception
            Return False
        End Try

        Return False
    End Function

    Public Overrides Function HasArguments() As Boolean

        ' Reading Arguments here triggers its lazy build.
        If Arguments.ContentsCount = 0 Then Return False
        Return True

    End Function

    Public Overrides ReadOnly Property Arguments() As ArgumentDefinitionCollection
        Get
            ' Built once and memoized, so later calls return the same collection.
            If _Arguments Is Nothing Then
                Try
                    Select Case MemberInfo.MemberType
                        Case MemberTypes.Method
                            Dim mi As MethodInfo = CType(MemberInfo, MethodInfo)
                            _Arguments = New ArgumentDefinitionCollection(mi.GetParameters())
                        Case MemberTypes.Property
                            Dim propi As PropertyInfo = CType(MemberInfo, PropertyInfo)
                            Dim mi As MethodInfo = propi.GetGetMethod()
                            ' A property with no public getter gets a fresh, uncached empty
                            ' collection, so it is rebuilt on every call.
                            If mi Is Nothing Then Return New ArgumentDefinitionCollection
                            ' For properties only the getter's parameters count, which are the
                            ' index parameters.
                            _Arguments = New ArgumentDefinitionCollection(mi.GetParameters())
                        Case MemberTypes.Constructor
                            Dim mi As ConstructorInfo = CType(MemberInfo, ConstructorInfo)
                            _Arguments = New ArgumentDefinitionCollection(mi.GetParameters())
                        Case Else
                            ' Fields, events and nested types take no arguments.
                            _Arguments = New ArgumentDefinitionCollection
                    End Select
                Catch e As Exception
                    ' Any reflection failure caches an empty collection, so the failure is not
                    ' retried.
                    _Arguments = New ArgumentDefinitionCollection
                End Try
            End If
            Return _Arguments
        End Get
    End Property

    Private _Arguments As ArgumentDefinitionCollection

    Public Property MemberInfo() As MemberInfo
        Get
            Return CType(m_MemberInfo, MemberInfo)
        End Get
        Set(ByVal Value As MemberInfo)
            ' Assigning a new member does not reset _Arguments, _IsIndexable or
            ' _IsDefaultProperty; they keep the values computed for the previous member.
            m_MemberInfo = Value
        End Set
    End Property

    Public Overrides Function IsExternalMemberInfo() As Boolean
        Return True
    End Function

    Public Overrides Property Terms() As TermCollection
        Get
            ' A new one-term collection is built from the bare member name on every read, and the
            ' setter ignores assignments.
            Return New TermCollection(MemberInfo.Name, Nothing)
        End Get
        Set(ByVal Value As TermCollection)
            ' not settable
        End Set
    End Property

    Public Overrides ReadOnly Property ModuleName() As String
        Get
            ' The result is cached per declaring type in IsModule: the type name for module types
            ' and "" for the rest. Storing "" records the negative answer, so
            ' ExternalModule.IsModule runs once per type.
            Dim mit As Type = MemberInfo.DeclaringType
            If IsModule.Contains(mit) Then
                Return CStr(IsModule(mit))
            Else
                If ExternalModule.IsModule(mit) Then
                    Dim s As String = MemberInfo.DeclaringType.Name
                    IsModule.Add(mit, s)
                    Return s
                Else
                    IsModule.Add(mit, "")
                    Return ""
                End If
            End If
        End Get
    End Property

    Private Shared IsModule As New Hashtable

    ''' <summary>
    ''' Returns true if M symbol, false if O symbol
    ''' </summary>
    Public Overrides Function IsMethod() As Boolean
        ' True for methods, events, Custom and any unlisted kind; False for constructors, fields
        ' and types. Properties are False unless declared on System.Collections.ICollection under
        ' one of the listed names; ICollection.Count, for example, gives True.
        Dim mi As MemberInfo = MemberInfo
        Select Case mi.MemberType
            Case MemberTypes.Constructor, MemberTypes.Field, MemberTypes.TypeInfo, MemberTypes.NestedType
                Return False
            Case MemberTypes.Method, MemberTypes.Event, MemberTypes.Custom
                Return True
            Case MemberTypes.Property
                Dim pi As PropertyInfo = CType(mi, PropertyInfo)
                If pi.DeclaringType.FullName = "System.Collections.ICollection" Then
                    Dim s As String = mi.Name
                    Select Case s
                        Case "Any", "First", "Last", "Count", _
                        "AsEnumerable", "AsParallel", "AsQueryable", "DefaultIfEmpty", _
                        "ToArray", "ToList", "Max", "Min", "Single", "SingleOrDefault", _
                        "LongCount", "Distinct", "AsAny"
                            Return True
                    End Select
                End If
                Return False
            Case Else
                Return True
        End Select
    End Function

    Public Overrides Function IsProperty() As Boolean

        ' Only the Property kind returns True.
        Select Case Me.MemberInfo.MemberType
            Case MemberTypes.Constructor
                Return False
            Case MemberTypes.Custom
                Return False
            Case MemberTypes.Event
                Return False
            Case MemberTypes.Field
                Return False
            Case MemberTypes.Method
                Return False
            Case MemberTypes.NestedType
                Return False
            Case MemberTypes.Property
                Return True
            Case MemberTypes.TypeInfo
                Return False
            Case Else
                Return False
        End Select


    End Function

    Public Overrides Function IsVariable() As Boolean

        ' Unlike IsField, this is True for both fields and properties.
        Select Case Me.MemberInfo.MemberType
            Case MemberTypes.Constructor
                Return False
            Case MemberTypes.Custom
                Return False
            Case MemberTypes.Event
                Return False
            Case MemberTypes.Field
                Return True
            Case MemberTypes.Method
                Return False
            Case MemberTypes.NestedType
                Return False
            Case MemberTypes.Property
                Return True
            Case MemberTypes.TypeInfo
                Return False
            Case Else
                Return False
        End Select

    End Function

    Public Overrides Function IsField() As Boolean

        ' Only the Field kind returns True.
        Select Case Me.MemberInfo.MemberType
            Case MemberTypes.Constructor
                Return False
            Case MemberTypes.Custom
                Return False
            Case MemberTypes.Event
                Return False
            Case MemberTypes.Field
                Return True
            Case MemberTypes.Method
                Return False
            Case MemberTypes.NestedType
                Return False
            Case MemberTypes.Property
                Return False
            Case MemberTypes.TypeInfo
                Return False
            Case Else
                Return False
        End Select

    End Function

    Public Overrides Function IsUnknown() As Boolean
        Return False
    End Function

    Public Overrides ReadOnly Property IsArray() As Boolean
        Get
            ' Tests the declaring type, not the member's own type: Length on Int32[] gives True,
            ' while a field whose type is an array gives False.
            If MemberInfo.DeclaringType.IsArray Then Return True
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
        Get
            Try
                ' Resolves the term on the type the member produces: property type, method return
                ' type, field type, the constructed type for a constructor, or the nested type
                ' itself. The identifier and includeProtected arguments are not passed on; False
                ' is always sent for protected. Events and other kinds return False.
                Select Case m_MemberInfo.MemberType
                    Case MemberTypes.Property
                        Return ExternalType.InstanceFor(CType(m_MemberInfo, PropertyInfo).PropertyType).ResolveTerm(term, , False)
                    Case MemberTypes.Method
                        Return ExternalType.InstanceFor(CType(m_MemberInfo, MethodInfo).ReturnType).ResolveTerm(term, , False)
                    Case MemberTypes.Field
                        Return ExternalType.InstanceFor(CType(m_MemberInfo, FieldInfo).FieldType).ResolveTerm(term, , False)
                    Case MemberTypes.Constructor
                        Return ExternalType.InstanceFor(CType(m_MemberInfo, ConstructorInfo).DeclaringType).ResolveTerm(term, , False)
                    Case MemberTypes.NestedType
                        Return ExternalType.InstanceFor(CType(m_MemberInfo, Type)).ResolveTerm(term, , False)
                    Case Else
                        Return False
                End Select
            Catch e As Exception
                Return False
            End Try

        End Get
    End Property
    ''' <summary>
    ''' Checks run in this order: IsMethod, IsField, IsProperty. For events, Custom members and the
    ''' ICollection properties, IsMethod is True but the cast to MethodInfo throws, and the Catch
    ''' returns False.
    ''' </summary>
    Public Overrides Function IsShared() As Boolean

        Try
            If IsMethod() Then
                Dim mi As MethodInfo = CType(MemberInfo, MethodInfo)
                Return mi.IsStatic

            End If
            If IsField() Then
                Dim fi As FieldInfo = CType(MemberInfo, FieldInfo)
                Return fi.IsStatic

            End If
            If IsProperty() Then
                Dim piGet As PropertyInfo = CType(MemberInfo, PropertyInfo)
                If piGet.GetGetMethod IsNot Nothing Then
                    ' Uses the getter's static flag when there is a getter and falls back to the
                    ' setter; a property with neither returns False.
                    Return piGet.GetGetMethod.IsStatic
                End If
                If piGet.GetSetMethod IsNot Nothing Then
                    Return piGet.GetSetMethod.IsStatic
                End If
            End If
            Return False
        Catch e As Exception
            ' There are cases where we can get exception if there is a read only property and we
            ' try to "getsetmethod" it
            Return False
        End Try
    End Function


    Function IsEvent() As Boolean
        ' Other member kinds fall through to the function's default value, False.
        If m_MemberInfo.MemberType = MemberTypes.Event Then Return True
    End Function

    Function EventInfo() As EventInfo
        If IsEvent() = False Then Return Nothing
        Return CType(MemberInfo, EventInfo)
    End Function

    Public Function EventHandlerType() As Type
        If IsNothing(EventInfo()) Then Return Nothing
        Return EventInfo.EventHandlerType
    End Function

    ''' <summary>
    ''' New() gets the appropriate initialization of the event handler (ie. New GeckoAuthenticate(AddressOf ...))
    ''' </summary>
    Public Overrides Function TargetLanguageEventHandler(ByVal delegateTokens As DelegateTokenCollection, Optional ByVal qualifier As String = "", Optional ByVal simplifyEventHandler As Boolean = True) As String
        Try
            ' Example: if the tokens give "OnClick" and the qualifier is "btn", the result is
            ' "btn.OnClick". On VS2005-or-later projects with simplification on, this method-group
            ' text is returned as it is.
            Dim methodName As String = delegateTokens.ToTargetLanguage("")
            If qualifier <> "" Then methodName = qualifier & "." & methodName
            If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2005OrGreater Then
                If simplifyEventHandler Then Return methodName
            End If
            Dim t As Type = EventHandlerType()
            If IsNothing(t) Then
                ShouldntGetHere()
                Return "new System.EventHandler()"
            End If
            ' Generic arity and type arguments are cut at the backtick, and nested '+' becomes
            ' '.'. For example, "System.EventHandler`1[[...]]" becomes "System.EventHandler", and
            ' "Ns.Outer+MyHandler" becomes "Ns.Outer.MyHandler", giving "new
            ' Ns.Outer.MyHandler(btn.OnClick)".
            Dim aTypeString As String = t.FullName
            aTypeString = Split(aTypeString, "`")(0)
            aTypeString = Replace(aTypeString, "+", ".")
            'System.EventHandler`1[EventArgs]
            If aTypeString = "" Then Return methodName

            Return "new " & aTypeString & "(" & methodName & ")"
        Catch e As Exception
            ' Any failure yields a construction of a plain EventHandler with no arguments.
            Return "new System.EventHandler()"
        End Try
    End Function

    Public Overrides Property Type() As IIdentifierDefinition
        Get
            Try
                ' Tries property type, field type, event handler type and method return type in
                ' that order. Each has its own Try, so a failure falls through to the declaring
                ' type, and constructors and nested types always end there. Nothing is returned
                ' only if that also fails.
                If m_MemberInfo.MemberType = MemberTypes.Property Then
                    Dim pi As PropertyInfo = CType(m_MemberInfo, PropertyInfo)
                    Return ExternalType.InstanceFor(pi.PropertyType)
                End If
            Catch e As Exception
            End Try
            Try
                If m_MemberInfo.MemberType = MemberTypes.Field Then
                    Dim fi As FieldInfo = CType(m_MemberInfo, FieldInfo)
                    Return ExternalType.InstanceFor(fi.FieldType)
                End If
            Catch e As Exception
            End Try
            Try
                If m_MemberInfo.MemberType = MemberTypes.Event Then
                    Dim ei As EventInfo = CType(m_MemberInfo, EventInfo)
                    Return ExternalType.InstanceFor(ei.EventHandlerType)
                End If
            Catch e As Exception
            End Try
            If m_MemberInfo.MemberType = MemberTypes.Method Then
                Dim mi As MethodInfo = CType(m_MemberInfo, MethodInfo)
                Try
                    Return ExternalType.InstanceFor(mi.ReturnType)
                Catch e As Exception
                End Try
            End If
            Try
                Return ExternalType.InstanceFor(MemberInfo.DeclaringType)
            Catch e As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As IIdentifierDefinition)
            ' not settable
        End Set
    End Property

    Public Overrides Function IsTypeDefinition() As Boolean
        Try
            ' Only nested types count as type definitions.
            If m_MemberInfo.MemberType = MemberTypes.NestedType Then
                Return True
            Else
                Return False
            End If
        Catch e As Exception
            HandleException(e)
            Return False
        End Try
    End Function

    Public Overrides Function FullName() As String
        Try
            ' Example: member Item on declaring type "Ns.Outer+Inner" gives "Ns.Outer.Inner.Item".
            Return Replace(m_MemberInfo.DeclaringType.FullName & "." & m_MemberInfo.Name, "+", ".")
        Catch e As Exception
            ModMain.HandleException(e)
            Return ""
        End Try
    End Function

    Public Overrides Function IsIndexable() As Boolean
        Try
            ' The value is memoized only after a successful computation; if an exception occurs
            ' the flag stays unset and the next call tries again.
            If _IsIndexableSet Then Return _IsIndexable
            ' The candidate type is checked first. For properties the check then falls back to
            ' index parameters and then to the property type. Other kinds that fail the first
            ' check stay False.
            Dim ai As ExternalType = ExternalType.InstanceFor(IndexableCandidateType())
            If ai.IsIndexable Then
                _IsIndexable = True
            ElseIf m_MemberInfo.MemberType = MemberTypes.Property Then
                Dim pi As PropertyInfo = CType(m_MemberInfo, PropertyInfo)
                If pi.GetIndexParameters.Length > 0 Then
                    _IsIndexable = True
                ElseIf pi.PropertyType Is Nothing Then
                    _IsIndexable = False
                Else
                    ai = ExternalType.InstanceFor(CType(m_MemberInfo, PropertyInfo).PropertyType)
                    _IsIndexable = ai.IsIndexable
                End If
            End If
            _IsIndexableSet = True
            Return _IsIndexable
        Catch e As Exception
            HandleException(e)
            Return False
        End Try
    End Function
    Private _IsIndexable As Boolean = False
    Private _IsIndexableSet As Boolean = False

    ''' <summary>
    ''' For fields and methods this returns the value type. For properties and other kinds it
    ''' returns the reflection object's own runtime class, not the member's type.
    ''' </summary>
    Private Function IndexableCandidateType() As Type
        Select Case m_MemberInfo.MemberType
            Case MemberTypes.Field
                Return CType(m_MemberInfo, FieldInfo).FieldType
            Case MemberTypes.Method
                Return CType(m_MemberInfo, MethodInfo).ReturnType
        End Select
        Return m_MemberInfo.GetType
    End Function

    Public Overrides Function IsTypeWithDefaultProperty() As Boolean
        Try
            ' Uses the member's resolved Type; if that is Nothing, the error is reported and False
            ' is returned.
            Return Type.IsTypeWithDefaultProperty
        Catch e As Exception
            HandleException(e)
            Return False
        End Try
    End Function

    Public Overrides Function IsDefaultProperty() As Boolean
        Return _IsDefaultProperty

    End Function

    Private Sub SetIsDefaultProperty()
        Try

            ' Default members come from the declaring type's GetDefaultMembers.
            If MemberInfo.MemberType = MemberTypes.Property Then
                Dim memberTypeFullName As String = MemberInfo.DeclaringType.FullName
                Dim miCol() As MemberInfo
                ' Types without a full name, such as generic parameters, are queried on every call
                ' and never cached.
                If memberTypeFullName Is Nothing Then
                    miCol = MemberInfo.DeclaringType.GetDefaultMembers()
                Else
                    ' The cache is keyed by full name, so two types with the same full name from
                    ' different assemblies share one entry.
                    If Not SharedDefaultMembers.ContainsKey(memberTypeFullName) Then
                        SharedDefaultMembers.Add(memberTypeFullName, MemberInfo.DeclaringType.GetDefaultMembers())
                    End If
                    miCol = CType(SharedDefaultMembers(memberTypeFullName), MemberInfo())
                End If

                ' This crashed on: System.Collections.Generic.KeyValuePair<TKey, TValue>
                ' The problem was that the method GetDefaultMembers() is called on a type which is a generic.

                For Each aMemberInfo As MemberInfo In miCol
                    ' Only names are compared, so every overload of the default property matches.
                    If aMemberInfo.Name = MemberInfo.Name Then
                        ' Recordset.Fields allows any argument being passed into it (this is contrary to fields outside ".Fields" which shows only constant values)
                        If FullName <> "ADODB._Recordset.Fields" AndAlso FullName <> "ADOX._Catalog.Tables" Then
                            _IsDefaultProperty = True
                        End If
                        ' Returns on the first name match, even when one of the two excluded
                        ' members leaves the flag False.
                        Return
                    End If
                Next
            End If
            ' Non-property members and unmatched properties also reach this hard-coded case.
            If FullName() = "System.Configuration.ConfigurationElement.Item" Then
                _IsDefaultProperty = True
                Return
            End If
        Catch e As Exception
            HandleException(e)
            ' Any reflection failure leaves the member marked as not a default property.
            _IsDefaultProperty = False
        End Try
    End Sub
    Private _IsDefaultProperty As Boolean
    Private Shared SharedDefaultMembers As New Hashtable

    Public Overrides Function DefaultPropertyType() As IIdentifierDefinition
        Try
            ' Delegates to the member's resolved Type; failures are reported and Nothing is
            ' returned.
            Return Type.DefaultPropertyType
        Catch e As Exception
            ModMain.HandleException(e)
            Return Nothing
        End Try
    End Function

    Public Overrides Function DefaultPropertyName() As String
        Try
            ' Also delegates to the resolved Type; on failure an empty name is returned.
            Return Type.DefaultPropertyName
        Catch e As Exception
            ModMain.HandleException(e)
            Return ""
        End Try
    End Function

    Public Function IsWritableProperty() As Boolean
        Dim mi As MemberInfo = MemberInfo
        ' Only properties can be writable; CanWrite reports whether a setter exists.
        If mi.MemberType = MemberTypes.Property Then
            Dim pi As PropertyInfo = CType(mi, PropertyInfo)
            Return pi.CanWrite
        End If
        Return False
    End Function

End Class
