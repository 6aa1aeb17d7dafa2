''' <summary>
''' Base for declaration lines that carry a name. Parse splits the line into modifiers, name,
''' generic arguments, parameters, return type or tuple, Implements and Handles clauses and, for
''' properties, a default value. Indexes below are logical-line token indexes.
''' </summary>
Public MustInherit Class NamedAggregrateLogicalLine
    Inherits AggregateLogicalLine

#Region "Class Model Behavior"
    Public Name As AggregateNameToken
    Protected Sub New()
        ' Empty constructor that should not be used except for error recovery.
    End Sub
    Private m_Modifiers As ModifierTokenCollection

    Public GenericArguments As GenericTypeDefinitionCollection

    Public ReturnGenericDefinition As GenericTypeDefinitionCollection

    Public TupleDefinitions As TupleDefinitionCollection

    Private m_Arguments As ArgumentDefinitionCollection
    Private m_Type As IIdentifierDefinition
    Private m_Implements As ImplementsClauses
    Public ArrayDefinition As ArrayDefinitionTokenCollection
    Public TypeAttributes As ReturnAttributeTokenCollection
    Private m_Labels As Hashtable
    ''' <summary>
    ''' True only when the line had no As and ReturnTypeRequired filled Type with Object.
    ''' </summary>
    Public IsInferredType As Boolean
    Public StaticVariables As Hashtable = New Hashtable

    Protected Sub New(ul As UndefinedLine)
        MyBase.New(ul)
        ' We really can't tell what line numbers represent until after the file is parsed. However,
        ' we need to add the names at this point. The work around to the ordering problem is to pass the line
        ' number to the ResolveTerm routine. Since line numbers are only used to resolve terms for unnamed
        ' code blocks, the order of the lines does not matter for named code blocks.

        Project().Identifiers.Add(Name)
    End Sub

    ''' <summary>
    ''' The getter never returns Nothing; if Nothing is set, the next read replaces it with a new
    ''' table.
    ''' </summary>
    Public Property Labels() As Hashtable
        ' Labels should be an 0bject collection that holds Label objects. But, VB6 is not typesafe.
        ' And we have Labels with the same name of different types. For example, "test" could be
        ' a case label, a goto label and a constant. For now, we will have a no type safe collection
        ' a no class label will be in the collection.
        Get
            If IsNothing(m_Labels) Then
                m_Labels = New Hashtable
            End If
            Return m_Labels
        End Get
        Set(value As Hashtable)
            m_Labels = value
        End Set
    End Property

    Public Overrides Function IsNamedAggregateLogicalLine() As Boolean
        Return True
    End Function

    Public Overrides Property Modifiers() As ModifierTokenCollection
        Get
            Return m_Modifiers
        End Get

        Set(ByVal Value As ModifierTokenCollection)
            m_Modifiers = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike Arguments, this does not create the collection.
    ''' </summary>
    Public Function HasArguments() As Boolean
        If m_Arguments Is Nothing Then Return False
        Return m_Arguments.ContentsCount() > 0
    End Function
    ''' <summary>
    ''' Created on first read, so callers such as InsertVBCodeProblems can loop over it without a
    ''' Nothing check.
    ''' </summary>
    Public Overridable Property Arguments() As ArgumentDefinitionCollection
        Get
            If IsNothing(m_Arguments) Then
                m_Arguments = New ArgumentDefinitionCollection()
            End If
            Return m_Arguments
        End Get

        Set(ByVal Value As ArgumentDefinitionCollection)
            m_Arguments = Value
        End Set
    End Property

    Public Overridable Property Type() As IIdentifierDefinition
        Get
            Return m_Type
        End Get

        Set(ByVal Value As IIdentifierDefinition)
            m_Type = Value
        End Set
    End Property

    ''' <summary>
    ''' Created on first read, like Arguments.
    ''' </summary>
    Public Property [Implements]() As ImplementsClauses
        Get
            If IsNothing(m_Implements) Then
                m_Implements = New ImplementsClauses()
            End If
            Return m_Implements
        End Get

        Set(value As ImplementsClauses)
            m_Implements = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Overrides return True where a missing As means Object; that sets IsInferredType and feeds
    ''' the Untyped warnings.
    ''' </summary>
    Protected Overridable Function ReturnTypeRequired() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Returns False when the line has fewer than two logical tokens, lacks the identifying token,
    ''' has an unmatched parameter paren, or ends in As or Implements.
    ''' </summary>
    Protected Overrides Function Parse() As Boolean
        Dim typeToken As Token = Nothing
        ' Index of the As token, or -1 when there is none; the return type starts right after it.
        Dim afterAsTokenIndex As Integer = AsTokenIndex()

        If LogicalTokenCount() < 2 Then
            Return False
        End If

        If IsRoutineLineAbstract() Then
            DirectCast(Me, RoutineLineAbstract).CheckForExternalRoutine()
        End If

        ' If this is a delegate line this could actually be the identifying token for a type. We need
        ' to keep looking for the name. Eventually we should restrict the search to first the left paren
        ' of the parameters and then the equals if this is a delegate line.
        Dim typeTokenIndex As Integer = IndexOfFirstTokenType(IdentifyingTokenType, 0)
        ' No identifying token means the line is not of this kind.
        If typeTokenIndex = -1 Then Return False
        Dim firstToken As Token = FirstLogicalToken()
        If IsNothing(firstToken) Then Return False

        ' Everything from the start to one before the type is a modifier
        Modifiers = CreateModifierCollection(Tokens, firstToken.LogicalLineIndex, typeTokenIndex - 1)

        ' Default is expected only on property lines; the cast requires this to be one.
        If Modifiers.IsDefault AndAlso Not ContainingTypeLine() Is Nothing Then
            ContainingTypeLine().DefaultProperty = CType(Me, PropertyLine)
        End If

        ' Now we get the name of the type. Unless this is a short lambda, then this token is the left paren.
        Dim nameToken As Token = Tokens.Contents(typeTokenIndex + 1)
        ' Tokens after the name start here. This moves past "(Of ...)" and marks where the
        ' property default search begins.
        Dim firstArgumentToken As Token = nameToken.NextLogicalToken()

        If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2010OrGreater() Then
            ' From VS2010 on, a paren right after Sub or Function is a lambda: no Name is created,
            ' and the paren starts the parameters.
            If nameToken IsNot Nothing AndAlso nameToken.IsLeftParenToken() AndAlso IsFunctionOrSubLine() Then
                DirectCast(Me, FunctionOrSubLine).IsMultiLineLambda = True
                firstArgumentToken = nameToken
            Else
                Name = CreateNameToken(nameToken)
            End If
        Else
            Name = CreateNameToken(nameToken)
        End If

        ' Type lines stop after the name; the rest of Parse does not apply to them.
        If IsTypeLine() Then Return True

        ' What we do next depends on if there are any attributes.
        ' If the first token at the end of the modifiers is an attribute, we need to find the end of the
        ' attribute(s). It appears that attributes only apply to the return type. Start by finding if there are
        ' attributes and the end of the attributes.
        Dim firstParamIndex As Integer
        Dim lastParamIndex As Integer
        If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2005OrGreater() AndAlso Not firstArgumentToken Is Nothing AndAlso firstArgumentToken.IsLeftParenToken() Then
            Dim leftGenericTypeToken As LeftParenToken = DirectCast(firstArgumentToken, LeftParenToken)
            firstArgumentToken = firstArgumentToken.NextLogicalToken()
            If Not firstArgumentToken Is Nothing AndAlso firstArgumentToken.IsOfToken() Then
                Dim rightGenericTypeToken As RightParenToken = leftGenericTypeToken.MatchingRightParenToken()
                ' For "Function F(Of T)(x As T)", the parens are at 2 and 5. GenericArguments
                ' spans 3 to 4, including the Of token, and the parameters run from 6 to 10.
                If Not rightGenericTypeToken Is Nothing Then
                    ' Found "(of ..)"
                    GenericArguments = New GenericTypeDefinitionCollection(Me, leftGenericTypeToken.LogicalLineIndex + 1, rightGenericTypeToken.LogicalLineIndex - 1)

                    firstArgumentToken = rightGenericTypeToken.NextLogicalToken()
                    If Not firstArgumentToken Is Nothing AndAlso firstArgumentToken.IsLeftParenToken() Then
                        firstParamIndex = firstArgumentToken.LogicalLineIndex
                        Dim lastParamToken As RightParenToken = DirectCast(firstArgumentToken, LeftParenToken).MatchingRightParenToken()
                        If lastParamToken Is Nothing Then Return False
                        lastParamIndex = lastParamToken.LogicalLineIndex
                        ' Skips the search below, which would take the "(Of" paren as the
                        ' parameter list.
                        GoTo startArguments
                    End If
                End If
            End If
        End If

        ' Now get the parameters and the last paren
        ' Unlike other cases, it is possible a property has no parameters and no trailing parens
        Arguments = Nothing
        ' First left paren from the start. With none, -1 here and 0 below mean no parameters, as
        ' for a property without parens.
        firstParamIndex = IndexOfFirstTokenType(GetType(LeftParenToken), 0)
        lastParamIndex = 0

        ' Make sure there is a left paren or this is a property.
        If firstParamIndex <> -1 Then
            ' Have to make sure that there is a matching right paren
            Dim firstParam As LeftParenToken = DirectCast(Tokens.Contents(firstParamIndex), LeftParenToken)
            Dim lastParam As RightParenToken = firstParam.MatchingRightParenToken()
            ' An unmatched paren fails the whole parse.
            If lastParam Is Nothing Then
                Return False
            End If

            lastParamIndex = lastParam.LogicalLineIndex
            If lastParamIndex = -1 Then
                Return False
            End If
        End If

startArguments:

        ' If we have an empty list of Parameters. Do not add it!
        ' Also, can not have attributes before parameters.
        If firstParamIndex <> lastParamIndex - 1 AndAlso (afterAsTokenIndex = -1 OrElse firstParamIndex <= afterAsTokenIndex) Then
            ' Skipped for "()", where the parens are adjacent, and when there are no parens (-1
            ' and 0). The paren must come before As, so that "As Integer()" is not taken as
            ' parameters.
            Arguments = New ArgumentDefinitionCollection(Me, firstParamIndex + 1, lastParamIndex - 1)

            ' ' "I assume any method that is an extension method will have the first parameter
            ' designating the type of control to which it applies. Therefore, if the conversion
            ' is from VB 2005 to VB 2005 or higher, we remove the first parameter.

            If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2008OrGreater() AndAlso IsRoutineLineAbstract() Then
                Dim routine As RoutineLineAbstract = DirectCast(Me, RoutineLineAbstract)
                ' The first parameter names the extended type. It moves to ExtensionArgument, so
                ' Arguments holds only the rest.
                If routine.IsExtensionMethod() AndAlso Arguments.ContentsCount() > 0 Then
                    routine.ExtensionArgument = CType(Arguments(0), ArgumentDefinition)
                    Arguments.RemoveFirstDefinition()
                End If
            End If

        End If

        ' Now we get the type of the LogicalLine. In VB6 there is no Type for Sub Routine.
        ' In VB6 Property Let/Set do not have types.
        ' This is almost identical to what comes after variables.
        Type = Nothing
        ' Reset so a repeated Parse does not keep the previous type.
        IsInferredType = False
        If afterAsTokenIndex = -1 Then               ' if "AS" does not exist
            ' The Object token is placed one past the last logical token and one character past
            ' that token's position.
            If ReturnTypeRequired() Then
                ' A missing return type defaults to Object. The only case where As is not required is for property.
                Type = New TypeNameToken(CType(Tokens, LogicalLineTokenCollection), LastLogicalTokenIndex() + 1, "Object",
                   LastLogicalToken().IsInAttribute, LastLogicalToken().PhysicalLinePos + 1)
                IsInferredType = True
            End If

        Else
            ' An As as the last token leaves no type, so the parse fails.
            If afterAsTokenIndex = Tokens.ContentsCount() - 1 Then Return False

            Dim typeIndex As Integer
            If Tokens.Token(afterAsTokenIndex + 1).IsAttributeStartToken() Then
                ' For "As <Attr> Integer" with As at 5, the scan stops at ">" (8), TypeAttributes
                ' spans 6 to 8 and the type is at 9. With no closing token, the scan stops at the
                ' last token.
                Dim posEndAttribute As Integer = afterAsTokenIndex + 2
                While posEndAttribute < Tokens.ContentsCount() - 1 AndAlso
                          Not Tokens.Token(posEndAttribute).IsAttributeEndToken()
                    posEndAttribute += 1
                End While
                TypeAttributes = New ReturnAttributeTokenCollection(CType(Tokens, TokenCollection), afterAsTokenIndex + 1, posEndAttribute)

                typeIndex = posEndAttribute + 1
            Else
                typeIndex = afterAsTokenIndex + 1
            End If

            typeToken = Tokens.Token(typeIndex)

            ' Add new before the return type.
            If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2010OrGreater() AndAlso
                    typeToken.IsNewToken() AndAlso IsPropertyLine() Then

                ' "Property P As New List" is flagged, and the type is read from the token after
                ' New.
                CType(Me, PropertyLine).HasNewBeforeType = True
                ' Push
                typeIndex += 1
                typeToken = Tokens.Token(typeIndex)
            End If

            ' Return type is now a left paren, then this must be a tuple
            If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2017OrGreater() AndAlso
                    typeToken.IsLeftParenToken() Then
                ' SetIsTuple decides; a paren that is not a tuple falls through to the ordinary
                ' type path.
                Dim leftType As LeftParenToken = DirectCast(typeToken, LeftParenToken)
                leftType.SetIsTuple()
                If leftType.IsTuple Then
                    Dim rightType As RightParenToken = DirectCast(typeToken, LeftParenToken).MatchingRightParenToken()
                    TupleDefinitions = New TupleDefinitionCollection(Me, leftType.LogicalLineIndex + 1, rightType.LogicalLineIndex - 1)

                    ' See if there is an array definition token
                    Dim nextToken As Token = rightType.NextLogicalToken
                    ' A tuple return leaves Type as Nothing; its parts are kept in
                    ' TupleDefinitions.
                    If nextToken Is Nothing OrElse Not nextToken.IsLeftParenToken() Then
                        GoTo parseImplements
                    End If

                    Dim leftParen As Integer = nextToken.LogicalLineIndex
                    Dim rightParen As Integer

                    ' Follows consecutive paren groups and stops when the next token is not a left
                    ' paren or the group ends the line. leftParen ends on the last group.
                    While True
                        rightParen = IndexOfClosingParen(Me, leftParen)
                        If rightParen < TokenCount() - 1 AndAlso Tokens.Token(rightParen + 1).IsLeftParenToken() Then
                            leftParen = rightParen + 1
                        Else
                            Exit While
                        End If
                    End While

                    ArrayDefinition = New ArrayDefinitionTokenCollection(CType(Tokens, TokenCollection), leftParen, rightParen)

                    GoTo parseImplements
                End If
            End If

            ' Now that the type is parsed we must create the token for it.
            Type = New TypeNameToken(typeToken)
            ' From VS2008 on, a nullable mark on the name carries over to the return type.
            If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2008OrGreater() AndAlso
                    Not Name Is Nothing AndAlso Name.IsNullable Then

                CType(Type, TypeNameToken).IsNullable = True
            End If

            ' Check for an array type or a generic type.
            If typeIndex + 1 < TokenCount() AndAlso Token(typeIndex + 1).IsLeftParenToken() Then
                Dim rightParenIndex As Integer = CType(Token(typeIndex + 1), LeftParenToken).
                    MatchingRightParenToken().LogicalLineIndex

                ' "(Of" after the type means a generic return type; the range includes Of, as
                ' GenericArguments does.
                If Token(typeIndex + 2).IsOfToken() Then                    ' "(Of"?
                    If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2005OrGreater() Then
                        ReturnGenericDefinition = New GenericTypeDefinitionCollection(Me, typeIndex + 2, rightParenIndex - 1)

                        ' Look for array definition after "(Of...)"
                        If rightParenIndex + 1 < TokenCount() - 1 AndAlso Token(rightParenIndex + 1).IsLeftParenToken() AndAlso
                                Not typeToken.PrevLogicalToken.IsNewToken Then
                            ' The array part runs to the last right paren of the line. After New
                            ' the parens are constructor arguments.
                            ArrayDefinition = New ArrayDefinitionTokenCollection(CType(Tokens, TokenCollection), rightParenIndex + 1, IndexOfLastTokenType(GetType(RightParenToken)))
                        End If
                    End If

                ElseIf typeToken.PrevLogicalToken Is Nothing OrElse Not typeToken.PrevLogicalToken.IsNewToken Then                                                           ' For an array
                    ' Reached only when the type does not follow New, where the parens would be
                    ' constructor arguments. The array runs to the last right paren of the line.
                    rightParenIndex = IndexOfLastTokenType(GetType(RightParenToken))
                    ArrayDefinition = New ArrayDefinitionTokenCollection(CType(Tokens, TokenCollection), typeIndex + 1, rightParenIndex)
                End If
            End If
        End If

parseImplements:
        ' The last Implements token is used, and the clause runs to the end of the line.
        Dim implementsIndex As Integer = IndexOfLastTokenType(GetType(ImplementsToken))

        If implementsIndex <> -1 Then               ' if "Implements" exists
            If implementsIndex = Tokens.ContentsCount() - 1 Then Return False                ' "Implements" cannot be last.

            ' This code assumes that the short line has been applied to the entire file.
            [Implements] = New ImplementsClauses(Me, implementsIndex + 1, LastLogicalToken().LogicalLineIndex)

            ' Getting basic information does not add a reference to variables named in the Implements clause.
            [Implements].RemoveFromIdentifierReferenceTokens()
        End If

        Dim handlesIndex As Integer = IndexOfLastTokenType(GetType(HandlesToken))

        ' Before VS2010 the parse ends here; from VS2010 on it goes on to the property default.
        If handlesIndex = -1 Then
            If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2010OrGreater() Then
                ' Fall through to see if this is a property
            Else
                Return True
            End If
        Else

            ' Only subs can have "Handles" clauses.
            If IsSubLine() Then
                ' A Sub with Handles returns here, so it never reaches the property step.
                Return DirectCast(Me, SubLine).ParseHandles(handlesIndex + 1)
            Else
                If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2010OrGreater() Then
                    ' Fall through to see if this is a property
                Else
                    Return True
                End If
            End If
        End If

        ' If this is a property line, the type is a new type, and no default
        ' Value is assigned there may be an optional default after left paren.

        If IsPropertyLine() Then

            ' The "=" search starts after the name, skips to the end of the parameter list, then
            ' to the type token if that is later. For "Property P As Integer = 5" it starts at
            ' Integer (3), finds "=" at 4, and the default spans 5 to 5.
            Dim eqOrNewToken As Token = firstArgumentToken
            If firstArgumentToken IsNot Nothing AndAlso lastParamIndex > firstArgumentToken.LogicalLineIndex Then eqOrNewToken = Token(lastParamIndex)

            If typeToken IsNot Nothing AndAlso typeToken.LogicalLineIndex > firstArgumentToken.LogicalLineIndex Then eqOrNewToken = typeToken

            While eqOrNewToken IsNot Nothing

                ' Jumping to the matching right paren keeps an "=" inside parens from being taken
                ' as the default.
                If eqOrNewToken.IsLeftParenToken() Then eqOrNewToken = CType(eqOrNewToken, LeftParenToken).MatchingRightParenToken()
                If eqOrNewToken.IsEqualsToken Then
                    Dim defaultStart As Integer = eqOrNewToken.LogicalLineIndex + 1
                    Dim defaultEnd As Integer = Tokens.LastLogicalToken.LogicalLineIndex

                    ' An Implements clause after the default ends the default just before it.
                    If implementsIndex > defaultStart AndAlso implementsIndex < defaultEnd Then defaultEnd = implementsIndex - 1

                    CType(Me, PropertyLine).DefaultValue = New VariableInitializerTokenCollection(CType(Tokens, TokenCollection), defaultStart, defaultEnd, Nothing)
                    Exit While
                End If

                eqOrNewToken = eqOrNewToken.NextLogicalToken
            End While

            ' With no "=" default, "Property P As New Foo" takes everything from New to the end, or
            ' to an Implements clause, as the default.
            If CType(Me, PropertyLine).DefaultValue Is Nothing AndAlso firstArgumentToken IsNot Nothing Then
                If firstArgumentToken.NextLogicalToken IsNot Nothing AndAlso firstArgumentToken.NextLogicalToken.IsNewToken Then
                    CType(Me, PropertyLine).DefaultValue = New VariableInitializerTokenCollection(CType(Tokens, TokenCollection), firstArgumentToken.LogicalLineIndex + 1, If(implementsIndex > firstArgumentToken.LogicalLineIndex, implementsIndex - 1, Tokens.LastLogicalToken.LogicalLineIndex), Nothing)
                End If
            End If
            Return True
        End If

        Return True
    End Function

    Public Overridable Function TakesArguments() As Boolean
        Return False
    End Function

    Public Overrides ReadOnly Property IsStartupObject() As Boolean
        Get
            Try 'Exception
                If Project().StartupObject Is Nothing Then
                    Return False
                End If

                ' Compares the fully qualified name case-insensitively, and only when the
                ' Identifiers lookup for "MAIN" is False.
                If Not Name Is Nothing AndAlso Not Project() Is Nothing AndAlso
                        Name.FullyQualifiedName.ToUpper() = Project().StartupObject.ToUpper() AndAlso
                        Not Identifiers()("MAIN") Then
                    Return True
                End If
                Return False
            Catch ex As Exception
                HandleException(ex)
                Return False
            End Try
        End Get
    End Property

    Protected MustOverride ReadOnly Property IdentifyingTokenType As System.Type

    ' The sharing modifier is implied in modules. However, in VB6 variables not defined 
    ' in routines are assumed to be static. I will, therefore, convert then statics.
    ' Later, if I add accessibility modifiers they will convert properly. However, private
    ' Module/module routines will fail.
    Public Sub ForceSharedIfInModule()
        ' Only at file or namespace level, and only when Name has a non-empty ModuleName.
        If ContainingTypeLine() Is Nothing OrElse ContainingTypeLine.IsNamespaceLine() Then
            If Not Name Is Nothing AndAlso Name.ModuleName <> "" Then
                Modifiers.ForceShared()
            End If
        End If
    End Sub

    Protected MustOverride Function CreateModifierCollection(tokens As TokenCollection, startIndex As Integer, endIndex As Integer) As ModifierTokenCollection

    Protected MustOverride Function CreateNameToken(t As Token) As AggregateNameToken

#Region "Find Problems"
    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()

        ' From VS2010 on, no Untyped warnings are raised at all.
        If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2010OrGreater() Then
            Exit Sub
        End If

        ' Create an "Untyped" warning if this is a valid type of a non-argument and the type is Nothing.
        If ReturnTypeRequired() AndAlso IsInferredType Then
            If IsFunctionLine() Then
                InsertLineProblem(Me, ProblemTypes.Untyped_Function, SubstituteLongDescription(ProblemTypes.Untyped_Function, Name.Value))
            End If

            If IsPropertyLine() Then
                InsertLineProblem(Me, ProblemTypes.Untyped_Property, SubstituteLongDescription(ProblemTypes.Untyped_Property, Name.Value))
            End If
        End If

        ' Create an "Untyped" warning if the argument is of type Nothing.

        For Each argument As ArgumentDefinition In Arguments.Contents
            If argument.IsUntyped() Then
                InsertLineProblem(Me, ProblemTypes.Untyped_Argument, SubstituteLongDescription(ProblemTypes.Untyped_Argument, argument.Name.Value))
            End If
        Next
    End Sub

    Public Function TypeAttributesToTargetLanguage() As String
        If IsNothing(TypeAttributes) Then
            Return ""
        Else
            Return TypeAttributes.ToTargetLanguage() & vbCrLf
        End If
    End Function

    Public Function ConvertNumberedLabel(label As String) As String
        Try 'Exception
            ' Empty or blank labels come back unchanged.
            Dim label1 As String = Trim(label)
            If label1.Length = 0 Then
                Return label
            End If

            ' Labels in both C# and VB can not start with a number.
            ' But they can in VB6. We are just going to insert "_" at the front
            ' until we find a unique label.
            If Not IsDigit(Left(label, 1)) Then
                ' The digit test uses the untrimmed label, so " 10" comes back unchanged.
                Return label
            End If

            label1 = "_" + label1
            Dim htLabels As Hashtable = AllLabelLinesHt()
            ' "10" becomes "_10", or "__10" if "_10" is already a label; case is ignored.
            While htLabels.Contains(label1.ToUpper())
                label1 = "_" + label1
            End While

            Return label1
        Catch ex As Exception
            HandleException(ex)
            Return label
        End Try
    End Function

    ''' <summary>
    ''' Keys are upper-case names. Hashtable.Add throws on a duplicate key, so two labels that
    ''' differ only in case raise, and ConvertNumberedLabel then returns the label unchanged.
    ''' </summary>
    Private Function AllLabelLinesHt() As Hashtable
        Dim retValue As Hashtable = New Hashtable
        For Each aple In AllLabelLines().Contents
            Dim l As LabelLine = CType(aple, LabelLine)

            retValue.Add(l.Name.Value.ToUpper(), l.Name.Value)
        Next
        Return retValue
    End Function
#End Region
End Class

''' <summary>
''' Keys are upper-case namespace names, each mapping to a NamespaceLineCollection of the lines that
''' declare it, so lookups ignore case.
''' </summary>
Public NotInheritable Class NamespaceIndexedCollection
    Inherits VBConverterIndexedObjectCollection

#Region "Class Model Behaviors"
    Public Sub New()
        ' All collections should have an empty constructor.
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Registers a name with no line, only if it is absent; the stored entry is Nothing.
    ''' </summary>
    Public Sub Add(nameSpaceName As String)

        Try 'Exception
            If Me(nameSpaceName) Then
                Exit Sub
            End If

            Add(nameSpaceName, Nothing)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Public Sub Add(nameSpaceName As String, nameSpaceLine As NamespaceLine)

        Try 'Exception
            If nameSpaceName Is Nothing Then
                Exit Sub
            End If

            If Not Me(nameSpaceName) Then
                MyBase.Add(nameSpaceName.ToUpper(), New NamespaceLineCollection())
            End If
            Dim nlc As NamespaceLineCollection = CType(Item(nameSpaceName), NamespaceLineCollection)

            ' See if this namespace has been defined to ensure the capitalization is right.
            Dim nameSpaceFound As Boolean = False
            For Each nsLine As NamespaceLine In nlc.Contents
                ' Found is set by the first existing line, and the new line then takes that
                ' spelling, so the prefix search does not run. Nothing entries are skipped.
                If Not nsLine Is Nothing Then
                    nameSpaceLine.Name.Value = nsLine.Name.Value
                    nameSpaceFound = True
                    Exit For
                End If
            Next

            ' I am assuming that if there are any namespace lines they give us an authoritative answer
            ' for the capitalization (else the first one.

            ' If there is not already a namespace line in the project and this namespace starts with
            ' the name of a known namespace then make them match to ensure the proper casing is used.

            If Not nameSpaceFound AndAlso Not nameSpaceLine Is Nothing Then
                For Each sKey As String In nameSpaceLine.Project().Namespaces.Contents.Keys
                    ' Matches only child namespaces, such as "TEST.SUB" when adding "Test"; "TEST"
                    ' itself has no dot. The line then takes the leading characters of the child's
                    ' spelling, so "test" becomes "Test" from "Test.Sub".
                    If sKey Like nameSpaceName.ToUpper & ".*" Then
                        Dim nameSpaceLineColl As NamespaceLineCollection = CType(nameSpaceLine.Project().Namespaces.Item(sKey), NamespaceLineCollection)

                        For Each nsLine As NamespaceLine In nameSpaceLineColl.Contents
                            ' Exit For leaves only the inner loop, so later keys can change the
                            ' spelling again.
                            If nameSpaceLine.Name.Value <> Left(nsLine.Name.Value, nameSpaceLine.Name.Value.Length) Then
                                nameSpaceLine.Name.Value = Left(nsLine.Name.Value, nameSpaceLine.Name.Value.Length)
                                Exit For
                            End If
                        Next
                    End If
                Next
            End If

            nlc.Add(nameSpaceLine)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Public Overrides ReadOnly Property Item(key As String) As Object
        Get
            Try 'Exception
                If key Is Nothing Then
                    Return Nothing
                End If
                ' Keys are upper-cased, so lookups ignore case; a Nothing key returns Nothing.
                Return MyBase.Item(key.ToUpper())
            Catch ex As Exception
                HandleException(ex)
                Return Nothing
            End Try
        End Get
    End Property

    Default Public Overrides ReadOnly Property Contains(key As String) As Boolean
        Get
            Try 'Exception
                If key Is Nothing Then
                    Return False
                End If
                ' Uses the same upper-casing as Item; a Nothing key gives False.
                Return MyBase.Contains(key.ToUpper())
            Catch ex As Exception
                HandleException(ex)
                Return False
            End Try
        End Get
    End Property
#End Region

    Public Function ResolveTerm(term As Term) As Boolean
        ' Here we are going to resolve namespace references for which completer namespace name is in the project.
        ' both cases (Namespace Test / Namespace Test.Test2 and namespace Test.Test2 will resolve to Test).
        ' Returns True of False if ready to add to files.

        Try 'Exception
            Dim nameSpaceName As String = term.Identifier.ToUpper

            If Not Me(nameSpaceName) Then Return False

            ' Always resolves to the first line registered under the name. If that entry is
            ' Nothing, from Add without a line, reading its Name throws and the catch returns
            ' False.
            Dim nls As NamespaceLineCollection = CType(Item(nameSpaceName), NamespaceLineCollection)
            ' A name with no lines does not resolve.
            If nls.ContentsCount() = 0 Then Return False

            ' Each of the namespace lines in this collection should be for the same top
            ' namespace identifier. Each should therefore resolve to the first namespace
            ' for this identifier.
            Dim nsl As NamespaceLine = CType(nls(0), NamespaceLine)

            ' Resolve this term with this namespace.
            term.Definition = nsl.Name
            Return True
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

End Class
