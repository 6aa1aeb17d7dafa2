''' <summary>
''' Gives a default implementation of IIdentifierDefinition for identifiers defined outside the
''' converted source. Most queries get a neutral answer: no arguments, most kind flags False, empty
''' names and no source line. Subclasses override the members that apply to them. Name is derived
''' from FullName, and PropertyInfo from the reflected MemberInfo of an ExternalMemberInfo instance.
''' References is the only stored state and is created on first read. Type returns the object
''' itself, so code that follows an identifier's type stops here.
''' </summary>
Public MustInherit Class ExternalObject
    Inherits VBConverterObject
    Implements IIdentifierDefinition

    Protected Sub New()
    End Sub

    ''' <summary>
    ''' No arguments by default; Arguments below returns a matching empty collection.
    ''' </summary>
    Public Overridable Function HasArguments() As Boolean Implements IIdentifierDefinition.HasArguments
        Return False
    End Function

    Public Overridable ReadOnly Property Arguments As ArgumentDefinitionCollection Implements IIdentifierDefinition.Arguments
        Get
            ' A new empty collection is built on every read, so changes made to it are not kept.
            Return New ArgumentDefinitionCollection()
        End Get
    End Property

    Public Overridable Function Constructors() As SameNamedMethods Implements IIdentifierDefinition.Constructors
        ' Returns a new method group named New, with nothing added to it here.
        Return New SameNamedMethods("New")
    End Function

    Private m_References As TermCollection

    Public Property References() As TermCollection Implements IIdentifierDefinition.References
        Get
            ' Created on first read so callers can add references without checking for Nothing.
            ' Setting Nothing makes the next read create a fresh collection.
            If IsNothing(m_References) Then m_References=New TermCollection
            Return m_References
        End Get
        Set
            m_References=Value
        End Set
    End Property

    Public Overrides Function IsExternalObject() As Boolean Implements ISelfDescribing.IsExternalObject
        Return True
    End Function

    ''' <summary>
    ''' Class, property, routine, type and sub name checks defer to the base object, while the
    ''' variable, argument and enum checks below are fixed at False.
    ''' </summary>
    Public Overrides Function IsClassNameToken() As Boolean Implements IIdentifierDefinition.IsClassNameToken
        Return MyBase.IsClassNameToken()
    End Function

    Public Overrides Function IsPropertyNameToken() As Boolean Implements IIdentifierDefinition.IsPropertyNameToken
        'ExternalObject does not represent a property name token. However, the member on this object
        'does.
        Return MyBase.IsPropertyNameToken()
    End Function

    Public Overridable Property Terms As TermCollection Implements IIdentifierDefinition.Terms
        Get
            ' No term collection is kept: reads give Nothing and the setter discards its value.
            Return Nothing
        End Get
        Set
        End Set
    End Property

    ''' <summary>
    ''' The setter ignores its value, so Type reports this object unless a subclass overrides it.
    ''' </summary>
    Public Overridable Property [Type] As IIdentifierDefinition Implements IIdentifierDefinition.[Type]
        Get
            'to avoid recursion problems in ResolveTerms
            Return Me
        End Get
        Set
        End Set
    End Property

    Public Overrides Function IsVariableNameToken() As Boolean Implements IIdentifierDefinition.IsVariableNameToken
        Return False
    End Function

    Public Overridable ReadOnly Property ModuleName As String Implements IIdentifierDefinition.ModuleName
        Get
            Return ""
        End Get
    End Property

    Public Overridable Function IsMethod() As Boolean Implements IIdentifierDefinition.IsMethod
        Return False
    End Function

    Public Overridable Function IsProperty() As Boolean Implements IIdentifierDefinition.IsProperty
        Return False
    End Function

    Public Overridable Function IsVariable() As Boolean Implements IIdentifierDefinition.IsVariable
        Return False
    End Function

    Public Overridable Function IsUnknown() As Boolean Implements IIdentifierDefinition.IsUnknown
        Return False
    End Function

    Public Overrides Function IsRoutineNameToken() As Boolean Implements IIdentifierDefinition.IsRoutineNameToken
        Return MyBase.IsRoutineNameToken()
    End Function

    Public Overridable ReadOnly Property IsArray As Boolean Implements IIdentifierDefinition.IsArray
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Nothing resolves against the base object; a subclass that knows its members must override
    ''' this to resolve terms.
    ''' </summary>
    Public Overridable ReadOnly Property ResolveTerm(term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean Implements IIdentifierDefinition.ResolveTerm
        Get
            Return False
        End Get
    End Property

    Public Overridable Function Description() As String Implements IIdentifierDefinition.Description
        Return ""
    End Function

    Public Overridable Function IsDefaultProperty() As Boolean Implements IIdentifierDefinition.IsDefaultProperty
        Return False
    End Function

    Public Overridable Function IsTypeWithDefaultProperty() As Boolean Implements IIdentifierDefinition.IsTypeWithDefaultProperty
        Return False
    End Function

    Public Overridable Function IsTypeDefinition() As Boolean Implements iidentifierdefinition.isTypeDefinition
        Return False
    End Function

    Public Overridable Function TargetLanguageEventHandler(delegateTokens As DelegateTokenCollection, Optional qualifier$ ="", Optional simplifyEventHandler As Boolean=True) As String Implements iidentifierdefinition.TargetLanguageEventHandler
        Return ""
    End Function

    Public Overridable Function ImplementsCollectionInterface() As Boolean Implements iidentifierdefinition.ImplementsCollectionInterface
        Return False
    End Function

    Public Overrides Function IsArgumentNameToken() As Boolean Implements IIdentifierDefinition.IsArgumentNameToken
        Return False
    End Function

    Public Overridable Function IsStruct() As Boolean Implements iidentifierdefinition.IsStruct
        Return False
    End Function

    ''' <summary>
    ''' Not overridable, and returns Nothing for every external object.
    ''' </summary>
    Public Function LogicalLine() As LogicalLine Implements iidentifierdefinition.LogicalLine
        Return Nothing
    End Function

    Public Overridable Function FullName() As String Implements iidentifierdefinition.FullName
        Return ""
    End Function

    ''' <summary>
    ''' The last part of FullName, e.g. "Length" for "System.String.Length".
    ''' </summary>
    Public Overridable ReadOnly Property Name As String Implements IIdentifierDefinition.Name
        Get
            ' Takes the text after the last dot. With no dot, InStrRev gives 0 and Mid(f, 1)
            ' returns all of f, so the default empty FullName gives an empty Name.
            Dim f As String = FullName()
            Return Mid(f, InStrRev(f, ".") + 1)
        End Get
    End Property

    Public Overridable Function DefaultPropertyType() As IIdentifierDefinition Implements iidentifierdefinition.DefaultPropertyType
        Return Nothing
    End Function

    Public Overridable Function SystemType() As System.Type Implements iidentifierdefinition.SystemType
        ' Object is the fallback type unless a subclass reports something more specific.
        Return GetType(Object)
    End Function

    Public Overridable Function IsIndexable() As Boolean Implements iidentifierdefinition.IsIndexable
        Return False
    End Function

    Public Overrides Function IsTypeNameToken() As Boolean Implements ISelfDescribing.IsTypeNameToken
        Return MyBase.IstypeNameToken()
    End Function

    Public Overrides Function IsSubNameToken() As Boolean Implements ISelfDescribing.IsSubNameToken
        Return MyBase.IsSubNameToken()
    End Function

    Public Overridable Function IsShared() As Boolean Implements iidentifierdefinition.IsShared
        Return False
    End Function

    Public Overridable Function IsField() As Boolean Implements iidentifierdefinition.IsField
        Return False
    End Function

    Public Overridable Function DefaultPropertyName() As String Implements IIdentifierDefinition.DefaultPropertyName
        Return ""
    End Function

    Public Overridable Function IsEnum() As Boolean Implements iidentifierdefinition.IsEnum
        Return False
    End Function

    ''' <summary>
    ''' Not overridable, so every external object answers False.
    ''' </summary>
    Public Function IsTokenDefinition() As Boolean Implements iidentifierdefinition.IsTokenDefinition
        Return False
    End Function

    Public Overrides Function IsEnumNameToken() As Boolean Implements IIdentifierDefinition.IsEnumNameToken
        Return False
    End Function

    ''' <summary>
    ''' Returns the reflected property only for an ExternalMemberInfo whose MemberInfo is set and is
    ''' a property. Fields, methods and all other objects give Nothing.
    ''' </summary>
    Public Function PropertyInfo() As System.Reflection.PropertyInfo
        If IsExternalMemberInfo Then
            Dim meminfo As ExternalMemberInfo =CType(Me, ExternalMemberInfo)
            If Not meminfo.MemberInfo Is Nothing AndAlso meminfo.MemberInfo.MemberType=Reflection.MemberTypes.Property Then Return CType(meminfo.MemberInfo, System.Reflection.PropertyInfo)
        End If
        Return Nothing
    End Function

End Class
