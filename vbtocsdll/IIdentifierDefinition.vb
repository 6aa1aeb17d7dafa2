' Contract for an identifier definition of any kind, whether class, struct, enum, variable,
' argument, property, field, method or unknown. Implementers answer the Is kind tests and expose
' type, arguments, constructors, default-property details, full name and System.Type, and render
' event handlers in the target language. Type, References and Terms can be set; the other
' properties are read-only.
Option Strict Off
Option Explicit On
Public Interface IIdentifierDefinition
    Inherits ISelfDescribing

    Function IsStruct() As Boolean
    Property References() As TermCollection
    Property Terms() As TermCollection
    Function IsIndexable() As Boolean
    Function IsClassNameToken() As Boolean
    Function IsArgumentNameToken() As Boolean
    Function IsVariableNameToken() As Boolean
    Function IsPropertyNameToken() As Boolean
    ReadOnly Property ModuleName() As String
    Function IsMethod() As Boolean
    Function IsRoutineNameToken() As Boolean
    ReadOnly Property IsArray() As Boolean
    Function Description() As String
    Function HasArguments() As Boolean
    Function IsDefaultProperty() As Boolean
    Function IsTypeWithDefaultProperty() As Boolean
    Function DefaultPropertyType() As IIdentifierDefinition
    Function IsTypeDefinition() As Boolean
    ''' <summary>
    ''' qualifier defaults to empty and simplifyEventHandler to True when callers pass only the
    ''' delegate tokens.
    ''' </summary>
    Function TargetLanguageEventHandler(ByVal delegateTokens As DelegateTokenCollection, Optional ByVal qualifier As String = "", Optional ByVal simplifyEventHandler As Boolean = True) As String

    Function Constructors() As SameNamedMethods
    Function ImplementsCollectionInterface() As Boolean
    Function LogicalLine() As LogicalLine
    Function FullName() As String
    Function SystemType() As System.Type
    Function IsVariable() As Boolean
    Function IsProperty() As Boolean
    Function IsField() As Boolean
    Function IsUnknown() As Boolean
    Function IsEnum() As Boolean
    Function IsTokenDefinition() As Boolean
    Function IsEnumNameToken() As Boolean
    Function DefaultPropertyName() As String
    ReadOnly Property Name() As String
    Property Type() As IIdentifierDefinition
    ''' <summary>
    ''' Declared Default, so indexing an implementer with a term, as def(term), calls ResolveTerm;
    ''' identifier defaults to empty and includeProtected to False.
    ''' </summary>
    Default ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
    ReadOnly Property Arguments() As ArgumentDefinitionCollection

End Interface
