' Base for tokens that name an identifier. It keeps the dotted text split into Terms, rebuilt each
' time Value is set, and answers IIdentifierDefinition questions mostly by looking at the logical
' line the token sits on. Argument lists, module names and qualified names come from that line and
' its containing lines, and ResolveTerm walks the same lines outward to bind a term to a
' definition. Many kind checks here return fixed answers or defer to the base token, and Type
' returns Nothing, so derived classes supply the real answers by overriding them.
Imports System.Reflection
Imports Microsoft.VisualBasic
Public MustInherit Class IdentifierToken
    Inherits ValueToken
    Implements IIdentifierDefinition


#Region "Members"

    Public MemberInfo As MemberInfo

    ''' <summary>
    ''' Backing store for Terms. It is replaced with a new TermCollection built from the text on
    ''' every Value assignment.
    ''' </summary>
    Private m_Terms As TermCollection
    ''' <summary>
    ''' Created on the first read of References, so the getter never hands back Nothing, even after
    ''' Nothing has been assigned.
    ''' </summary>
    Private m_References As TermCollection

#End Region


#Region "Construction"


    Protected Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Setting Value here runs the overridden setter, so Terms is rebuilt from the copied token's
    ''' text.
    ''' </summary>
    Protected Sub New(ByVal t As Token)
        MyBase.New(t)
        Me.Value = t.Value
    End Sub
    Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal isInAttribute As Boolean, ByVal pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute, pos)
    End Sub
    Protected Sub New(ByVal s As String)
        MyBase.New(s)
    End Sub


#End Region

#Region "IMethodDefinition Implementation"


    ''' <summary>
    ''' Only named aggregate lines and external method lines carry argument lists. A token with no
    ''' logical line, or on any other kind of line, has none.
    ''' </summary>
    Public Overridable Function HasArguments() As Boolean Implements IIdentifierDefinition.HasArguments
        Dim ll As LogicalLine = LogicalLine()
        If ll Is Nothing Then Return False
        If ll.IsNamedAggregateLogicalLine() Then
            Return DirectCast(ll, NamedAggregrateLogicalLine).HasArguments
        ElseIf ll.IsExternalMethodLine Then
            Return DirectCast(ll, ExternalMethodLine).HasArguments
        End If
        Return False
    End Function

    ''' <summary>
    ''' Uses the same two line kinds as HasArguments and falls back to a new, empty collection in
    ''' every other case.
    ''' </summary>
    Public Overridable ReadOnly Property Arguments() As ArgumentDefinitionCollection Implements IIdentifierDefinition.Arguments
        Get
            Dim ll As LogicalLine = LogicalLine()
            If ll Is Nothing Then Return New ArgumentDefinitionCollection
            If ll.IsNamedAggregateLogicalLine() Then
                Return DirectCast(ll, NamedAggregrateLogicalLine).Arguments
            ElseIf ll.IsExternalMethodLine Then
                Return DirectCast(ll, ExternalMethodLine).Arguments
            End If
            Return New ArgumentDefinitionCollection
        End Get
    End Property

#End Region

#Region "IIdentifierDefinition Implementation"


    Public Property References() As TermCollection Implements IIdentifierDefinition.References
        Get
            If IsNothing(m_References) Then m_References = New TermCollection
            Return Me.m_References
        End Get
        Set(ByVal Value As TermCollection)
            Me.m_References = Value
        End Set
    End Property

    Public Overridable Function IsTypeDefinition() As Boolean Implements IIdentifierDefinition.IsTypeDefinition
        Return False
    End Function

    ''' <summary>
    ''' True only for a property name token whose property line has the Default modifier. The line
    ''' is cast to PropertyLine, so a property name token is expected to sit on one.
    ''' </summary>
    Public Function IsDefaultProperty() As Boolean Implements IIdentifierDefinition.IsDefaultProperty
        If IsPropertyNameToken() AndAlso DirectCast(DirectCast(Me, PropertyNameToken).LogicalLine(), PropertyLine).Modifiers.IsDefault Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Type returns Nothing in this class, so this is False unless a subclass overrides Type.
    ''' </summary>
    Public Overridable Function IsTypeWithDefaultProperty() As Boolean Implements IIdentifierDefinition.IsTypeWithDefaultProperty
        If IsNothing(Type) Then Return False
        Return Type.IsTypeWithDefaultProperty()
    End Function

    Public Overridable Function DefaultPropertyType() As IIdentifierDefinition Implements IIdentifierDefinition.DefaultPropertyType
        Return Nothing
    End Function

    ''' <summary>
    ''' FirstTerm and LastTerm read Terms directly, so Terms must already hold at least one term.
    ''' </summary>
    Public Function FirstTerm() As Term
        'assume qualified name
        Return Terms(0)
    End Function
    Public Function LastTerm() As Term
        'assume qualified name
        Return Terms.Last
    End Function

    ''' <summary>
    ''' Every assignment re-splits the new text into terms owned by this token, so Name, FirstTerm
    ''' and the qualified-name checks always follow the current Value. ApplyLambdaInputVariable
    ''' depends on this.
    ''' </summary>
    Public Overrides Property Value() As String
        Get
            Return MyBase.Value
        End Get
        Set(ByVal value As String)
            MyBase.Value = value
            Terms = New TermCollection(m_Value, Me)
            Return
        End Set
    End Property

    Public Overrides Function IsClassNameToken() As Boolean Implements IIdentifierDefinition.IsClassNameToken
        Return MyBase.IsClassNameToken
    End Function

    ''' <summary>
    ''' The interface's Name is the full dotted name, from the first term to the last.
    ''' </summary>
    Private ReadOnly Property IIdentifierDefinition_Name() As String Implements IIdentifierDefinition.Name
        Get
            Return Name()
        End Get
    End Property

    ''' <summary>
    ''' Default access t(i, j) reads Name(i, j).
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal startingTerm As Integer, Optional ByVal endingTerm As Integer = -1) As String
        Get
            Return Name(startingTerm, endingTerm)
        End Get
    End Property

    ''' <summary>
    ''' Joins the terms from startingTerm to endingTerm with dots, where -1 means the last term.
    ''' Example: for terms a, b, c, Name(1) gives b.c and Name(0, 1) gives a.b. A start past the end
    ''' gives an empty string.
    ''' </summary>
    Public ReadOnly Property Name(Optional ByVal startingTerm As Integer = 0, Optional ByVal endingTerm As Integer = -1) As String
        Get
            If endingTerm = -1 Then endingTerm = Terms.Ubound
            Dim s As String = ""
            For i As Integer = startingTerm To endingTerm
                If i = startingTerm Then
                    s = Terms(i).Name
                Else
                    s &= "." & Terms(i).Name
                End If
            Next i
            Return s
        End Get
    End Property


    ''' <summary>
    ''' A first term with an empty name is taken as a member reference inside a With block, such as
    ''' .Text.
    ''' </summary>
    Public ReadOnly Property IsWithMemberToken() As Boolean
        Get
            If Terms(0).Name = "" Then Return True
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Prefixes Value with the first token of the expression of the first With line found among the
    ''' containing lines: obj and .Text give obj.Text. Without a With line the result is empty.
    ''' </summary>
    Public ReadOnly Property WithQualifiedName() As String
        Get
            For Each ll As LogicalLine In LogicalLine.ContainingLines
                If ll.IsWithLine Then
                    Return DirectCast(ll, WithLine).Expression.Contents(0).Value & Value
                End If
            Next
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Names starting with System., in any case, are returned unchanged. When the token names a
    ''' named aggregate, that line's own qualified name is already the full name; any other token
    ''' appends its Value to its line's qualified name. An empty line name leaves just Value.
    ''' </summary>
    Public ReadOnly Property FullyQualifiedName() As String 'includes module names - for types that need to change their name

        Get
            If Value.ToUpper Like "SYSTEM.*" Then Return Value
            Dim s As String = LogicalLine.FullyQualifiedName
            If s <> "" Then
                If LogicalLine.IsNamedAggregateLogicalLine() Then
                    Return LogicalLine.FullyQualifiedName
                Else
                    Return LogicalLine.FullyQualifiedName & "." & Value
                End If
            End If
            Return Value

        End Get
    End Property

    ''' <summary>
    ''' Follows the same rules as FullyQualifiedName, but builds from the line's name without
    ''' modules, and a token with no logical line gives Value.
    ''' </summary>
    Public ReadOnly Property FullyQualifiedNameWithoutModule() As String ' doe not include module names - for use in generating the name in the target tanguage - modules are expanded into the same namespace and do not need to be named

        Get

            'return value
            If LogicalLine() Is Nothing Then Return Value

            'class name
            Dim s As String = LogicalLine.FullyQualifiedNameWithoutModule
            If s <> "" Then
                'qualify with class name
                If LogicalLine.IsNamedAggregateLogicalLine() Then
                    Return s
                Else
                    Return s & "." & Value
                End If
            End If
            Return Value

        End Get
    End Property


    Public Property Terms() As TermCollection Implements IIdentifierDefinition.Terms
        Get
            Return Me.m_Terms
        End Get
        Set(ByVal Value As TermCollection)
            Me.m_Terms = Value
        End Set
    End Property


    Public Overrides Function IsIdentifierToken() As Boolean Implements ISelfDescribing.IsIdentifierToken
        Return True
    End Function

    ''' <summary>
    ''' More than one term means a dotted name: a.b has an upper bound of 1. A token whose Terms was
    ''' never built is not qualified.
    ''' </summary>
    Public ReadOnly Property IsQualifiedName() As Boolean
        Get
            If IsNothing(Terms) Then Return False
            If Terms.Ubound > 0 Then Return True
            Return False
        End Get
    End Property


    ''' <summary>
    ''' The qualifier is ignored, and the target text comes entirely from the terms.
    ''' </summary>
    Public Overrides Function toTargetLanguage(Optional ByVal qualifier As String = "") As String Implements IIdentifierDefinition.ToTargetLanguage
        Return Terms.toTargetLanguage()
    End Function

    ''' <summary>
    ''' The base getter always returns Nothing and the setter discards its value. Type-based checks
    ''' such as IsArray and IsTypeWithDefaultProperty are therefore False here unless a subclass
    ''' overrides this.
    ''' </summary>
    Public Overridable Property Type() As IIdentifierDefinition Implements IIdentifierDefinition.Type
        Get
            Return Nothing
        End Get
        Set(ByVal Value As IIdentifierDefinition)

        End Set
    End Property

    Public Overrides Function IsVariableNameToken() As Boolean Implements IIdentifierDefinition.IsVariableNameToken
        Return False
    End Function

    Public Overrides Function IsPropertyNameToken() As Boolean Implements IIdentifierDefinition.IsPropertyNameToken
        Return MyBase.IsPropertyNameToken
    End Function


    ''' <summary>
    ''' Collects the names of every module line among the containing lines, placing each newly found
    ''' name in front: lines M2 then M1 give M1.M2. Returns an empty string at once when the token
    ''' has no line or no containing module line.
    ''' </summary>
    Public ReadOnly Property ModuleName() As String Implements IIdentifierDefinition.ModuleName
        Get
            Dim ll As LogicalLine = LogicalLine()
            Dim s As String = ""
            If ll Is Nothing Then Return s
            If ll.ContainingModuleLine Is Nothing Then Return s
            For Each ll In ll.ContainingLines
                If ll.IsModuleLine Then
                    If s = "" Then
                        s = DirectCast(ll, ModuleLine).Name.Value
                    Else
                        s = DirectCast(ll, ModuleLine).Name.Value & "." & s
                    End If
                End If
            Next ll
            Return s
        End Get
    End Property


    Public Function IsMethod() As Boolean Implements IIdentifierDefinition.IsMethod
        Return IsMethodNameToken()
    End Function

    Public Overridable Function IsProperty() As Boolean Implements IIdentifierDefinition.IsProperty
        Return IsPropertyNameToken()
    End Function

    Public Function IsVariable() As Boolean Implements IIdentifierDefinition.IsVariable
        Return IsVariableNameToken()
    End Function

    Public Function IsUnknown() As Boolean Implements IIdentifierDefinition.IsUnknown
        Return False
    End Function


    Public Overrides Function IsRoutineNameToken() As Boolean Implements IIdentifierDefinition.IsRoutineNameToken
        Return MyBase.IsRoutineNameToken
    End Function

    'used to represent arrays - could be various kinds of arrays
    'vb - arraytype and collectiontype
    Public Overridable ReadOnly Property IsArray() As Boolean Implements IIdentifierDefinition.IsArray
        Get

            If IsNothing(Type) Then Return False
            ' A type token whose text is exactly ArrayList counts as an array before any other
            ' check.
            If Type.IsIdentifierToken AndAlso DirectCast(Type, IdentifierToken).Value = "ArrayList" Then Return True
            ' This check must come before the final call to Type.IsArray, which would otherwise
            ' call this same property on itself without end.
            If Type Is Me Then Return False
            If IsAggregateNameToken() AndAlso LogicalLine.IsNamedAggregateLogicalLine AndAlso DirectCast(LogicalLine(), NamedAggregrateLogicalLine).ArrayDefinition IsNot Nothing Then Return True 'inner class
            Return Type.IsArray() 'framework class

        End Get
    End Property


    ''' <summary>
    ''' Resolves by side effect and returns True on success. Lines are tried nearest first, starting
    ''' with the token's own aggregate line and then each containing line, and the first match wins.
    ''' Hits in the line itself set the term's ResolutionType, and name and argument hits also set
    ''' Definition. A hit found through a superclass returns True without setting either here.
    ''' </summary>
    Public Overridable ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean Implements IIdentifierDefinition.ResolveTerm
        Get
            Dim termUpper As String = term.TermUpper


            Dim at As AggregateLogicalLine, nal As NamedAggregrateLogicalLine, varDef As ArgumentDefinition

            Dim lllist As ArrayList
            lllist = New ArrayList
            'figure out what class this member or variable is defined in and add that line and all containing lines
            'search always from beginning of current class outward

            Dim ll As LogicalLine
            'check containing aggregates
            If LogicalLine.IsAggregateLogicalLine Then lllist.Add(LogicalLine)
            For Each ll In LogicalLine.ContainingLines
                lllist.Add(ll)
            Next

            For Each ll In lllist

                'Is it in this aggregate?
                at = ll
                ' A member or variable that the aggregate itself declares wins over a same-named
                ' function or argument of that line.
                If at.Identifiers()(term, "") Then
                    term.ResolutionType = ModResolutionTypes.ResolutionType.CONTAINING_IDENTIFIER
                    Return True

                ElseIf ll.IsNamedAggregateLogicalLine Then
                    ' do we have the named aggregate? (ie functionline)
                    nal = ll

                    ' Names are compared in upper case. A function body that reads its own name
                    ' therefore binds to the function, which serves as its return variable,
                    ' provided the term accepts that definition.
                    If Not nal.Name Is Nothing AndAlso DirectCast(nal.Name, IdentifierToken).Value.ToUpper = termUpper Then
                        If term.CanAssignDefinition(nal.Name) Then
                            term.Definition = nal.Name ' functions are their own return variable
                            term.ResolutionType = ModResolutionTypes.ResolutionType.CONTAINING_NAME
                            Return True
                        End If
                    End If

                    ' check arguments
                    For Each varDef In nal.Arguments.Contents
                        ' Arguments match in the same case-insensitive way and also require the
                        ' term to accept the argument's name as its definition.
                        If DirectCast(varDef.Name, IdentifierToken).Value.ToUpper = termUpper AndAlso term.CanAssignDefinition(varDef.Name) Then
                            term.Definition = varDef.Name
                            term.ResolutionType = ModResolutionTypes.ResolutionType.ARGUMENT
                            Return True
                        End If
                    Next varDef

                    ' For a class, each superclass up the chain is asked to resolve the same term.
                    ' The loop stops at a class that is its own superclass, so a self-referencing
                    ' type cannot loop forever.
                    Dim c As IClassDefinition
                    If ll.IsClassLine Then
                        c = DirectCast(ll, ClassLine).Superclass
                        While Not IsNothing(c)
                            If DirectCast(c, IIdentifierDefinition)(term, "", False) Then Return True
                            If c Is c.Superclass Then Exit While
                            c = c.Superclass
                        End While
                    End If

                End If

            Next

            Return False
        End Get
    End Property

    Public Overrides Function Description() As String Implements IIdentifierDefinition.Description
        Return MyBase.Description()
    End Function

    Public Overridable Function IsMethodNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function TargetLanguageEventHandler(ByVal delegateTokens As DelegateTokenCollection, Optional ByVal qualifier As String = "", Optional ByVal simplifyEventHandler As Boolean = True) As String Implements IIdentifierDefinition.TargetLanguageEventHandler
        Return ""
    End Function

    ''' <summary>
    ''' Only a class name token returns its class line's constructors. Every other token, and any
    ''' failure reported through HandleException, yields an empty SameNamedMethods named New.
    ''' </summary>
    Public Function Constructors() As SameNamedMethods Implements IIdentifierDefinition.Constructors
        Try
            If IsClassNameToken Then
                Return DirectCast(LogicalLine(), ClassLine).Constructors()
            End If
            Return New SameNamedMethods("New")
        Catch e As Exception
            HandleException(Project, e)
            Return New SameNamedMethods("New")
        End Try
    End Function

    ''' <summary>
    ''' The argument branch runs only when a subclass reports itself as an argument name token. It
    ''' asks the type of the definition's type, and any exception there is swallowed so that the
    ''' class-name check still runs.
    ''' </summary>
    Public Function ImplementsCollectionInterface() As Boolean Implements IIdentifierDefinition.ImplementsCollectionInterface

        If IsArgumentNameToken() Then
            Try
                If DirectCast(Me, ArgumentNameToken).Definition IsNot Nothing Then
                    If DirectCast(Me, ArgumentNameToken).Definition.Type IsNot Nothing AndAlso
                                        DirectCast(Me, ArgumentNameToken).Definition.Type.Type IsNot Nothing Then
                        Return DirectCast(Me, ArgumentNameToken).Definition.Type.Type.ImplementsCollectionInterface()
                    End If
                End If
            Catch
            End Try
        End If

        If IsClassNameToken() Then
            Return DirectCast(LogicalLine(), ClassLine).ImplementsCollectionInterface()
        End If

        Return False
    End Function

    Public Overrides Function IsArgumentNameToken() As Boolean Implements IIdentifierDefinition.IsArgumentNameToken
        Return False
    End Function

    Public Overridable Function IsStruct() As Boolean Implements IIdentifierDefinition.IsStruct
        Return False
    End Function

    ''' <summary>
    ''' Compares in upper case and returns every matching term in order, or an empty list. s must
    ''' not be Nothing.
    ''' </summary>
    Public Function TermsNamed(ByVal s As String) As ArrayList
        Dim termsCollection As New ArrayList, upperS As String
        ' Return a collection of the member's of this object's
        ' collection that have the specified name.
        upperS = s.ToUpper
        For Each t As Term In Terms.Contents
            If t.TermUpper = upperS Then
                termsCollection.Add(t)
            End If
        Next
        Return termsCollection
    End Function

    Public Shadows Function LogicalLine() As LogicalLine Implements IIdentifierDefinition.LogicalLine
        Return MyBase.LogicalLine()
    End Function


    ''' <summary>
    ''' Built from FullyQualifiedNameWithoutModule, so module names never appear in it.
    ''' </summary>
    Public Function FullName() As String Implements IIdentifierDefinition.FullName
        Return FullyQualifiedNameWithoutModule()
    End Function

    ''' <summary>
    ''' Object is the answer whenever a subclass gives no more specific type.
    ''' </summary>
    Public Overridable Function SystemType() As System.Type Implements IIdentifierDefinition.SystemType
        Return GetType(Object)
    End Function

    ''' <summary>
    ''' Indexable means an array or a type with a default property. Both are False in this class
    ''' unless Type is overridden.
    ''' </summary>
    Public Function IsIndexable() As Boolean Implements IIdentifierDefinition.IsIndexable
        If IsArray OrElse IsTypeWithDefaultProperty() Then Return True

        Return False
    End Function


#End Region


    Public Overrides Function IsExternalObject() As Boolean Implements ISelfDescribing.IsExternalObject
        Return False
    End Function

    Public Overrides Function IsTypeNameToken() As Boolean Implements ISelfDescribing.IsTypeNameToken
        Return MyBase.IsTypeNameToken
    End Function

    Public Overrides Function IsSubNameToken() As Boolean Implements ISelfDescribing.IsSubNameToken
        Return MyBase.IsSubNameToken
    End Function

    Public Overridable Function IsShared() As Boolean Implements ISelfDescribing.IsShared
        Return False
    End Function

    Public Function IsField() As Boolean Implements IIdentifierDefinition.IsField
        Return False
    End Function


    ''' <summary>
    ''' Only a token on a class line has a default property name. A missing line raises an
    ''' exception, which is reported and gives an empty string.
    ''' </summary>
    Public Overridable Function DefaultPropertyName() As String Implements IIdentifierDefinition.DefaultPropertyName
        Try
            Dim ll As LogicalLine = LogicalLine()
            If ll.IsClassLine Then Return DirectCast(ll, ClassLine).DefaultPropertyName()
            Return ""
        Catch e As Exception
            HandleException(e)
            Return ""
        End Try
    End Function

    Public Overridable Function IsEnum() As Boolean Implements IIdentifierDefinition.IsEnum
        Return False
    End Function

    Public Overrides Function IsEnumNameToken() As Boolean Implements IIdentifierDefinition.IsEnumNameToken
        Return False
    End Function

    Public Function IsTokenDefinition() As Boolean Implements IIdentifierDefinition.IsTokenDefinition
        Return True
    End Function

    ''' <summary>
    ''' Rewrites the token when its first term names a current LINQ variable. With at most one
    ''' current variable the first term is replaced: x with c.Name gives x.Name, and c alone gives
    ''' x. With several, varName goes in front instead, giving x.c.Name. Setting Value rebuilds
    ''' Terms.
    ''' </summary>
    Public Sub ApplyLambdaInputVariable(ByVal varName As String, ByVal currentVariables As LinqCurrentVariables)
        Try
            With Me
                If currentVariables.Contains(.FirstTerm.name) Then
                    If Not currentVariables.CurrentVariables.Count > 1 Then
                        .Value = varName &
                            If(.Value.Length = .FirstTerm.Name.Length, "", Mid(.Value, .FirstTerm.Name.Length + 1))
                    Else
                        .Value = varName & "." & .Value
                    End If
                End If
            End With

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

End Class
