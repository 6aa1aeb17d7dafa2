''' <summary>
''' Recognises a VB Event declaration, parses it into modifiers, name, parameter list, an As
''' delegate type with optional generic arguments and an Implements clause, and emits the C#
''' equivalent. Match decides whether an undefined line becomes an EventLine, and Parse fills the
''' fields that ToTargetLanguage, EventHandlerName, ImplementedName and ConvertAsEvent later read,
''' so Parse must run first. Inside an interface the line emits a bare event and registers a
''' delegate declaration on the interface's closing line. Elsewhere it emits a backing field and an
''' event with add/remove accessors, or a single event line when ConvertAsEvent holds. The class
''' also acts as an IIdentifierDefinition, mostly with fixed answers, and forwards references and
''' terms to its name token.
''' </summary>
Public NotInheritable Class EventLine
	Inherits NonAggregateLogicalLine
	Implements IIdentifierDefinition

	''' <summary>
	''' Token right after the Event keyword. Its References and Terms serve as this line's
	''' references and terms, and its converted text is the default event name.
	''' </summary>
	Public Name As EventNameToken
	Private m_Modifiers As ModifierTokenCollection
	''' <summary>
	''' Parameters between the parentheses. This stays Nothing for "()", for a line without
	''' parentheses, and for a name followed directly by As.
	''' </summary>
	Public Arguments As ArgumentDefinitionCollection
	''' <summary>
	''' Type named after As, set only when Parse found no left parenthesis. When Nothing, a delegate
	''' named after the event is generated instead.
	''' </summary>
	Public [Delegate] As IdentifierReferenceToken
    ''' <summary>
    ''' Also set inside ToTargetLanguage when the modifiers are Shared, or when the line sits in a
    ''' module but not in a routine, class or structure.
    ''' </summary>
    Public MakeStatic As Boolean
	Public [Implements] As ImplementsClauses
    ''' <summary>
    ''' A non-empty value wins over every other rule in EventHandlerName.
    ''' </summary>
    Public ForcedEventHandlerName As String = ""
    ''' <summary>
    ''' Generic arguments written after the As type, for example "As Handler(Of T)".
    ''' DelegateTypeString appends them to the converted type.
    ''' </summary>
    Private GenericTypeDefinitions As GenericTypeDefinitionCollection


    Public Sub New()
	End Sub

	Public Sub New(ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides Function IsEventLine() As Boolean
		Return True
	End Function

	Public Overrides Property Modifiers() As ModifierTokenCollection
		Get
			Return m_Modifiers
		End Get

		Set(ByVal value As ModifierTokenCollection)
			m_Modifiers = value
		End Set
	End Property

	''' <summary>
	''' This matches only when a current project has IsVS2005OrGreater set. The line must hold an
	''' Event keyword and no Custom keyword, so Custom events are not matched here.
	''' </summary>
	Public Shared ReadOnly Property Match(u As UndefinedLine) As Boolean
		Get
			If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2005OrGreater Then
				If u.Tokens.AnyTokenIs(GetType(EventToken)) AndAlso Not u.Tokens.AnyTokenIs(GetType(CustomToken)) Then
					u.Tokens.AnyTokenIs(GetType(EventToken))
					Return True
				End If
			End If
			Return False
		End Get
	End Property

	''' <summary>
	''' The getter forwards to the name token, and assignments are ignored. Name must already be
	''' parsed.
	''' </summary>
	Public Property References() As TermCollection Implements IIdentifierDefinition.References
		Get
			Return Name.References
		End Get

		Set(ByVal value As TermCollection)

		End Set
	End Property

	Public Property Terms() As TermCollection Implements IIdentifierDefinition.Terms
		Get
			Return Name.Terms
		End Get
		Set(value As TermCollection)

		End Set
	End Property

    Public Property Type() As IIdentifierDefinition Implements IIdentifierDefinition.Type
        Get
            Return Nothing
        End Get
        Set(ByVal value As IIdentifierDefinition)

        End Set
    End Property
    Public ReadOnly Property ModuleName() As String Implements IIdentifierDefinition.ModuleName
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property IsArray() As Boolean Implements IIdentifierDefinition.IsArray
        Get
            Return False
        End Get
    End Property


    ''' <summary>
    ''' Exposes the public Arguments field under the interface member of the same name.
    ''' </summary>
    Private ReadOnly Property IIdentifierDefinition_Arguments() As ArgumentDefinitionCollection Implements IIdentifierDefinition.Arguments
        Get
            Return Arguments
        End Get
    End Property
    Public ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean Implements IIdentifierDefinition.ResolveTerm
        Get
            Return False
        End Get
    End Property


    Protected Overrides Function Parse() As Boolean
		' Fewer than two tokens cannot hold both the Event keyword and a name.
		If LogicalTokenCount() < 2 Then
			Return False
		End If
		Dim eventTokenIndex As Integer = IndexOfFirstTokenType(GetType(EventToken), 0)
		' Modifiers are every token before Event, and the name is the token right after it. For
		' "Public Shared Event Changed()" the Event keyword is at index 2, so the modifiers span
		' 0..1 and the name is index 3.
		Modifiers = New ModifierTokenCollection(Tokens, FirstLogicalToken.LogicalLineIndex, eventTokenIndex - 1)
		Name = New EventNameToken(Tokens.Contents(eventTokenIndex + 1))
		Dim t As Token = Name.NextLogicalToken()
		' A bare "Event Changed" ends here with no arguments, delegate or Implements clause.
		If t Is Nothing Then
			Return True
		End If

		Dim leftParenTokenIndex As Integer = -1
		If Not t.IsAsToken() Then
			Arguments = Nothing
			' The search starts at the line's first token, so it finds the first parenthesis
			' anywhere on the line.
			leftParenTokenIndex = IndexOfFirstTokenType(GetType(LeftParenToken), 0)
			Dim rightParenTokenIndex As Integer = 0
			If leftParenTokenIndex <> -1 Then
				rightParenTokenIndex = CType(Tokens.Contents(leftParenTokenIndex), LeftParenToken).MatchingRightParenToken.LogicalLineIndex
				' An unmatched parenthesis makes the parse fail.
				If rightParenTokenIndex = -1 Then
					Return False
				End If
				' Adjacent parentheses give no collection. With the left paren at 3 and the right
				' at 7, the arguments span tokens 4..6.
				If leftParenTokenIndex <> rightParenTokenIndex - 1 Then
					Arguments = New ArgumentDefinitionCollection(Me, leftParenTokenIndex + 1, rightParenTokenIndex - 1)
				End If
			End If
		End If

		' This is reached both when the name is followed by As, where no search was made, and when
		' the line has no parenthesis at all.
		If leftParenTokenIndex = -1 Then
			Dim asTokenIndex As Integer = IndexOfLastTokenType(GetType(AsToken))
			If asTokenIndex <> -1 Then
				' A trailing As has no type name after it, so the parse fails.
				If asTokenIndex = LastLogicalTokenIndex() Then
					Return False
				End If
				[Delegate] = CType(Tokens.Token(asTokenIndex + 1), IdentifierReferenceToken)

	            ' Handles generic delegate types. For "As Handler(Of T)" the collection runs from
	            ' the Of token through the token before the closing parenthesis.
	            If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2005OrGreater AndAlso [Delegate].NextLogicalToken IsNot Nothing AndAlso [Delegate].NextLogicalToken.IsLeftParenToken Then
	                Dim leftParen As LeftParenToken = [Delegate].NextLogicalToken
	                Dim rightParen As RightParenToken = leftParen.MatchingRightParenToken
	                If leftParen.NextLogicalToken.IsOfToken Then
	                    GenericTypeDefinitions = New GenericTypeDefinitionCollection(Me, leftParen.NextLogicalToken.LogicalLineIndex, rightParen.PrevLogicalToken.LogicalLineIndex)
	                End If
	            End If
	        End If
		End If

		'implements
		Dim implementsTokenIndex As Integer = IndexOfLastTokenType(GetType(ImplementsToken))
		' Without Implements the line is complete. An Implements keyword as the last token has no
		' clause, so the parse fails.
		If implementsTokenIndex = -1 Then
			Return True
		ElseIf implementsTokenIndex = Tokens.ContentsCount - 1 Then
			Return False
		End If
		Dim t2 As Token = Tokens.Token(implementsTokenIndex + 1)
		' The clauses run from the token after Implements to the end of the logical line.
		[Implements] = New ImplementsClauses(Me, t2.LogicalLineIndex, LastLogicalTokenIndex())
		Return True
	End Function

    ''' <summary>
    ''' Returns an empty string when there is no As type. Otherwise it returns the converted type
    ''' followed by the converted generic arguments when they exist.
    ''' </summary>
    Private Function DelegateTypeString() As String
        If [Delegate] Is Nothing Then
            Return ""
        End If
        Dim result As String = [Delegate].ToTargetLanguage("")
        If GenericTypeDefinitions IsNot Nothing Then
            result &= GenericTypeDefinitions.ToTargetLanguage("")
        End If
        Return result
    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        ' A non-Nothing value means the event is declared inside an interface, and the interface
        ' branch below returns early.
        Dim icli As InterfaceLine = ContainingInterfaceLine()
        Dim interfaceGenericParameters As String = ""
        Dim classImplementsInterfaces As Boolean = False
        If [Implements] IsNot Nothing AndAlso [Implements].ContentsCount > 0 Then
            classImplementsInterfaces = True
        End If
        If icli IsNot Nothing AndAlso icli.GenericArguments IsNot Nothing Then
            interfaceGenericParameters = icli.GenericArguments.ToTargetLanguage("")
            ' Keeps the text up to and including the first ">". For example "<T, U> rest" becomes
            ' "<T, U>".
            interfaceGenericParameters = Split(interfaceGenericParameters, ">")(0) & ">"
        End If

        If icli IsNot Nothing Then
            Dim eit As EndInterfaceLine = icli.ClosingLine
            Dim ehn As String = EventHandlerName()
            ' A delegate declaration is needed only when no As type supplies one. It is queued on
            ' the End Interface line, and the Contains check stops an identical declaration from
            ' being added twice.
            If eit IsNot Nothing AndAlso DelegateTypeString() = "" Then
                Dim argumentList As String = ""
                If Arguments IsNot Nothing Then
                    argumentList = Arguments.ToTargetLanguage("")
                End If
                Dim delegateLine As String = "public delegate void " & ehn & interfaceGenericParameters & "(" & argumentList & ");"
                If Not eit.DelegateLines.Contains(delegateLine) Then
                    eit.DelegateLines.Add(delegateLine)
                End If
            End If
            ' For event Changed(x) in interface IFoo this gives the delegate
            ' "IFoo_ChangedEventHandler" and the member "event IFoo_ChangedEventHandler Changed;".
            Return "event " & ehn & interfaceGenericParameters & " " & Name.ToTargetLanguage("") & ";"
        End If

        Dim argumentTypesString As String = ""
        If Not IsNothing(Arguments) Then
            argumentTypesString = Arguments.ToTargetLanguage("")
        End If

        Dim modifierString As String = ""
        If Modifiers IsNot Nothing Then
            ' This changes the modifier collection itself, so every later conversion of Modifiers
            ' on this line also sees the forced visibility.
            Modifiers.ForcePublicIfNoVisibilitySpecified()
        End If
        If Not IsNothing(Modifiers) Then
            modifierString = Modifiers.ToTargetLanguage("")
        End If
        If Modifiers IsNot Nothing AndAlso Modifiers.IsShared Then
            MakeStatic = True
        End If
        ' A module member outside any routine, class or structure becomes static.
        If ContainingRoutineLine() Is Nothing AndAlso Not IsNothing(ContainingModuleLine) AndAlso IsNothing(ContainingClassLine(Nothing)) AndAlso IsNothing(ContainingStructureLine()) Then
            MakeStatic = True
        End If

        Dim preModifiers As String = ""
        If Not IsNothing(Modifiers) Then
            If MakeStatic Then
                ' ForceShared changes Modifiers after modifierString was captured. That is why the
                ' As-type branch below adds "static" itself when the text lacks it.
                Modifiers.ForceShared()
            End If
            preModifiers = Modifiers.ToTargetLanguage("")
            ' An event that implements an interface member is made public by replacing the
            ' visibility words in the text.
            If classImplementsInterfaces Then
                preModifiers = Replace(preModifiers, "private", "public")
                preModifiers = Replace(preModifiers, "protected", "public")
            End If
        End If

        Dim eventName As String = Name.ToTargetLanguage("")
        Dim res As String = ""
        Dim handlerName As String = EventHandlerName()

        ' In this case a single "modifiers event Handler Name;" line is emitted under the
        ' implemented member's name, with no backing field or accessors.
        If ConvertAsEvent() Then
            CType(CType([Implements](0), ImplementsClause)(0), InterfaceReferenceToken).ResolveIdentifier(True)
            InterfaceName()
            eventName = ImplementedName()
            ' In a generic class, a handler name that does not already end in ">" gets the class's
            ' generic parameter list up to its first ">". For example "FooEventHandler" becomes
            ' "FooEventHandler<T>".
            If ContainingClassLine(Nothing) IsNot Nothing AndAlso ContainingClassLine(Nothing).GenericTypeDefinitions IsNot Nothing AndAlso ContainingClassLine(Nothing).GenericTypeDefinitions.ContentsCount > 0 AndAlso Not handlerName Like "*>" Then
                Dim genericParameters = ContainingClassLine(Nothing).GenericTypeDefinitions.ToTargetLanguage("")
                Dim genericParameterNames = Split(genericParameters, ">")
                handlerName &= genericParameterNames(0) & ">"
            End If
            res = Modifiers.ToTargetLanguage("") & " event " & handlerName & " " & eventName & ";"
            Return res
        End If

        'whichever has delegate, we need the named delegate for the event handler string

        If [Delegate] Is Nothing Then
            ' Without an As type the backing field is private, unless the event implements an
            ' interface member.
            Dim modifier As String = "private"
            If classImplementsInterfaces Then
                Dim jibname As String = ImplementedName()
                ' For "Event Changed Implements IFoo.OnChanged" the event is emitted as OnChanged,
                ' and references to Changed are rewritten to match.
                If eventName <> jibname Then
                    RenameEventReferences(jibname)
                    eventName = jibname
                End If
                modifier = "public"
            End If

            If Not classImplementsInterfaces Then
                ' A local delegate is declared only when nothing is implemented. The implementing
                ' case takes its handler type from EventHandlerName instead. Delegate declarations
                ' are types, so the static modifier is left off.
                res &= Modifiers.ToTargetLanguageWithoutStatic() & " delegate void " & eventName & "EventHandler(" & argumentTypesString & ");" & vbNewLine
            End If

            If MakeStatic Then
                res &= modifier & " static "
            Else
                res &= modifier & " "
            End If

            Dim eventHandlerString = EventHandlerName()
            ' The field is "<Name>Event" and the event's accessors forward to it. For Changed this
            ' gives the field ChangedEvent, declared before the public event Changed.
            res &= eventHandlerString & " " & eventName & "Event;" & vbNewLine & vbNewLine
            res &= preModifiers & " event " & eventHandlerString & " " & eventName & EventAccessors(eventName)
        Else
            Dim delegateString = DelegateTypeString()
            ' With an As type, the field keeps the declared visibility instead of private, and
            ' static is added unless the captured text already has it.
            If MakeStatic AndAlso InStr(modifierString, "static") = 0 Then
                res &= modifierString & " static "
            Else
                res &= modifierString & " "
            End If
            res &= delegateString & " " & eventName & "Event;" & vbNewLine
            res &= modifierString & " event " & delegateString & " " & eventName & EventAccessors(eventName)
            Return res
        End If

        Return res
    End Function

    ''' <summary>
    ''' The event's add and remove go to the field that RaiseEvent calls, so its subscribers are
    ''' the ones raised.
    ''' </summary>
    Private Shared Function EventAccessors(ByVal eventName As String) As String
        Return vbNewLine & "{" & vbNewLine & "add { " & eventName & "Event += value; }" & vbNewLine & "remove { " & eventName & "Event -= value; }" & vbNewLine & "}"
    End Function

    ''' <summary>
    ''' Precedence is the forced name, then the As type, then the handler of the implemented event,
    ''' then the clause's own handler name. The last resort is a generated name.
    ''' </summary>
    Public Function EventHandlerName() As String
		If ForcedEventHandlerName <> "" Then
			Return ForcedEventHandlerName
		End If

		Dim delString As String = DelegateTypeString()
		If delString <> "" Then
			Return delString
		End If

		'see if there are interfaces being implemented, if so use that name
		Dim res As String = ""
		Dim icli As InterfaceLine = ContainingInterfaceLine()

		' Only applies outside an interface and when at least one Implements clause exists.
		If icli Is Nothing AndAlso [Implements] IsNot Nothing AndAlso [Implements].ContentsCount > 0 Then
			Dim impl As ImplementsClause = [Implements](0)
			If impl.ContentsCount = 1 Then
				Dim iref As InterfaceReferenceToken = impl.Contents(0)
				If iref.Definition Is Nothing Then
					' Resolves a single, still-unresolved interface reference on demand, before
					' impl.Definition is consulted.
					iref.ResolveIdentifier(True)
				End If
			End If

			' When the implemented member is another EventLine's name token, that line's handler
			' name is reused, so the implementing event and the implemented event share one
			' delegate type.
			If impl IsNot Nothing AndAlso impl.Definition IsNot Nothing AndAlso impl.Definition.IsTokenDefinition AndAlso CType(impl.Definition, Token).IsEventNameToken Then
				Dim etn As EventNameToken = impl.Definition
				If etn.LogicalLine IsNot Nothing AndAlso etn.LogicalLine.IsEventLine Then
					Return CType(etn.LogicalLine, EventLine).EventHandlerName
				End If
			End If
			If impl IsNot Nothing Then
				Dim se As String = CType(impl, ImplementsClause).EventHandlerName
				If se <> "" Then
					Return se
				End If
			End If
		End If

		If Not IsNothing(icli) Then
			res = icli.Name.ToTargetLanguage("") + "_"
		End If

		' This yields "IFoo_ChangedEventHandler" inside interface IFoo and "ChangedEventHandler"
		' elsewhere.
		res = res & Name.ToTargetLanguage("") & "EventHandler"
		Return res
	End Function

	Private Sub RenameEventReferences(newName As String)
        For Each t As Term In Name.References.Contents
            ' Terms on interface member lines keep their name, and so do terms whose resolution
            ' type is PRECEEDING_EXPRESSION.
            If Not t.LogicalLine.IsInterfaceMemberLine AndAlso Not t.ResolutionType = ModResolutionTypes.ResolutionType.PRECEEDING_EXPRESSION Then
                t.Value = newName
            End If
        Next
	End Sub
    Public Function ImplementedName() As String
        If [Implements] Is Nothing Then
            Return Name.ToTargetLanguage("")
        ElseIf [Implements].ContentsCount = 0 Then
            Return Name.ToTargetLanguage("")
        Else
            ' Uses the last reference of the first clause. It splits that reference's (0, -1) text
            ' on dots and takes the final part, so "IFoo.OnChanged" gives "OnChanged". An empty
            ' part falls back to the event's own name.
            Dim clause As ImplementsClause = [Implements](0)
            Dim iref As InterfaceReferenceToken = clause(clause.ContentsCount - 1)
            iref.ResolveIdentifier(True)
            Dim terms = Split(iref(0, -1), ".")
            Dim event_name = terms(UBound(terms))
            If event_name <> "" Then
                Return event_name
            End If

            Return Name.ToTargetLanguage("")
        End If
    End Function

	Private Function InterfaceName() As String
		If [Implements] Is Nothing Then
			Return ""
		ElseIf [Implements].ContentsCount = 0 Then
			Return ""
		Else
			Dim clause As ImplementsClause = [Implements](0)
			Dim iref As InterfaceReferenceToken = clause(0)
			iref.ResolveIdentifier(True)
			Dim terms = Split(iref(0, -1), ".")
			' Only a two-part reference yields a name. "IFoo.OnChanged" gives "IFoo", while
			' "Ns.IFoo.OnChanged" gives "".
			If terms.Length = 2 Then
				Dim iname = terms(0)
				Return iname
			End If
			Return ""
		End If
	End Function

	Private Function InterfaceReferenceToken() As InterfaceReferenceToken
		'for now lets only use the first implements. I've never seen anything with multiple
		If [Implements] IsNot Nothing Then
			Dim clause As ImplementsClause = [Implements](0)
			Dim iref As InterfaceReferenceToken = clause(0)
			iref.ResolveIdentifier(True)
			Return iref
		End If

		Return Nothing
	End Function

	Public Function ConvertAsEvent() As Boolean
		Try
			' The result is True when the first Implements term is neither a root-namespace term
			' nor resolved to an interface name token, and this includes an unresolved term. Any
			' exception is passed to HandleException and yields False.
			If [Implements] IsNot Nothing Then
				Dim r As InterfaceReferenceToken = InterfaceReferenceToken()
				If r.Terms(0).ResolutionType = ModResolutionTypes.ResolutionType.ROOT_NAMESPACE Then
					Return False
				End If

				Dim inter As IIdentifierDefinition = r.Terms(0).Definition
				If inter Is Nothing Then
					Return True
				ElseIf inter.IsTokenDefinition AndAlso CType(inter, Token).IsInterfaceNameToken Then
					Return False
				Else
					Return True
				End If
			End If
		Catch ex As Exception
			HandleException(ex)
			Return False
		End Try

		Return False
	End Function
	Public Overrides Sub InsertVBCodeProblems()
		MyBase.InsertVBCodeProblems()

		If Not Arguments Is Nothing Then
			' Records one Untyped_Argument problem for each argument without a type, with the
			' argument's name in the description.
			For Each arg As ArgumentDefinition In Arguments.Contents
				If arg.IsUntyped Then
					ModDatabase.InsertLineProblem(Me, ProblemTypes.Untyped_Argument, ModDatabase.SubstituteLongDescription(ProblemTypes.Untyped_Argument, arg.Name.Value))
				End If
			Next
		End If
	End Sub

    Public Function IsStruct() As Boolean Implements IIdentifierDefinition.IsStruct
        Return False
    End Function

    Function IsIndexable() As Boolean Implements IIdentifierDefinition.IsIndexable
        Return False
    End Function

    Private Function IsClassNameToken() As Boolean Implements IIdentifierDefinition.IsClassNameToken
        Return False
    End Function

    Private Function IsSubNameToken() As Boolean Implements IIdentifierDefinition.IsSubNameToken
        Return False
    End Function

    Private Function IsArgumentNameToken() As Boolean Implements IIdentifierDefinition.IsArgumentNameToken
        Return False
    End Function

    Private Function IsVariableNameToken() As Boolean Implements IIdentifierDefinition.IsVariableNameToken
        Return False
    End Function

    Private Function IsPropertyNameToken() As Boolean Implements IIdentifierDefinition.IsPropertyNameToken
        Return False
    End Function

    Private Function IsTypeNameToken() As Boolean Implements IIdentifierDefinition.IsTypeNameToken
        Return False
    End Function

    Function IsMethod() As Boolean Implements IIdentifierDefinition.IsMethod
        Return False
    End Function

    Private Function IsRoutineNameToken() As Boolean Implements IIdentifierDefinition.IsRoutineNameToken
        Return False
    End Function

    Private Function Description() As String Implements IIdentifierDefinition.Description
        ' The description is the source text of the whole line.
        Return Text
    End Function

    Public Function HasArguments() As Boolean Implements IIdentifierDefinition.HasArguments
        Return Arguments IsNot Nothing AndAlso Arguments.ContentsCount > 0
    End Function

    Function IsDefaultProperty() As Boolean Implements IIdentifierDefinition.IsDefaultProperty
        Return False
    End Function

    Function IsTypeWithDefaultProperty() As Boolean Implements IIdentifierDefinition.IsTypeWithDefaultProperty
        Return False
    End Function

    Function DefaultPropertyType() As IIdentifierDefinition Implements IIdentifierDefinition.DefaultPropertyType
        Return Nothing
    End Function

    Function IsTypeDefinition() As Boolean Implements IIdentifierDefinition.IsTypeDefinition
        Return False
    End Function

    Function TargetLanguageEventHandler(delegateTokens As DelegateTokenCollection, Optional qualifier As String = "", Optional simplifyEventHandler As Boolean = True) As String Implements IIdentifierDefinition.TargetLanguageEventHandler
        Return Nothing
    End Function

    Function Constructors() As SameNamedMethods Implements IIdentifierDefinition.Constructors
        Return Nothing
    End Function

    Function ImplementsCollectionInterface() As Boolean Implements IIdentifierDefinition.ImplementsCollectionInterface
        Return False
    End Function

    Function LogicalLine() As LogicalLine Implements IIdentifierDefinition.LogicalLine
        ' The definition's logical line is this line itself.
        Return Me
    End Function

    Function FullName() As String Implements IIdentifierDefinition.FullName
        Return Name.FullName
    End Function

    Function SystemType() As Type Implements IIdentifierDefinition.SystemType
        Return Nothing
    End Function

    Private Function IsExternalObject() As Boolean Implements IIdentifierDefinition.IsExternalObject
        Return False
    End Function

    Public Function IsShared() As Boolean Implements IIdentifierDefinition.IsShared
        ' Reads Modifiers directly, so it relies on Parse having set them.
        Return Modifiers.IsShared
    End Function

    Function IsVariable() As Boolean Implements IIdentifierDefinition.IsVariable
        Return False
    End Function

    Function IsProperty() As Boolean Implements IIdentifierDefinition.IsProperty
        Return False
    End Function

    Function IsField() As Boolean Implements IIdentifierDefinition.IsField
        Return False
    End Function

    Function IsUnknown() As Boolean Implements IIdentifierDefinition.IsUnknown
        Return False
    End Function

    Function IsEnum() As Boolean Implements IIdentifierDefinition.IsEnum
        Return False
    End Function

    Function IsTokenDefinition() As Boolean Implements IIdentifierDefinition.IsTokenDefinition
        Return False
    End Function

    Private Function IsEnumNameToken() As Boolean Implements IIdentifierDefinition.IsEnumNameToken
        Return False
    End Function

    Function DefaultPropertyName() As String Implements IIdentifierDefinition.DefaultPropertyName
        Return Nothing
    End Function

    ''' <summary>
    ''' The name queries of the definition are those of the event's name token.
    ''' </summary>
    Private ReadOnly Property IIdentifierDefinition_Name() As String Implements IIdentifierDefinition.Name
        Get
            Return Name.Value
        End Get
    End Property






End Class
