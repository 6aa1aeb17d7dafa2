''' <summary>
''' Resolves a dotted identifier reference in VB source to definitions term by term, and later
''' renders it as target-language text. The constructors register instances with their project.
''' ResolveIdentifier then rewrites Value (With prefix, keyword type aliases, System prefixes),
''' collects the calling arguments, resolves the first term through a long chain of scope,
''' namespace, import and reference lookups, and resolves each later term from the namespace or
''' definition before it. The token's Definition lives on its last term, and ToTargetLanguage reads
''' those definitions, applies many name rewrites and marks following parentheses as indexers.
''' Shared hashtables remember, across all tokens, which import qualified a name and in which file
''' qualification failed, and shared flags cache one project's adodb reference check.
''' </summary>
Public Class IdentifierReferenceToken
	Inherits vbtocs.IdentifierToken
	''' <summary>
	''' Keyed by the upper-cased unqualified Value, holding the import namespace that first let
	''' ResolveFirstTermQualifyWithImports resolve it. The table is shared by every token in every
	''' file and its entry is tried before the other imports, so a later "Foo" elsewhere is first
	''' tried as that namespace plus ".Foo", provided that file also imports it.
	''' </summary>
	Public Shared TermImport As New System.Collections.Hashtable
	''' <summary>
	''' Keyed by the upper-cased Value, holding the file name where qualifying with every import
	''' failed. A repeat attempt for the same name in the same file returns False at once; a failure
	''' in another file overwrites the stored name, so only the most recent failing file is
	''' remembered.
	''' </summary>
	Public Shared TermImportRejects As New System.Collections.Hashtable
	''' <summary>
	''' When True, ToTargetLanguage appends ")" to the text it builds on its general path; the
	''' settings, Log, default-property, initializer, named-argument, value-parameter and cache
	''' branches do not append it.
	''' </summary>
	Public OutputRightParenAfterToken As Boolean = False
	''' <summary>
	''' Filled by ParseCallingArguments from the tokens strictly between the parentheses that follow
	''' this token; it feeds constructor matching after New and the argument counts read in
	''' ToTargetLanguage. When no argument list is found, the previous value is left in place.
	''' </summary>
	Public CallingArguments As ArgumentCollection
	''' <summary>
	''' Raised at the start of ResolveIdentifier and of the second pass in
	''' ResolveForCompilerErrorCorrection, and lowered only when their main path completes; the
	''' early returns for conditional If lines, attribute named arguments and built-in functions,
	''' and any caught exception, leave it True.
	''' </summary>
	Public IsResolving As Boolean = False
	''' <summary>
	''' Set by the first check of a bare Recordset type and then kept until a different project is
	''' checked.
	''' </summary>
	Private Shared projectRefersToAdodb As Boolean = False
	''' <summary>
	''' Paired with adodbCheckedProject: RefersToAdodbRecordset queries the project's references for
	''' an adodb assembly only when this is False or the project differs from the one last checked.
	''' </summary>
	Private Shared adodbChecked As Boolean = False
	''' <summary>
	''' Compared by reference with Me.Project, so only the identical project object reuses the
	''' cached answer.
	''' </summary>
	Private Shared adodbCheckedProject As VBProjectFile = Nothing

	''' <summary>
	''' Each constructor runs the base constructor first and then AddToIdentifierReferenceTokens, so
	''' whatever Project, File and Value the base has set are in place when the token registers
	''' itself.
	''' </summary>
	Public Sub New()
		MyBase.New()
		AddToIdentifierReferenceTokens()
	End Sub

	Public Sub New(t As Token)
		MyBase.New(t)
		AddToIdentifierReferenceTokens()
	End Sub

	Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer,
				   value As String, isInAttribute As Boolean, pos As Integer)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute, pos)
		AddToIdentifierReferenceTokens()
	End Sub


	''' <summary>
	''' An enum reference is recognised either by the definition being an enum or by the
	''' definition's type being one.
	''' </summary>
	Public Overrides Function IsEnum() As Boolean
		Dim def As IIdentifierDefinition = Me.Definition
		If Not def Is Nothing Then
			If def.IsEnum Then
				Return True
			End If
			' The ReferenceEquals test covers a definition whose type is this very token: calling
			' IsEnum on it would re-enter this method with the same definition and never return.
			If Not def.Type Is Nothing AndAlso Not Object.ReferenceEquals(def.Type, Me) _
				AndAlso def.Type.IsEnum Then
				Return True
			End If
		End If
		Return False
	End Function

	''' <summary>
	''' Reports whether the parentheses after this token index a default property, as in rs("Name")
	''' where rs has a type whose DefaultPropertyName is non-empty. It needs a definition, no
	''' preceding New, a "(" directly after the token and at least one token before the closing ")",
	''' so rs() and New Foo(1) both give False. FixDefaultPropertyReference relies on a True result
	''' meaning the next token is a "(".
	''' </summary>
	Public Function ReferencesDefaultProperty() As Boolean
		Dim def As IIdentifierDefinition = Me.Definition
		If def Is Nothing Then
			Return False
		End If
		Dim previousToken As Token = Me.PrevLogicalToken
		If Not previousToken Is Nothing AndAlso previousToken.IsNewToken Then
			Return False
		End If
		Dim hasDefaultPropertyType As Boolean = False
		' The cast to TypeNameToken or the lookup of its definition may throw; any exception just
		' counts as the type having no default property.
		Try
			Dim definedType As IIdentifierDefinition = def.Type
			If Not definedType Is Nothing AndAlso definedType.IsTypeNameToken Then
				Dim typeDefinition As IIdentifierDefinition = CType(definedType, TypeNameToken).Definition
				If Not typeDefinition Is Nothing AndAlso typeDefinition.DefaultPropertyName <> "" AndAlso Not def.HasArguments Then
					hasDefaultPropertyType = True
				End If
			End If
		Catch
			hasDefaultPropertyType = False
		End Try
		' A definition that is itself a default property qualifies directly; a type with a default
		' property qualifies only when the definition has no arguments of its own, because
		' otherwise the parentheses would be its own argument list.
		If def.IsDefaultProperty OrElse ((def.IsTypeWithDefaultProperty OrElse hasDefaultPropertyType) AndAlso Not def.HasArguments) Then
			' A first declared argument passed ByRef rules out the indexer reading.
			If Not def.Arguments Is Nothing AndAlso def.Arguments.ContentsCount > 0 AndAlso CType(def.Arguments(0), ArgumentDefinition).IsByRef Then
				Return False
			End If
			Dim nextToken As Token = Me.NextLogicalToken
			If IsNothing(nextToken) Then
				Return False
			End If
			If Not nextToken.IsLeftParenToken Then
				Return False
			End If
			nextToken = nextToken.NextLogicalToken
			If nextToken Is Nothing Then
				Return False
			End If
			' Empty parentheses are a plain call, not an index, so a(): False while a(1): True.
			If nextToken.IsRightParenToken Then
				Return False
			End If
			Return True
		End If
		Return False
	End Function

	''' <summary>
	''' Follows the chain Type, then that type token's Definition, then the definition token's
	''' logical line, and answers with that ClassLine's IsTypeWithDefaultProperty. A missing link or
	''' a link of the wrong kind (a type that is not an identifier reference, a definition that is
	''' not a token, a line that is not a class line) gives False; exceptions are reported and also
	''' give False.
	''' </summary>
	Private Function ReferencesTypeWithDefaultProperty() As Boolean
		Try
			If IsNothing(Me.Type) Then
				Return False
			End If
			If Not Me.Type.IsIdentifierToken Then
				Return False
			End If
			If Not CType(Me.Type, IdentifierToken).IsIdentifierReferenceToken Then
				Return False
			End If
			Dim def As IIdentifierDefinition = CType(Me.Type, IdentifierReferenceToken).Definition
			If IsNothing(def) Then
				Return False
			End If
			If Not def.IsIdentifierToken Then
				Return False
			End If
			Dim line As LogicalLine = CType(def, IdentifierToken).LogicalLine
			If IsNothing(line) Then
				Return False
			End If
			If Not line.IsClassLine Then
				Return False
			End If
			Return CType(line, ClassLine).IsTypeWithDefaultProperty
		Catch ex As Exception
			ModMain.HandleException(Me.Project, ex)
			Return False
		End Try
	End Function

	''' <summary>
	''' Type name tokens are not added to the project's reference list and do not set the file's
	''' MsgBox flag; other tokens are added when they have a project, and mark their file when their
	''' Value is MsgBox in any letter case. Exceptions go to ModMain.HandleException so a failure
	''' here does not escape the constructor.
	''' </summary>
	Private Sub AddToIdentifierReferenceTokens()
		Try
			If Not Me.IsTypeNameToken Then
				If Not Me.Project Is Nothing Then
					Me.Project.IdentifierReferenceTokens.Add(Me)
				End If
				Dim sourceFile As VBFile = Me.File
				' The file's HasMsgBoxCalls flag is set at construction, before any resolution of
				' the token runs.
				If Not sourceFile Is Nothing AndAlso Me.IsMsgBoxMethod Then
					sourceFile.HasMsgBoxCalls = True
				End If
			End If
		Catch ex As Exception
			ModMain.HandleException(Me.Project, ex)
		End Try
	End Sub

	Public Overrides Function IsIdentifierReferenceToken() As Boolean
		Return True
	End Function

	Public Function IsMsgBoxMethod() As Boolean
		If Not ModMain.CurrentProject Is Nothing AndAlso ModMain.CurrentProject.IsVS2010OrGreater _
			AndAlso Value Is Nothing Then

			Return False
		End If
		' The comparison is on the upper-cased whole Value, so MsgBox, msgbox and MSGBOX all
		' match, while a qualified "Interaction.MsgBox" does not.
		If Value.ToUpper <> "MSGBOX" Then
			Return False
		End If
		Return True
	End Function

	Public Overrides Function IsIsNothingToken() As Boolean
		' A token without Value is not an IsNothing call; otherwise the check is case-insensitive
		' on the whole Value, so "isnothing" matches but "Information.IsNothing" does not.
		If Value Is Nothing Then
			Return False
		End If
		If Me.Value.ToUpper = "ISNOTHING" Then
			Return True
		End If
		Return False
	End Function

	''' <summary>
	''' Treats the token as naming a type in two layouts: directly after New or As, or as the last
	''' token inside parentheses opened right after CType, GetType, DirectCast or TryCast. For
	''' CType(x, Foo) the token Foo is followed by ")" whose matching "(" follows CType, so Foo
	''' gives True, while x is followed by a comma and gives False.
	''' </summary>
	Public Overridable Function IsTypeReference() As Boolean
		Try
			Dim previousToken As Token = PrevLogicalToken()
			If Not IsNothing(previousToken) Then
				If previousToken.IsNewToken OrElse previousToken.IsAsToken Then
					Return True
				End If
			End If
			Dim nextToken As Token = NextLogicalToken()
			If IsNothing(nextToken) Then
				Return False
			End If
			If nextToken.IsRightParenToken Then
				Dim matchingLeftParen As Token = CType(nextToken, RightParenToken).MatchingLeftParenToken
				If IsNothing(matchingLeftParen) Then
					Return False
				End If
				Dim precedingToken As Token = matchingLeftParen.PrevLogicalToken
				If precedingToken.IsCTypeToken OrElse precedingToken.IsGetTypeToken OrElse precedingToken.IsDirectCastToken OrElse precedingToken.IsTryCastToken Then
					Return True
				End If
			End If
			Return False
		Catch ex As Exception
			ModMain.HandleException(Me.Project, ex)
			Return False
		End Try
	End Function

	''' <summary>
	''' The type comes from the last term's definition; a definition that is this token itself
	''' yields Nothing, so a self-defined token does not report itself as its own type. Assignments
	''' to the property are discarded.
	''' </summary>
	Public Overrides Property Type As IIdentifierDefinition
		Get
			Dim def As IIdentifierDefinition = Me.Definition
			If def Is Nothing OrElse Object.ReferenceEquals(def, Me) Then
				Return Nothing
			End If
			Return def.Type
		End Get
		Set(value As IIdentifierDefinition)
		End Set
	End Property

	''' <summary>
	''' The definition of a dotted reference is the definition of its last term: for "a.b.c" it is
	''' whatever was resolved for c. With no terms the getter returns Nothing, while the setter
	''' writes straight to LastTerm.
	''' </summary>
	Public Property Definition As IIdentifierDefinition
		Get
			Dim lastTermOfToken As Term = Me.LastTerm
			If lastTermOfToken Is Nothing Then
				Return Nothing
			End If
			Return lastTermOfToken.Definition
		End Get
		Set(value As IIdentifierDefinition)
			Me.LastTerm.Definition = value
		End Set
	End Property

	''' <summary>
	''' A token without terms has nothing to delete and returns quietly.
	''' </summary>
	Public Sub DeleteDefinition()
		Dim lt As Term = LastTerm()
		If lt Is Nothing Then Return
		lt.DeleteDefinition()
	End Sub

	''' <summary>
	''' Compares every term of this token with every term of its definition, not position by
	''' position, and copies the definition term's spelling wherever ModMain.ShouldCorrectSpelling
	''' approves. Nothing happens while the token is unresolved; exceptions are reported through
	''' HandleException.
	''' </summary>
	Private Sub CorrectSpelling()
		Try
			If IsNothing(Me.Definition) Then
				Return
			End If
			Dim i As Integer
			Dim j As Integer
			For i = 0 To Me.Terms.Length - 1
				For j = 0 To Me.Definition.Terms.Length - 1
					Dim thisTerm As Term = Me.Terms(i)
					Dim definitionTerm As Term = Me.Definition.Terms(j)
					If ModMain.ShouldCorrectSpelling(definitionTerm.Term, thisTerm.Term) Then
						thisTerm.Term = definitionTerm.Term
					End If
				Next
			Next
		Catch ex As Exception
			ModMain.HandleException(Me.Project, ex)
		End Try
	End Sub


	''' <summary>
	''' Only the last term decides: "a.b.c" counts as resolved when c has a definition, whatever a
	''' and b resolved to.
	''' </summary>
	Public Function IsResolvedIdentifier() As Boolean
		If Me.Definition Is Nothing Then
			Return False
		End If
		Return True
	End Function


	''' <summary>
	''' Drops the project's root namespace from the front of Value when the first term matches it in
	''' any letter case. With root namespace "MyApp", "MyApp.Forms.Main" becomes "Forms.Main"; a
	''' Value made only of "MyApp" has no dot and stays unchanged.
	''' </summary>
	Private Sub RemoveFirstTermIfRootNamespace()
		Try
			If IsNothing(Me.Project) OrElse IsNothing(Me.FirstTerm) Then
				Return
			End If
			If IsNothing(Me.FirstTerm.Term) OrElse IsNothing(Me.Project.RootNamespace) Then
				Return
			End If
			If Me.FirstTerm.TermUpper <> Me.Project.RootNamespace.ToUpper Then
				Return
			End If
			Dim i As Integer = InStr(Me.Value, ".")
			If i = 0 Then
				Return
			End If
			Dim remainder As String = Mid(Me.Value, i + 1)
			Me.Value = remainder
		Catch ex As Exception
			ModMain.HandleException(Me.Project, ex)
		End Try
	End Sub

	''' <summary>
	''' Replaces a VB keyword type at the front of Value with its framework name: Date to DateTime,
	''' ULong to UInt64, Long to Int64, Integer to Int32 and Short to Int16. For "Integer.MaxValue"
	''' InStr finds the dot at 8, Mid keeps ".MaxValue", and Value becomes "Int32.MaxValue". Other
	''' first terms are left alone.
	''' </summary>
	Private Sub ReplaceFirstTermIfBuiltInType()
		Try
			' A bracket-escaped name such as "[Date]" is not rewritten, except in a type name
			' token.
			If Left(Me.Value, 1) = "[" _
				And Not Me.IsTypeNameToken Then
				Return
			End If
			If Me.FirstTerm Is Nothing Then Return
			Dim replacement As String
			Select Case Me.FirstTerm.TermUpper
				Case "DATE"
					replacement = "DateTime"
				Case "ULONG"
					replacement = "UInt64"
				Case "LONG"
					replacement = "Int64"
				Case "INTEGER"
					replacement = "Int32"
				Case "SHORT"
					replacement = "Int16"
				Case Else
					Return
			End Select
			Dim i As Integer = InStr(Me.Value, ".")
			If i = 0 Then
				Me.Value = replacement
			Else
				Dim remainder As String = Mid(Me.Value, i)
				Me.Value = replacement & remainder
			End If
		Catch ex As Exception
			ModMain.HandleException(Me.Project, ex)
		End Try
	End Sub

	''' <summary>
	''' Builds CallingArguments only when this token is directly followed by "(" with a matching
	''' ")". For Foo(a, b) the collection spans the tokens after "(" up to the one before ")"; a
	''' generic "(Of ...)" list is skipped except on an Inherits line.
	''' </summary>
	Protected Overridable Sub ParseCallingArguments()
		Dim nextToken As Token
		nextToken = Me.NextLogicalToken
		If IsNothing(nextToken) Then
			Return
		End If
		If Not nextToken.IsLeftParenToken Then
			Return
		End If
		Dim lp As LeftParenToken = CType(nextToken, LeftParenToken)
		Dim rp As RightParenToken = lp.MatchingRightParenToken
		If IsNothing(rp) Then
			Return
		End If
		' The Of test keeps a generic type argument list such as List(Of Integer) from being read
		' as call arguments.
		If Not lp Is Nothing AndAlso Not lp.NextLogicalToken Is Nothing AndAlso lp.NextLogicalToken.IsOfToken AndAlso Not Me.LogicalLine.IsInheritsLine Then
			Return
		End If
		Me.CallingArguments = New ArgumentCollection(Me.LogicalLineTokenCollection, lp.LogicalLineIndex + 1, rp.LogicalLineIndex - 1)
	End Sub

	''' <summary>
	''' Resolves the token in a fixed order: Value is rewritten, the first term is resolved, every
	''' later term is resolved from the term before it, a constructor is chosen after New, the
	''' result may be cached, and indexer parentheses are marked. tryQualifyingWithImports is False
	''' when ResolveFirstTermQualifyWithImports calls back in, which keeps that method from being
	''' entered again.
	''' </summary>
	Public Sub ResolveIdentifier(Optional tryQualifyingWithImports As Boolean = True)
		Try
			If ApplicationSettings.LogDiagnostics Then
				ModCommon.WriteDiagnosticLine("IdentifierReferenceToken", "ResolveIdentifier", Me.Value)
			End If
			Me.IsResolving = True
			Dim l As LogicalLine = Me.LogicalLine
			' Tokens on conditional If-Then lines are left unresolved, and so are built-in
			' function names and, inside attributes, names followed by := which name an attribute
			' argument.
			If Not IsNothing(l) AndAlso l.IsConditionalIfThenLine Then
				Return
			End If
			If Me.IsInAttribute Then
				Dim t As Token = Me.NextLogicalToken
				If Not t Is Nothing AndAlso t.IsColonEqualsToken Then
					Return
				End If
			End If
			If Me.IsBuiltInFunctionToken Then
				Return
			End If
			' The rewrites must run before ResolveFirstTerm: a leading "." gets the With
			' expression in front, a keyword type such as Integer becomes Int32 so that the INT32
			' case in ResolveFirstTerm matches, and "Runtime.InteropServices..." gains "System.".
			' Calling arguments are parsed here because the constructor match after New reads
			' them.
			Me.AppendWithPrefix()
			Me.ReplaceFirstTermIfBuiltInType()
			Me.ParseCallingArguments()
			Me.PrefixWithSystemNamespace()
			' The neighbouring tokens are captured here and read only after the term loop: nst
			' decides the constructor match, nt decides whether following parentheses index a
			' collection.
			Dim nt As Token = Me.NextLogicalToken
			Dim nst As Token = Me.PrevLogicalToken
			Me.ResolveFirstTerm(tryQualifyingWithImports:=tryQualifyingWithImports)
			Dim leadingTerm As Term = Me.FirstTerm
			' From VS2008 on, a first term that is an inferred variable whose type came out as
			' object but which has an initializer is re-pointed at the initializer's own type, so
			' later terms are looked up there; in this pass a System.Object initializer type is
			' ignored. DontRename is raised only while the definition is assigned.
			If Not ModMain.CurrentProject Is Nothing AndAlso ModMain.CurrentProject.IsVS2008OrGreater _
				AndAlso Not leadingTerm.Definition Is Nothing AndAlso leadingTerm.Definition.IsVariableNameToken Then

				Dim variableName As VariableNameToken = leadingTerm.Definition
				If Not variableName.Definition Is Nothing AndAlso variableName.Definition.IsInferredType AndAlso _
					Not variableName.Definition.Type Is Nothing AndAlso variableName.Definition.Type.ToTargetLanguage = "object" AndAlso _
					Not variableName.Definition.Value Is Nothing Then

					Dim varConstInitCollection As VariableConstantInitializerTokenCollection = variableName.Definition.Value
					Dim initType As IIdentifierDefinition = varConstInitCollection.Type(False)
					If Not initType Is Nothing AndAlso initType.FullName <> "System.Object" Then
						leadingTerm.DontRename = True
						leadingTerm.Definition = initType
						leadingTerm.DontRename = False
					End If
				End If
			End If
			' prefix accumulates the dotted text so each term records the full path up to itself:
			' for "a.b.c", term b gets "a.b" and term c gets "a.b.c" as its Identifier.
			Dim prefix As String = leadingTerm.Term
			For i As Integer = 1 To Me.Terms.Ubound
				' The For bound is computed once, but the loop body can replace this token's Terms
				' (namespace lookups rebuild them), so the index is checked again and the loop
				' stops if the collection has shrunk.
				If i > Terms.Ubound Then Exit For

				Dim thisTerm As Term = Me.Terms(i)
				Dim prevTerm As Term = Me.Terms(i - 1)

				' From VS2005, the second term after a leading My is mapped by ResolveMy before
				' the general lookups below, covering names such as My.Computer and My.User.
				If Not ModMain.CurrentProject Is Nothing AndAlso ModMain.CurrentProject.IsVS2005OrGreater _
					AndAlso i = 1 AndAlso leadingTerm.TermUpper = "MY" Then

					Me.ResolveMy(thisTerm)
				End If

				If Not thisTerm Is Nothing Then
					prefix = prefix & "." & thisTerm.Term
					thisTerm.Identifier = prefix
					If Not thisTerm.IsResolved Then

						' A blank previous term with no definition means the reference starts with
						' "." after an expression; ResolveBlankFirstTermSpecialCase covers one
						' known member of such an expression.
						If prevTerm.Term = "" AndAlso prevTerm.Definition Is Nothing Then
							Me.ResolveBlankFirstTermSpecialCase(thisTerm, prefix, tryQualifyingWithImports)
						End If

						' A term after a namespace is looked up in that namespace, and after the
						' root namespace in the project's own identifiers first; a term after
						' anything else is looked up as a member of the previous term's
						' definition.
						If prevTerm.IsNamespace Then
							If prevTerm.ResolutionType = ModResolutionTypes.ResolutionType.ROOT_NAMESPACE Then
								Me.ResolveTermFromRootNamespace(thisTerm, prefix, tryQualifyingWithImports)
								' If the root-namespace lookup fails and Value really starts with
								' the root namespace and a dot, the general namespace lookup gets
								' a second chance with the same accumulated identifier.
								If thisTerm.Definition Is Nothing AndAlso Not Me.Project Is Nothing _
									AndAlso Not Me.Project.RootNamespace Is Nothing _
									AndAlso Me.Value Like Me.Project.RootNamespace & ".*" Then

									Me.ResolveTermFromNamespace(thisTerm, prefix, tryQualifyingWithImports)
								End If
							Else
								Me.ResolveTermFromNamespace(thisTerm, prefix, tryQualifyingWithImports)
							End If

						Else
							Me.ResolveTermFromDefinition(prevTerm, thisTerm, tryQualifyingWithImports)
						End If

						' When the accumulated prefix is itself the name of a referenced assembly,
						' the reference collection is asked to resolve the term with that prefix;
						' its Boolean answer is not read further here.
						If Not Me.Project Is Nothing AndAlso Not Me.Project.References Is Nothing _
							AndAlso Me.Project.References.ContainsAssemblyNamed(prefix) Then

							Dim referenceResolved As Boolean = Me.Project.References(thisTerm, prefix)
						End If

						' Last fallback: the project's namespace collection; the null-conditional
						' calls skip it when Project or Namespaces is Nothing.
						If Not thisTerm.IsResolved Then
							Me.Project?.Namespaces?.ResolveTerm(thisTerm)
						End If
					End If
				End If
			Next

			' After New, the type definition is replaced by the constructor that best matches
			' CallingArguments and the last term is marked CONSTRUCTOR; when no constructor
			' matches, the type definition stays.
			If Not Me.Definition Is Nothing AndAlso Not nst Is Nothing AndAlso nst.IsNewToken Then
				Dim newTokenDef As IIdentifierDefinition = Me.Definition.Constructors.BestMatchForArguments(Me.CallingArguments, Nothing)
				If Not newTokenDef Is Nothing Then
					Me.Definition = newTokenDef
					Me.LastTerm.ResolutionType = ModResolutionTypes.ResolutionType.CONSTRUCTOR
				End If
			End If

			' Caching applies only to references without calling arguments and is keyed by Value
			' as rewritten above. An existing key holding Nothing is filled in with a copy of the
			' terms; a new key is added only when ShouldBeCached approves, and an existing
			' non-empty entry is never overwritten.
			If ModCommon.CacheResolutions AndAlso Not Me.HasCallingArguments Then

				If ModCachedResolutions.CachedResolutions.ContainsKey(Me.Value) Then
					If ModCachedResolutions.CachedResolutions.Item(Me.Value) Is Nothing Then
						ModCachedResolutions.CachedResolutions.Item(Me.Value) = Me.Terms.CopyForCache
					End If
				Else
					If Me.ShouldBeCached Then
						ModCachedResolutions.CachedResolutions.Add(Me.Value, Me.Terms.CopyForCache)
					End If
				End If
			End If

			' A following non-empty "(...)" on anything but a New expression is flagged as array
			' access when the definition implements a collection interface.
			If Not IsNothing(Me.Definition) AndAlso Not IsNothing(nt) AndAlso nt.IsLeftParenToken Then
				If IsNothing(nst) OrElse Not nst.IsNewToken Then
					Dim t As Token = nt.NextLogicalToken
					If t Is Nothing OrElse Not t.IsRightParenToken Then
						If Me.Definition.ImplementsCollectionInterface Then
							' be sure parens are not removed if they're needed
							Dim c As LeftParenToken = CType(nt, LeftParenToken)
							c.SetForArrayTrue()
							c.MatchingRightParenToken.SetForArrayTrue()
						End If
					End If
				End If
			End If
			Me.IsResolving = False

		Catch ex As Exception
			ModMain.HandleException(Me.Project, ex)
		End Try
	End Sub

	''' <summary>
	''' Prepends "System." to two families of names written without it: Runtime followed by
	''' InteropServices, CompilerServices, Hosting, Remoting or Serialization, and Windows followed
	''' by Forms, Input or Markup. "Windows.Forms.Form" becomes "System.Windows.Forms.Form";
	''' "Windows.Foo" is unchanged. Only the first two terms are examined.
	''' </summary>
	Private Sub PrefixWithSystemNamespace()
		Select Case Me.FirstTerm.Term.ToUpper
			Case "RUNTIME"
				If Not Me.FirstTerm.NextTerm Is Nothing _
					AndAlso Not Me.FirstTerm.NextTerm.Term Is Nothing _
					AndAlso (Me.FirstTerm.NextTerm.Term.ToUpper = "INTEROPSERVICES" _
					OrElse Me.FirstTerm.NextTerm.Term.ToUpper = "COMPILERSERVICES" _
					OrElse Me.FirstTerm.NextTerm.Term.ToUpper = "HOSTING" _
					OrElse Me.FirstTerm.NextTerm.Term.ToUpper = "REMOTING" _
					OrElse Me.FirstTerm.NextTerm.Term.ToUpper = "SERIALIZATION") Then

					Me.Value = "System." & Me.Value
				End If
			Case "WINDOWS"
				If Not Me.FirstTerm.NextTerm Is Nothing _
					AndAlso Not Me.FirstTerm.NextTerm.Term Is Nothing Then

					Select Case Me.FirstTerm.NextTerm.Term.ToUpper
						Case "FORMS", "INPUT", "MARKUP"
							Me.Value = "System." & Me.Value
					End Select
				End If
		End Select
	End Sub

	''' <summary>
	''' Maps the term after My to framework types: Application to WindowsFormsApplicationBase when
	''' the project's OutputType is "WinExe" and to ConsoleApplicationBase otherwise, Computer and
	''' User to their Devices and ApplicationServices types, Resources to a namespace marker without
	''' definition, and Forms to the form class named next. Settings and WebServices are left to
	''' ResolveTermFromNamespace, which has cases for "MY.SETTINGS" and "MY.WEBSERVICES".
	''' </summary>
	Private Sub ResolveMy(term As Term)
		Dim upperTermAu As String = term.TermUpper
		Select Case upperTermAu
			Case "APPLICATION"
				If term.Token.Project.OutputType = "WinExe" Then
					term.Definition = ExternalType.InstanceFor(GetType(Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase))
				Else
					term.Definition = ExternalType.InstanceFor(GetType(Microsoft.VisualBasic.ApplicationServices.ConsoleApplicationBase))
				End If
				term.ResolutionType = ModResolutionTypes.ResolutionType.EXTERNAL_TYPE
			Case "COMPUTER"
				term.Definition = ExternalType.InstanceFor(GetType(Microsoft.VisualBasic.Devices.Computer))
				term.ResolutionType = ModResolutionTypes.ResolutionType.EXTERNAL_TYPE
			Case "FORMS"
				Me.ResolveMyForms(term)
			Case "RESOURCES"
				term.Definition = Nothing
				term.ResolutionType = ModResolutionTypes.ResolutionType.MY_NAMESPACE
				term.IsNamespace = True
			Case "SETTINGS"
			Case "USER"
				term.Definition = ExternalType.InstanceFor(GetType(Microsoft.VisualBasic.ApplicationServices.User))
				term.ResolutionType = ModResolutionTypes.ResolutionType.EXTERNAL_TYPE
			Case "WEBSERVICES"
		End Select
	End Sub

	''' <summary>
	''' Takes the first project class whose name matches the term after Forms, so
	''' "My.Forms.MainForm" points MainForm at that class; the loop exits after the first match, and
	''' no match leaves the term untouched.
	''' </summary>
	Private Sub ResolveMyForms(term As Term)
		For Each nameToken As ClassNameToken In Me.Project.ClassNameTokensMatching(term.NextTerm.Term).Contents
			term.NextTerm.Definition = nameToken
			term.NextTerm.ResolutionType = ModResolutionTypes.ResolutionType.CONTAINING_NAME
			Exit For
		Next
	End Sub

	''' <summary>
	''' Only references that are unresolved or resolved to an external object qualify, and only when
	''' Value begins with "System." or "Microsoft." exactly, so no new cache key is added for a
	''' project-defined symbol. "System.IO.Path" passes the first prefix test;
	''' "Microsoft.VisualBasic.Strings" fails it, is at least 10 characters long and passes the
	''' second; "Sys" is shorter than 7 and fails.
	''' </summary>
	Private Function ShouldBeCached() As Boolean
		If Not IsNothing(Me.Definition) AndAlso Not Me.Definition.IsExternalObject Then
			Return False
		End If
		Dim valueLength As Integer = Me.Value.Length
		If valueLength < 7 Then
			Return False
		ElseIf Left(Me.Value, 7) = "System." Then
			Return True
		ElseIf valueLength < 10 Then
			Return False
		ElseIf Left(Me.Value, 10) = "Microsoft." Then
			Return True
		End If
		Return False
	End Function

	''' <summary>
	''' Handles one case of a member written after a closing parenthesis: when the parenthesised
	''' expression's definition has one specific ColumnHeaders full name and the member is ".Width"
	''' in any letter case, the term is typed as Single and marked SPECIAL_CASE. Anything else is
	''' left unresolved.
	''' </summary>
	Private Sub ResolveBlankFirstTermSpecialCase(term As Term, identifier As String, Optional tryQualifyingWithImports As Boolean = True)
		Try
			Dim rpt As Token = term.Token.PrevLogicalToken
			If rpt Is Nothing Then Return

			If Not rpt.IsRightParenToken Then Return

			Dim d As IIdentifierDefinition = rpt.AsRightParenToken.Definition
			If Not d Is Nothing AndAlso d.FullName = "AxMSComctlLib.AxListView.ColumnHeaders" _
				AndAlso CaseInsensitiveEquals(identifier, ".WIDTH") Then

				term.Definition = ExternalType.InstanceFor(GetType(Single))
				term.ResolutionType = ModResolutionTypes.ResolutionType.SPECIAL_CASE
			End If

		Catch ex As Exception
			ModMain.HandleException(Me.Project, ex)
		End Try
	End Sub

	''' <summary>
	''' If the token is already resolved, or ResolveIdentifier resolves it, the answer is True.
	''' Otherwise the pipeline runs again with looser rules: attribute tokens are skipped outright,
	''' PrefixWithSystemNamespace is not called, a System.Object initializer type is accepted, a
	''' failed root-namespace lookup always falls back to the namespace lookup, and so does a member
	''' lookup after a term without definition. This second pass returns False whatever it achieves;
	''' callers see its effect through Definition.
	''' </summary>
	Public Function ResolveForCompilerErrorCorrection(Optional tryQualifyingWithImports As Boolean = True) As Boolean
		If Me.IsResolvedIdentifier Then
			Return True
		End If
		Me.ResolveIdentifier()
		If Me.IsResolvedIdentifier Then
			Return True
		End If
		Try
			Me.IsResolving = True
			Dim l As LogicalLine = Me.LogicalLine
			If Not l Is Nothing AndAlso l.IsConditionalIfThenLine Then
				Return False
			End If
			If Me.IsInAttribute OrElse Me.IsBuiltInFunctionToken Then
				Return False
			End If
			Me.AppendWithPrefix()
			Me.ReplaceFirstTermIfBuiltInType()
			Me.ParseCallingArguments()
			Dim nt As Token = Me.NextLogicalToken
			Dim nst As Token = Me.PrevLogicalToken
			Me.ResolveFirstTerm(tryQualifyingWithImports)
			Dim leadingTerm As Term = Me.FirstTerm

			If Not ModMain.CurrentProject Is Nothing AndAlso ModMain.CurrentProject.IsVS2008OrGreater _
				AndAlso Not leadingTerm.Definition Is Nothing AndAlso leadingTerm.Definition.IsVariableNameToken Then

				Dim variableName As VariableNameToken = leadingTerm.Definition
				If Not variableName.Definition Is Nothing AndAlso variableName.Definition.IsInferredType AndAlso _
					Not variableName.Definition.Type Is Nothing AndAlso variableName.Definition.Type.ToTargetLanguage = "object" AndAlso _
					Not variableName.Definition.Value Is Nothing Then

					Dim varConstInitCollection As VariableConstantInitializerTokenCollection = variableName.Definition.Value
					Dim initType As IIdentifierDefinition = varConstInitCollection.Type(False)
					If Not initType Is Nothing Then
						leadingTerm.DontRename = True
						leadingTerm.Definition = initType
						leadingTerm.DontRename = False
					End If
				End If
			End If
			Dim t As String = leadingTerm.Term
			For i As Integer = 1 To Me.Terms.Ubound
				If i > Terms.Ubound Then Exit For

				Dim tt As Term = Me.Terms(i)
				Dim pt As Term = Me.Terms(i - 1)
				If Not ModMain.CurrentProject Is Nothing AndAlso ModMain.CurrentProject.IsVS2005OrGreater AndAlso i = 1 AndAlso leadingTerm.TermUpper = "MY" Then
					Me.ResolveMy(tt)
				End If
				If Not tt Is Nothing Then
					t = t & "." & tt.Term
					tt.Identifier = t
					If Not tt.IsResolved Then
						If pt.Term = "" AndAlso pt.Definition Is Nothing Then
							Me.ResolveBlankFirstTermSpecialCase(tt, t, tryQualifyingWithImports)
						End If
						If pt.IsNamespace Then
							If pt.ResolutionType = ModResolutionTypes.ResolutionType.ROOT_NAMESPACE Then
								Me.ResolveTermFromRootNamespace(tt, t, tryQualifyingWithImports)
								If tt.Definition Is Nothing Then
									Me.ResolveTermFromNamespace(tt, t, tryQualifyingWithImports)
								End If
							Else
								Me.ResolveTermFromNamespace(tt, t, tryQualifyingWithImports)
							End If
						Else
							Me.ResolveTermFromDefinition(pt, tt, tryQualifyingWithImports)
							If pt.Definition Is Nothing Then
								Me.ResolveTermFromNamespace(tt, t, tryQualifyingWithImports)
							End If
						End If
						If Not Me.Project Is Nothing AndAlso Not Me.Project.References Is Nothing AndAlso Me.Project.References.ContainsAssemblyNamed(t) Then
							Dim referenceResolved As Boolean = Me.Project.References(tt, t)
						End If
						If Not tt.IsResolved Then
							Me.Project?.Namespaces?.ResolveTerm(tt)
						End If
					End If
				End If
			Next

			If Not Me.Definition Is Nothing AndAlso Not nst Is Nothing AndAlso nst.IsNewToken Then
				Dim newTokenDef As IIdentifierDefinition = Me.Definition.Constructors.BestMatchForArguments(Me.CallingArguments, Nothing)
				If Not newTokenDef Is Nothing Then
					Me.Definition = newTokenDef
					Me.LastTerm.ResolutionType = ModResolutionTypes.ResolutionType.CONSTRUCTOR
				End If
			End If

			If ModCommon.CacheResolutions AndAlso Not Me.HasCallingArguments Then
				If ModCachedResolutions.CachedResolutions.ContainsKey(Me.Value) Then
					If ModCachedResolutions.CachedResolutions.Item(Me.Value) Is Nothing Then
						ModCachedResolutions.CachedResolutions.Item(Me.Value) = Me.Terms.CopyForCache
					End If
				Else
					If Me.ShouldBeCached Then
						ModCachedResolutions.CachedResolutions.Add(Me.Value, Me.Terms.CopyForCache)
					End If
				End If
			End If


			If Not IsNothing(Me.Definition) AndAlso Not IsNothing(nt) AndAlso nt.IsLeftParenToken Then
				If IsNothing(nst) OrElse Not nst.IsNewToken Then
					Dim tokenAfterParen As Token = nt.NextLogicalToken
					If tokenAfterParen Is Nothing OrElse Not tokenAfterParen.IsRightParenToken Then
						If Me.Definition.ImplementsCollectionInterface Then
							' be sure parens are not removed if they're needed
							Dim c As LeftParenToken = CType(nt, LeftParenToken)
							c.SetForArrayTrue()
							c.MatchingRightParenToken.SetForArrayTrue()
						End If
					End If
				End If
			End If
			Me.IsResolving = False

		Catch ex As Exception
			ModMain.HandleException(Me.Project, ex)
		End Try

		Return False
	End Function

	''' <summary>
	''' Tries namespace-style sources in order and stops at the first that resolves the term: the
	''' populated namespace cache, the My.WebServices, My.Application and My.Settings names, web
	''' service classes, the list of known namespaces, the project's references with a generic arity
	''' suffix, and finally a brute-force search when tryQualifyingWithImports allows it.
	''' </summary>
	Private Sub ResolveTermFromNamespace(term As Term, identifier As String, Optional tryQualifyingWithImports As Boolean = True)
		Try
			If term.PopulateFromNamespaceCache(identifier) Then Return

			If identifier.ToUpper = "MY.WEBSERVICES" Then
				term.IsNamespace = True
				term.ResolutionType = ModResolutionTypes.ResolutionType.MY_WEBSERVICES
				Return
			End If
			' My.Application and My.Settings are recognised only for VS2005 projects and later;
			' Application follows the same WinExe test as ResolveMy, here by constructing an
			' instance only to read its type.
			If Not ModMain.CurrentProject Is Nothing AndAlso ModMain.CurrentProject.IsVS2005OrGreater Then
				If identifier.ToUpper = "MY.APPLICATION" Then
					term.IsNamespace = False
					If Me.Project.OutputType = "WinExe" Then
						term.Definition = ExternalType.InstanceFor(New Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase().GetType)
					Else
						term.Definition = ExternalType.InstanceFor(New Microsoft.VisualBasic.ApplicationServices.ConsoleApplicationBase().GetType)
					End If
					term.ResolutionType = ModResolutionTypes.ResolutionType.EXTERNAL_TYPE
					Return
				ElseIf identifier.ToUpper = "MY.SETTINGS" Then
					term.IsNamespace = False
					term.Definition = ExternalType.InstanceFor(GetType(My.Settings))
					term.ResolutionType = ModResolutionTypes.ResolutionType.EXTERNAL_TYPE
					Return
				End If
			End If

			' Index 2 is the third term, so "My.WebServices.Weather" compares Weather
			' case-insensitively with each class name in the project's web reference files and
			' takes the first match.
			If term.Index = 2 AndAlso identifier.ToUpper Like "MY.WEBSERVICES.*" Then
				For Each webFile As VBFile In Me.Project.WebReferenceVBFiles
					For Each webClassLine As ClassLine In webFile.ClassLines.Contents
						If CType(webClassLine.Name, IdentifierToken).Value.ToUpper = term.TermUpper Then
							term.Definition = webClassLine.Name
							term.ResolutionType = ModResolutionTypes.ResolutionType.WEB_SERVICE_CLASS
							Return
						End If
					Next
				Next
			End If

			' A known namespace becomes a namespace term whose text is the last segment of the
			' cached value, in the cached letter case: a cached "System.Collections.Generic" sets
			' Term to "Generic".
			If ModNamespaceCache.NamespaceCacheContains(identifier) Then
				term.ResolutionType = ModResolutionTypes.ResolutionType.EXTERNAL_ASSEMBLY_NAMESPACE
				term.IsNamespace = True
				Dim nsParts() As String = Split(ModNamespaceCache.NamespaceCacheValue(identifier), ".")
				term.Term = nsParts(UBound(nsParts))
				Return
			End If

			If Not Me.Project Is Nothing AndAlso Not Me.Project.References Is Nothing Then
				' The suffix s gives the CLR arity form for generic types: a superclass reference
				' with a generic definition and two calling arguments, or a last-term type name
				' token with two generic arguments, looks up identifier & "`2", as in
				' "System.Collections.Generic.Dictionary`2". Non-generic names use the plain
				' identifier.
				Dim s As String = ""
				If Not term Is Nothing AndAlso Not term.Token Is Nothing Then
					If term.Token.IsSuperclassReferenceToken Then
						Dim sct As SuperclassReferenceToken = CType(term.Token, SuperclassReferenceToken)
						If Not sct.GenericDefinition Is Nothing Then
							If term.CallingArgumentCount > 0 Then
								s = "`" & term.CallingArgumentCount
							End If
						End If

					ElseIf Not term Is Nothing AndAlso term.IsLastTerm AndAlso Not term.Token Is Nothing Then
						Dim idt As IdentifierToken = CType(term.Token, IdentifierToken)
						If idt.IsTypeNameToken Then
							Dim tnt As TypeNameToken = CType(term.Token, TypeNameToken)
							Dim nbrArgs As Integer = tnt.NbrGenericArguments
							If nbrArgs > 0 Then
								s = "`" & nbrArgs
							End If
						End If
					End If
				End If

				If Me.Project.References(term, identifier & s) Then Return
			End If

			' After a brute-force success, any namespace terms added by AddPreceedingNamespace are
			' dropped again: the token's terms are rebuilt from copies of the remaining terms and
			' renumbered.
			If tryQualifyingWithImports AndAlso ResolveTermBruteForce(term) Then
				If term.Token.Terms.HasManuallyAddedNamespace Then
					Dim tc As New TermCollection
					For Each t As Term In term.Token.Terms.Contents
						If Not t.IsManuallyAddedNamespace Then
							tc.Add(t.CopyForCache)
						End If
					Next
					tc.RenumberTerms()
					term.Token.Terms = tc
				End If
			End If

		Catch ex As Exception
			ModMain.HandleException(Me.Project, ex)
		End Try
	End Sub

	''' <summary>
	''' Searches without scope rules for a term that ordinary resolution could not place. Me,
	''' MyBase, MyClass and blank terms are refused, compared in exact case. It tries same-named
	''' project identifiers declared outside any routine and not as arguments, then stops for
	''' VS2008+ For lines in files with Option Infer, then tries every project identifier, and last
	''' each referenced external assembly.
	''' </summary>
	Private Function ResolveTermBruteForce(term As Term) As Boolean
		Try
			If term Is Nothing Then
				Return False
			End If

			Select Case term.Term
				Case "Me", "", "MyBase", "MyClass"
					Return False
			End Select

			Dim allIdentifiers As IdentifierIndexedCollection = Nothing
			If Not term Is Nothing AndAlso Not term.Token Is Nothing AndAlso Not term.Token.Project Is Nothing Then
				allIdentifiers = term.Token.Project.AllIdentifiers
			End If
			' The indexer on allIdentifiers with an upper-cased name answers whether that name
			' exists; Item then returns every token of that name, from which local declarations
			' and arguments are filtered out before the filtered collection is asked to resolve
			' the term.
			If Not allIdentifiers Is Nothing AndAlso Not term.Term Is Nothing AndAlso allIdentifiers(term.TermUpper) Then
				Dim sameNamedIdentifiers As New SameNamedIdentifierTokenCollection
				Dim sameNamed As SameNamedIdentifierTokenCollection = allIdentifiers.Item(term.TermUpper)
				For Each sni As Token In sameNamed.Contents
					If sni.LogicalLine.ContainingRoutineLine Is Nothing AndAlso Not sni.IsArgumentNameToken Then
						sameNamedIdentifiers.Add(sni)
					End If
				Next
				If sameNamedIdentifiers(term) Then
					Return True
				End If
			End If

			' On a For line in a VS2008+ file with Option Infer the search ends here, before the
			' project-wide and assembly-wide lookups, leaving the loop variable to inference.
			If Not ModMain.CurrentProject Is Nothing AndAlso ModMain.CurrentProject.IsVS2008OrGreater Then
				Dim l As LogicalLine = Me.LogicalLine
				If Not l Is Nothing AndAlso l.IsForLineAbstract Then
					If Not Me.File Is Nothing AndAlso Me.File.OptionInfer Then
						Return False
					End If
				End If
			End If

			Dim tok As Token = term.Token
			If tok Is Nothing Then Return False
			Dim p As VBProjectFile = tok.Project
			If p Is Nothing Then Return False
			If Not p.AllIdentifiers Is Nothing AndAlso p.AllIdentifiers(term, "") Then
				Return True
			End If

			For Each ar As AssemblyReference In p.References.Contents
				If IsNothing(ar) Then Continue For

				Dim xa As ExternalAssembly = ar.Assembly
				If IsNothing(xa) Then Continue For

				If xa.ResolveTerm(term, "", True) Then
					Return True
				End If
			Next
			Return False
		Catch ex As Exception
			ModMain.HandleException(Me.Project, ex)
			Return False
		End Try
	End Function

	''' <summary>
	''' Resolves term as a member of prevTerm's definition and, when allowed, repeats the attempt
	''' after re-resolving prevTerm to see whether its first resolution should be replaced. The Do
	''' loop goes round again only when a re-resolution gives prevTerm, or its declared type, a
	''' different full name; an unchanged or lost definition ends it.
	''' </summary>
	Private Sub ResolveTermFromDefinition(prevTerm As Term, term As Term, Optional tryQualifyingWithImports As Boolean = True, Optional isRecursive As Boolean = False)
		Try
			Do
				If Not IsNothing(prevTerm) Then
					Dim upperPrevTerm As String = prevTerm.TermUpper
					Dim isMyBase As Boolean = False
					' Me, MyBase and MyClass pass isMyBase True to every ResolveTerm call below.
					If upperPrevTerm = "ME" OrElse upperPrevTerm = "MYBASE" OrElse upperPrevTerm = "MYCLASS" Then
						isMyBase = True
					End If
					' From VS2008, a member with a blank qualifier inside an object initializer on
					' a declaration line, as ".Name" in Dim p As New Person With {.Name = "x"}, is
					' resolved against the declared type, provided the With is followed by "{",
					' this token comes after that brace and the line declares exactly one
					' variable.
					If Not ModMain.CurrentProject Is Nothing AndAlso ModMain.CurrentProject.IsVS2008OrGreater AndAlso upperPrevTerm.Length = 0 AndAlso Not Me.LogicalLine Is Nothing _
						AndAlso Me.LogicalLine.IsVariableDeclarationLine Then

						Dim withIndex As Integer = Me.LogicalLine.Tokens.IndexOfFirstTokenType(GetType(WithToken), -1)
						If withIndex > -1 Then
							Dim tokenAfterWith As Token = Me.LogicalLine.Tokens(withIndex).NextLogicalToken
							If Not tokenAfterWith Is Nothing AndAlso tokenAfterWith.IsArrayStartToken AndAlso Me.LogicalLineIndex > tokenAfterWith.LogicalLineIndex Then
								Dim vdl As VariableDeclarationLine = CType(Me.LogicalLine, VariableDeclarationLine)
								If vdl.Definitions.ContentsCount = 1 Then
									Dim def As VariableDefinition = vdl.Definitions(0)
									If Not def.Type Is Nothing Then
										If def.Type.ResolveTerm(term, "", isMyBase) Then
											Return
										End If
									End If
								End If
							End If
						End If
					End If
					' The previous definition's type is tried first, then the definition itself,
					' then (VS2008+) project extension methods of this name whose first
					' parameter's target-language type text equals that of the previous term's
					' type.
					If Not prevTerm.Definition Is Nothing Then
						If Not IsNothing(prevTerm.Definition.Type) Then
							If prevTerm.Definition.Type.ResolveTerm(term, "", isMyBase) Then
								Return
							End If
						End If
						If prevTerm.Definition.ResolveTerm(term, "", isMyBase) Then
							Return
						End If
						If Not ModMain.CurrentProject Is Nothing AndAlso ModMain.CurrentProject.IsVS2008OrGreater AndAlso Not Me.Project Is Nothing Then
							If Not term.Term Is Nothing AndAlso Me.Project.ExtensionMethods.ContainsIdentifier(term.Term) Then
								If Not prevTerm.Definition.Type Is Nothing Then
									Dim preceedingType As String = prevTerm.Definition.Type.ToTargetLanguage
									Dim extensions As SameNamedIdentifierTokenCollection = Project.ExtensionMethods.Item(term.TermUpper)
									Dim okExtension As New SameNamedIdentifierTokenCollection
									For Each routine As RoutineNameToken In extensions.Contents
										If routine.Arguments.ContentsCount > 0 Then
											If routine.Arguments(0).TypeToTargetLanguage = preceedingType Then
												okExtension.Add(routine)
											End If
										End If
									Next
									If okExtension.ResolveTerm(term) Then
										Return
									End If
								End If
							End If
						End If
					End If
					' When the previous term's type is an external generic type parameter, nothing
					' can be resolved from it and the method returns; exceptions from that check
					' are swallowed.
					If Not ModMain.CurrentProject Is Nothing AndAlso ModMain.CurrentProject.IsVS2005OrGreater Then
						Try
							If Not term.PreviousTerm Is Nothing AndAlso Not term.PreviousTerm.Definition Is Nothing AndAlso Not term.PreviousTerm.Definition.Type Is Nothing AndAlso TypeOf term.PreviousTerm.Definition.Type Is ExternalType AndAlso CType(CType(term.PreviousTerm.Definition.Type, ExternalType).Type, ExternalType).m_Type.IsGenericParameter Then
								Return
							End If
						Catch ex2 As Exception
						End Try
					End If
				End If

				' Without tryQualifyingWithImports, or with no previous definition, there is
				' nothing to re-check and the loop ends.
				If Not tryQualifyingWithImports Then Exit Do

				Dim previousDefinition As IIdentifierDefinition = prevTerm.Definition
				If IsNothing(previousDefinition) Then Exit Do

				' For a first term, its resolution is set to UNRESOLVED and ResolveFirstTerm runs
				' again with isRecursive True, which rules out brute force. A different full name
				' means the earlier answer was replaced, so the loop retries with the new
				' definition; the same name restores the saved resolution type and re-resolves the
				' definition's type name instead.
				If prevTerm.IsFirstTerm Then
					Dim resType As ModResolutionTypes.ResolutionType = prevTerm.ResolutionType
					prevTerm.ResolutionType = ModResolutionTypes.ResolutionType.UNRESOLVED
					Me.ResolveFirstTerm(tryQualifyingWithImports, True)
					If IsNothing(prevTerm.Definition) Then Exit Do

					If previousDefinition.FullName <> prevTerm.Definition.FullName Then
						Continue Do
					Else
						Try
							prevTerm.ResolutionType = resType
							Dim typeName As TypeNameToken = prevTerm.Definition.Type
							If Not typeName Is Nothing Then
								typeName.LastTerm.ResolutionType = ModResolutionTypes.ResolutionType.UNRESOLVED
								Dim typeDef As IIdentifierDefinition = typeName.Definition
								typeName.ResolveIdentifier()
								If Not typeDef Is Nothing Then
									' Only a changed type full name sends the loop round again;
									' otherwise, and on any exception from the TypeNameToken
									' conversion, the loop ends.
									If typeDef.FullName <> typeName.Definition.FullName Then
										Continue Do
									End If
								End If
							End If
							Exit Do
						Catch
							Exit Do
						End Try
					End If
				Else
					' For an inner term, prevTerm is re-resolved from its own predecessor with the
					' same dispatch ResolveIdentifier uses, recursing with isRecursive True for
					' member lookups.
					If prevTerm.PreviousTerm.IsNamespace Then
						If prevTerm.PreviousTerm.ResolutionType = ModResolutionTypes.ResolutionType.ROOT_NAMESPACE Then
							Me.ResolveTermFromRootNamespace(prevTerm, prevTerm.Identifier, tryQualifyingWithImports)
						Else
							Me.ResolveTermFromNamespace(prevTerm, prevTerm.Identifier, tryQualifyingWithImports)
						End If
					Else
						Me.ResolveTermFromDefinition(prevTerm.PreviousTerm, prevTerm, tryQualifyingWithImports, True)
					End If
					If IsNothing(prevTerm.Definition) Then Exit Do

					If previousDefinition.FullName = prevTerm.Definition.FullName Then Exit Do

				End If

			Loop
		Catch ex As Exception
			ModMain.HandleException(Me.Project, ex)
		End Try
	End Sub

	Private Function IsGlobal() As Boolean
		Return Terms.IsGlobal
	End Function

	''' <summary>
	''' Resolves the first term by trying sources in a fixed order until one succeeds; a term
	''' already resolved is left as it is. The Do loop runs at most twice: the second round happens
	''' only after a trailing "EventHandler" is cut from splitTerm, as "CLICKEVENTHANDLER" to
	''' "CLICK". Only the cache lookup and the Select Case tests read splitTerm; the other resolvers
	''' keep using the term itself.
	''' </summary>
	Private Sub ResolveFirstTerm(Optional tryQualifyingWithImports As Boolean = True, Optional isRecursive As Boolean = False)
		Try
			Dim leadingTerm As Term = Me.FirstTerm()
			If leadingTerm.IsResolved Then Return
			Dim splitTerm As String = leadingTerm.TermUpper
			Dim endingEventHandlerRemovedAlready As Boolean = False
			Do
				If leadingTerm.PopulateFromNamespaceCache(splitTerm) Then
					Return
				End If

				' A Global-qualified name is settled here only as the root namespace, System or
				' Microsoft; other Global names fall through to the general chain after the Select
				' blocks.
				If IsGlobal() Then
					If Me.ResolveFirstTermToProjectRootNamespace Then Return
					If splitTerm = "SYSTEM" OrElse splitTerm = "MICROSOFT" Then
						leadingTerm.ResolutionType = ModResolutionTypes.ResolutionType.EXTERNAL_ASSEMBLY_NAMESPACE
						leadingTerm.IsNamespace = True
						Return
					End If

				ElseIf leadingTerm.Term.Length = 0 Then
					' .MyType.MyVariable
					If Me.ResolveBlankFirstTerm(leadingTerm) Then Return
				Else
					'MyType.MyVariable
					Select Case splitTerm
						' Value resolves to the Set parameter only inside a property setter whose
						' parameter is named Value; otherwise it falls through to the general
						' lookups.
						Case "VALUE"
							If ResolveFirstTermValue(leadingTerm) Then Return
						' True and False resolve to Boolean and end the search, even if a symbol
						' of that name exists.
						Case "TRUE", "FALSE"
							ResolveFirstTermBoolean(leadingTerm)
							Return
						Case "ME"
							If ResolveFirstTermMeMyClass(leadingTerm) Then Return
						Case "MYCLASS"
							If ResolveFirstTermMeMyClass(leadingTerm) Then Return
						Case "MYBASE"
							If ResolveFirstTermMyBase(leadingTerm) Then Return
						' A leading My is marked as a namespace here; its next term is handled by
						' ResolveMy in the term loop.
						Case "MY"
							Me.ResolveFirstTermMy(leadingTerm)
							Return
						Case "SYSTEM", "MICROSOFT"
							leadingTerm.ResolutionType = ModResolutionTypes.ResolutionType.EXTERNAL_ASSEMBLY_NAMESPACE
							leadingTerm.IsNamespace = True
							Return
					End Select
					' Keyword and framework spellings of primitive types map to the same framework
					' type. Date and Short have no case because ReplaceFirstTermIfBuiltInType has
					' already turned them into DateTime and Int16 on the ResolveIdentifier path.
					Select Case splitTerm
						Case "STRING"
							leadingTerm.Definition = ExternalType.InstanceFor(GetType(String))
							leadingTerm.ResolutionType = ModResolutionTypes.ResolutionType.PROJECT_IMPORTS_EXTERNAL_TYPE
							Return
						Case "OBJECT"
							leadingTerm.Definition = ExternalType.InstanceFor(GetType(Object))
							leadingTerm.ResolutionType = ModResolutionTypes.ResolutionType.PROJECT_IMPORTS_EXTERNAL_TYPE
							Return
						Case "BOOLEAN"
							leadingTerm.Definition = ExternalType.InstanceFor(GetType(Boolean))
							leadingTerm.ResolutionType = ModResolutionTypes.ResolutionType.PROJECT_IMPORTS_EXTERNAL_TYPE
							Return
						Case "CHAR"
							leadingTerm.Definition = ExternalType.InstanceFor(GetType(Char))
							leadingTerm.ResolutionType = ModResolutionTypes.ResolutionType.PROJECT_IMPORTS_EXTERNAL_TYPE
							Return
						Case "DATETIME"
							leadingTerm.Definition = ExternalType.InstanceFor(GetType(DateTime))
							leadingTerm.ResolutionType = ModResolutionTypes.ResolutionType.PROJECT_IMPORTS_EXTERNAL_TYPE
							Return
						Case "INT16"
							leadingTerm.Definition = ExternalType.InstanceFor(GetType(Short))
							leadingTerm.ResolutionType = ModResolutionTypes.ResolutionType.PROJECT_IMPORTS_EXTERNAL_TYPE
							Return
						Case "SINGLE"
							leadingTerm.Definition = ExternalType.InstanceFor(GetType(Single))
							leadingTerm.ResolutionType = ModResolutionTypes.ResolutionType.PROJECT_IMPORTS_EXTERNAL_TYPE
							Return
						Case "DECIMAL"
							leadingTerm.Definition = ExternalType.InstanceFor(GetType(Decimal))
							leadingTerm.ResolutionType = ModResolutionTypes.ResolutionType.PROJECT_IMPORTS_EXTERNAL_TYPE
							Return
						Case "UINT16", "USHORT"
							leadingTerm.Definition = ExternalType.InstanceFor(GetType(UShort))
							leadingTerm.ResolutionType = ModResolutionTypes.ResolutionType.PROJECT_IMPORTS_EXTERNAL_TYPE
							Return
						Case "UINT32", "UINTEGER"
							leadingTerm.Definition = ExternalType.InstanceFor(GetType(UInteger))
							leadingTerm.ResolutionType = ModResolutionTypes.ResolutionType.PROJECT_IMPORTS_EXTERNAL_TYPE
							Return
						Case "UINT64", "ULONG"
							leadingTerm.Definition = ExternalType.InstanceFor(GetType(ULong))
							leadingTerm.ResolutionType = ModResolutionTypes.ResolutionType.PROJECT_IMPORTS_EXTERNAL_TYPE
							Return
						Case "INT64", "LONG"
							leadingTerm.Definition = ExternalType.InstanceFor(GetType(Long))
							leadingTerm.ResolutionType = ModResolutionTypes.ResolutionType.PROJECT_IMPORTS_EXTERNAL_TYPE
							Return
						Case "BYTE"
							leadingTerm.Definition = ExternalType.InstanceFor(GetType(Byte))
							leadingTerm.ResolutionType = ModResolutionTypes.ResolutionType.PROJECT_IMPORTS_EXTERNAL_TYPE
							Return
						Case "INT32", "INTEGER"
							leadingTerm.Definition = ExternalType.InstanceFor(GetType(Integer))
							leadingTerm.ResolutionType = ModResolutionTypes.ResolutionType.PROJECT_IMPORTS_EXTERNAL_TYPE
							Return
						' Now is first looked up in enclosing scopes, so a local or member named
						' Now wins; otherwise it becomes DateTime with its text replaced by
						' "DateTime.Now".
						Case "NOW", "DATETIME.NOW"
							If ResolveFirstTermContainingLines(leadingTerm) Then Return
							leadingTerm.Definition = ExternalType.InstanceFor(GetType(DateTime))
							leadingTerm.Term = "DateTime.Now"
							Return
					End Select

				End If

				' General chain, earliest first: LINQ range variables (VS2008+), names in
				' enclosing lines and classes, For Each and For variables, modules and classes of
				' enclosing namespaces, the root namespace, project identifiers under the root
				' namespace, referenced assemblies with the generic suffix, imported namespaces,
				' import aliases, and qualification with each import.
				If Not ModMain.CurrentProject Is Nothing AndAlso ModMain.CurrentProject.IsVS2008OrGreater AndAlso ResolveFirstTermToLinqRangeVariables(leadingTerm) Then Return

				If ResolveFirstTermContainingLines(leadingTerm) Then Return
				If ResolveFirstTermTheForEachVariable(leadingTerm) Then Return
				If ResolveFirstTermTheForVariable(leadingTerm) Then Return
				If ResolveFirstTermContainingNamespaces(leadingTerm) Then Return
				If Me.ResolveFirstTermToProjectRootNamespace Then Return
				If Not Me.Project Is Nothing AndAlso Me.Project.Identifiers(leadingTerm, Me.Project.RootNamespace) Then Return

				Dim genericsSuffix As String = ""
				' A type name token passes its GenericIdentifier, so generic types are looked up
				' in references under their arity form.
				If IsTypeNameToken() Then genericsSuffix = CType(Me, TypeNameToken).GenericIdentifier
				If Not Me.Project Is Nothing AndAlso Me.Project.References(leadingTerm, genericsSuffix) Then Return
				If Me.ResolveFirstTermImportedNamespaces(leadingTerm) Then Return
				If Not Me.File Is Nothing AndAlso Me.File.ImportDefinitions.ResolveAlias(leadingTerm) Then Return
				If tryQualifyingWithImports AndAlso Me.ResolveFirstTermQualifyWithImports(leadingTerm) Then Return
				If splitTerm Like "*EVENTHANDLER" AndAlso Not endingEventHandlerRemovedAlready Then
					splitTerm = Left(splitTerm, splitTerm.Length - "EventHandler".Length)
					endingEventHandlerRemovedAlready = True
				Else
					Exit Do
				End If
			Loop
			' Brute force runs only on the outer call, not when ResolveTermFromDefinition
			' re-resolves with isRecursive True, and not for the For Each loop variable under
			' Option Infer.
			If Not isRecursive AndAlso Me.CanBruteForceResolution AndAlso ResolveTermBruteForce(leadingTerm) Then
				Return
			End If
			' A bare VB that nothing else claimed becomes the Microsoft.VisualBasic namespace,
			' with its text rewritten to match.
			If splitTerm = "VB" Then
				leadingTerm.ResolutionType = ModResolutionTypes.ResolutionType.EXTERNAL_ASSEMBLY_NAMESPACE
				leadingTerm.IsNamespace = True
				leadingTerm.Term = "Microsoft.VisualBasic"
				Return
			End If
		Catch ex As Exception
			ModMain.HandleException(Me.Project, ex)
		End Try
	End Sub

	''' <summary>
	''' Types the control variable of For Each x In items from the collection's item type when x has
	''' no declaration of its own on the line; a declared control variable returns False here.
	''' </summary>
	Private Function ResolveFirstTermTheForEachVariable(term As Term) As Boolean
		Dim line As LogicalLine = Me.LogicalLine
		If Not line Is Nothing AndAlso line.IsForEachLine Then
			Dim forEach As ForEachLine = CType(line, ForEachLine)
			If Not forEach.LoopControlVariable Is Nothing AndAlso Object.ReferenceEquals(forEach.LoopControlVariable, Me) Then
				If Not forEach.LoopControlVariableDef Is Nothing Then
					Return False
				End If
				If Not forEach.Collection Is Nothing Then
					Dim collectionItemType As IIdentifierDefinition = forEach.Collection.CollectionItemType
					If Not collectionItemType Is Nothing Then
						term.Definition = collectionItemType
						term.ResolutionType = ModResolutionTypes.ResolutionType.FOREACH_COLLECTION_ITEM_TYPE
						Return True
					End If
				End If
			End If
		End If
		Return False
	End Function

	''' <summary>
	''' Types an undeclared For loop variable from the implied type of the loop, as in For i = 1 To
	''' 10 with no As; only a single-term control variable that is this very term's token qualifies.
	''' </summary>
	Private Function ResolveFirstTermTheForVariable(term As Term) As Boolean
		Dim line As LogicalLine = Me.LogicalLine
		If Not line Is Nothing AndAlso line.IsForLine Then
			Dim forStatement As ForLine = CType(line, ForLine)
			If Not forStatement.LoopControlVariableDef Is Nothing Then
				Return False
			End If
			If Object.ReferenceEquals(forStatement.LoopControlVariable, term.Token) AndAlso term.Token.Terms.ContentsCount = 1 Then
				Dim impliedType As IIdentifierDefinition = forStatement.ImpliedTypeOfForVariable
				If Not impliedType Is Nothing Then
					term.Definition = impliedType
					term.ResolutionType = ModResolutionTypes.ResolutionType.FOR_VARIABLE_IMPLIED_TYPE
					Return True
				End If
			End If
		End If
		Return False
	End Function


	''' <summary>
	''' Allows brute-force resolution except for the control variable of a For Each line in a
	''' project with Option Infer, whose type comes from the loop. A missing project or line, and
	''' exceptions, all allow it.
	''' </summary>
	Private Function CanBruteForceResolution() As Boolean
		Try
			If Project Is Nothing Then
				Return True
			End If
			If Me.LogicalLine Is Nothing Then
				Return True
			End If
			If Project.OptionInfer AndAlso Me.LogicalLine.IsForEachLine Then
				Dim f As ForEachLine = CType(Me.LogicalLine, ForEachLine)
				If f Is Nothing Then
					Return True
				End If
				Dim loopVariable As IdentifierReferenceToken = f.LoopControlVariable
				If loopVariable Is Nothing Then
					Return True
				End If
				If Object.ReferenceEquals(loopVariable, Me) Then
					Return False
				End If
			End If
			Return True
		Catch ex As Exception
			ModMain.HandleException(ex)
			Return True
		End Try
	End Function

	''' <summary>
	''' Each LINQ query expression enclosing the token is asked in turn, and the first that resolves
	''' the term wins.
	''' </summary>
	Private Function ResolveFirstTermToLinqRangeVariables(term As Term) As Boolean
		Try
			For Each query As LinqQueryExpression In term.Token.ContainingLinqQueryExpressions
				If query.ResolveTerm(term) Then
					Return True
				End If
			Next
			Return False
		Catch ex As Exception
			ModMain.HandleException(ex)
			Return False
		End Try
	End Function

	Private Sub ResolveFirstTermMy(term As Term)
		If Not term Is Nothing Then
			term.IsNamespace = True
			term.ResolutionType = ModResolutionTypes.ResolutionType.MY_NAMESPACE
		End If
	End Sub

	''' <summary>
	''' Retries an unqualified name as import &amp; "." &amp; name, calling ResolveIdentifier(False)
	''' so this method is not entered again. An import remembered in TermImport is tried first, then
	''' every other import of the file in order. On success the import is remembered and, when it
	''' lies under the root namespace, the root is cut from Value; on failure the file is recorded
	''' in TermImportRejects and Value and Terms are restored.
	''' </summary>
	Private Function ResolveFirstTermQualifyWithImports(term As Term) As Boolean
		Try
			If Me.File Is Nothing Then
				Return False
			End If
			Dim previousTermRejected As Boolean = False
			If TermImportRejects.Contains(Me.Value.ToUpper) _
				AndAlso CStr(TermImportRejects.Item(Me.Value.ToUpper)) = Me.File.FileName Then

				previousTermRejected = True
			End If
			If previousTermRejected Then
				Return False
			End If
			Dim v As String = Me.Value
			Dim originalTc As TermCollection = Me.Terms
			Dim previousTermImport As String = ""
			Dim canonicalTermImportFound As Boolean = False
			If TermImport.Contains(v.ToUpper) Then
				previousTermImport = CStr(TermImport.Item(v.ToUpper))
				If Me.File.AllImportDefinitions.Contains(previousTermImport) Then
					Me.Value = previousTermImport & "." & v
					Me.ResolveIdentifier(False)
					If Not Me.Definition Is Nothing Then
						canonicalTermImportFound = True

						' With root namespace "MyApp" and import "MyApp.Data", Mid starts at 5 + 2
						' = 7, so Value becomes "Data.Foo". The definition is saved before Value
						' is reassigned and set back afterwards.
						If Me.Project.RootNamespace <> "" AndAlso previousTermImport Like Me.Project.RootNamespace & ".*" Then

							Dim importedDef As IIdentifierDefinition = Me.Definition
							Me.Value = Mid(previousTermImport, Me.Project.RootNamespace.Length + 2) & "." & v
							Me.Definition = importedDef
						End If
					End If
				End If
			End If
			If canonicalTermImportFound Then
				Return True
			End If
			For Each s As String In Me.File.AllImportDefinitions
				' The remembered import was already tried above and is skipped.
				If s = previousTermImport Then Continue For

				Me.Value = s & "." & v
				ResolveIdentifier(False)
				If Not Me.Definition Is Nothing Then
					If Not TermImport.Contains(v.ToUpper) Then
						' Only the first successful import for a name is stored; a later success
						' with another import leaves TermImport unchanged.
						TermImport.Add(v.ToUpper, s)
					End If
					If Me.Project.RootNamespace <> "" AndAlso s Like Me.Project.RootNamespace & ".*" Then
						Dim importedDef As IIdentifierDefinition = Me.Definition
						Me.Value = Mid(s, Me.Project.RootNamespace.Length + 2) & "." & v
						Me.Definition = importedDef
					End If
					Return True
				End If
			Next
			If TermImportRejects.Contains(v.ToUpper) Then
				TermImportRejects.Item(v.ToUpper) = Me.File.FileName
			Else
				TermImportRejects.Add(v.ToUpper, Me.File.FileName)
			End If
			Me.Value = v
			Me.Terms = originalTc
			Return False
		Catch ex As Exception
			ModMain.HandleException(ex)
			Return False
		End Try
	End Function

	''' <summary>
	''' Looks for a referenced namespace made of an import plus this term: with Imports System and
	''' term "IO", the key "SYSTEM.IO" is checked in the references' namespace list, the stored
	''' spelling is put in front of the terms through AddPreceedingNamespace, and the identifier is
	''' added to the namespace cache. Tokens right after "GetType(" are excluded.
	''' </summary>
	Private Function ResolveFirstTermImportedNamespaces(term As Term) As Boolean
		Try
			If Me.File Is Nothing Then
				Return False
			End If
			If Not Me.PrevSecondLogicalToken Is Nothing AndAlso Me.PrevSecondLogicalToken.IsGetTypeToken Then
				Return False
			End If
			Dim identifier As String = term.TermUpper
			Dim aic As AssemblyReferenceCollection = Me.Project.References
			For Each importStatement As String In Me.File.AllImportDefinitions
				identifier = importStatement & "." & term.Term
				Dim key As String = identifier.ToUpper
				If aic.Namespaces.Contains(key) Then
					Dim namespaceString As String = aic.Namespaces(key).ToString
					' From VS2010, the VB6 compatibility namespace is extended with ".Support" for
					' the members listed in IsVB6SupportMember, and AddPreceedingNamespace leaves
					' that Support term unresolved.
					If Not ModMain.CurrentProject Is Nothing _
						AndAlso ModMain.CurrentProject.IsVS2010OrGreater AndAlso namespaceString = "Microsoft.VisualBasic.Compatibility.VB6" _
						AndAlso Me.IsVB6SupportMember(Me.LastTerm().Term) Then

						namespaceString &= ".Support"
					End If
					Me.AddPreceedingNamespace(namespaceString)
					term.ResolutionType = ModResolutionTypes.ResolutionType.EXTERNAL_ASSEMBLY_NAMESPACE
					term.IsNamespace = True
					ModNamespaceCache.AddToNamespaceCache(identifier)
					Return True
				End If
			Next
			Return False
		Catch ex As Exception
			ModMain.HandleException(ex)
			Return False
		End Try
	End Function

	''' <summary>
	''' Matching is case-sensitive against exact member names; the caller passes the last term's
	''' text.
	''' </summary>
	Private Function IsVB6SupportMember(ByVal term As String) As Boolean
		Select Case term
			Case "TwipsToPixelsX", "TwipsToPixelsY", "PixelsToTwipsX", "PixelsToTwipsY", "TwipsPerPixelX", "TwipsPerPixelY", "Format"
				Return True
		End Select
		Return False
	End Function

	''' <summary>
	''' Modules in the enclosing namespaces are searched before their classes, and a module member
	''' match is marked MODULE_IDENTIFIER. A class match is accepted only when the term can take
	''' that definition, and the term's spelling may then be corrected to the class name's.
	''' </summary>
	Private Function ResolveFirstTermContainingNamespaces(term As Term) As Boolean
		Try
			Dim line As LogicalLine = Me.LogicalLine
			If line Is Nothing Then
				Return False
			End If
			Dim ns As NamespaceLineCollection
			For Each ns In line.ContainingNamespaces
				If Not IsNothing(ns) Then
					For Each m As ModuleLine In ns.Modules.Contents
						If m.ResolveTerm(term) Then
							term.ResolutionType = ModResolutionTypes.ResolutionType.MODULE_IDENTIFIER
							Return True
						End If
					Next
				End If
			Next
			For Each ns In line.ContainingNamespaces
				If Not IsNothing(ns) Then
					If ns.Classes(term.TermUpper) Then
						Dim nameToken As AggregateNameToken = CType(ns.Classes.Item(term.TermUpper), ClassLine).Name
						If term.CanAssignDefinition(nameToken) Then
							term.Definition = nameToken
							term.ResolutionType = ModResolutionTypes.ResolutionType.CONTAINING_NAMESPACE_CLASS
							If ModMain.ShouldCorrectSpelling(nameToken.Value, term.TermUpper) Then
								term.Term = nameToken.Value
							End If
							Return True
						End If
					End If
				End If
			Next
			Return False
		Catch ex As Exception
			ModMain.HandleException(ex)
			Return False
		End Try
	End Function

	''' <summary>
	''' Resolves against enclosing lines and then against every class line in the file. isTypeName
	''' also counts the last token of a conversion such as CType(x, Foo), so With variables and
	''' superclass members are not considered for type names. Each candidate offers, in order, its
	''' With variable, its declared identifiers, its For loop variable and its own name.
	''' </summary>
	Private Function ResolveFirstTermContainingLines(term As Term) As Boolean
		Dim isTypeName As Boolean = Me.IsTypeNameToken
		If Me.NextLogicalToken IsNot Nothing AndAlso Me.NextLogicalToken.IsRightParenToken Then
			Dim lp As LeftParenToken = CType(Me.NextLogicalToken, RightParenToken).MatchingLeftParenToken
			If lp IsNot Nothing AndAlso lp.PrevLogicalToken IsNot Nothing AndAlso lp.PrevLogicalToken.IsTypeConversionToken Then
				isTypeName = True
			End If
		End If
		Dim upperTerm As String = term.TermUpper
		Try
			If Me.LogicalLine() Is Nothing Then
				Return False
			End If
			Dim logicalLines As New ArrayList
			For Each containingLine As LogicalLine In Me.LogicalLine.ContainingLines()
				logicalLines.Add(containingLine)
			Next
			' The file's class lines are appended after the enclosing lines, skipping ones already
			' listed, so enclosing scopes are searched first.
			For Each lineInFile As LogicalLine In Me.File.LogicalLines.Contents
				If lineInFile.IsClassLine AndAlso Not logicalLines.Contains(lineInFile) Then
					logicalLines.Add(lineInFile)
				End If
			Next
			For Each candidate As LogicalLine In logicalLines
				If candidate.IsWithLine AndAlso Not isTypeName Then
					Dim withStatement As WithLine = CType(candidate, WithLine)
					If withStatement.WithVariableName.ToUpper = term.TermUpper AndAlso Not withStatement.Expression Is Nothing Then
						Dim withDef As IIdentifierDefinition = withStatement.Expression.VariableDefinition.Name
						If term.CanAssignDefinition(withDef) Then
							term.ResolutionType = ModResolutionTypes.ResolutionType.WITH_VARIABLE
							term.Definition = withDef
							Return True
						End If
					End If
				End If
				If CType(candidate, AggregateLogicalLine).Identifiers.ResolveTerm(term) Then
					term.ResolutionType = ModResolutionTypes.ResolutionType.CONTAINING_IDENTIFIER
					Return True
				End If
				' A declared loop variable gives its declared type and sets DontRename; an
				' undeclared one in a VS2008+ file with Option Infer gives the loop variable token
				' itself.
				If candidate.IsForLineAbstract Then
					Dim forStatement As ForLineAbstract = CType(candidate, ForLineAbstract)
					If (Not forStatement.LoopControlVariableDef Is Nothing) AndAlso (Not forStatement.LoopControlVariableDef.Name Is Nothing) AndAlso CType(forStatement.LoopControlVariableDef.Name, IdentifierToken).Value.ToUpper = upperTerm Then
						term.DontRename = True
						term.Definition = forStatement.LoopControlVariableDef.Type
						term.ResolutionType = ModResolutionTypes.ResolutionType.FOREACH_VARIABLE
						Return True
					End If
					If Not ModMain.CurrentProject Is Nothing AndAlso ModMain.CurrentProject.IsVS2008OrGreater AndAlso Not forStatement.LoopControlVariable Is Nothing AndAlso Not forStatement.LoopControlVariable.Value Is Nothing AndAlso CType(forStatement.LoopControlVariable, IdentifierToken).Value.ToUpper = upperTerm AndAlso forStatement.LoopControlVariableDef Is Nothing AndAlso Not forStatement.File Is Nothing AndAlso forStatement.File.OptionInfer Then
						term.Definition = forStatement.LoopControlVariable
						term.ResolutionType = ModResolutionTypes.ResolutionType.FOREACH_VARIABLE
						Return True
					End If
				End If
				If candidate.IsNamedAggregateLogicalLine Then
					Dim namedLine As NamedAggregrateLogicalLine = CType(candidate, NamedAggregrateLogicalLine)
					If Not namedLine.Name Is Nothing AndAlso CType(namedLine.Name, IdentifierToken).Value.ToUpper = term.TermUpper Then
						' A line's own name matches when both are type names, when this token is
						' the whole left side of an assignment to a function or property name
						' (VB's return-value assignment), or when the term reads "returnValue"
						' inside a property or function.
						If ((Me.IsTypeNameToken AndAlso CType(namedLine.Name, IdentifierToken).IsTypeNameToken) OrElse (Me.LogicalLine.IsAssignmentLine AndAlso (namedLine.Name.IsFunctionNameToken OrElse CType(namedLine.Name, IdentifierToken).IsPropertyNameToken) AndAlso CType(Me.LogicalLine, AssignmentLine).LeftSideTokens.ContentsCount = 1 AndAlso CType(Me.LogicalLine, AssignmentLine).LeftSideTokens(0) Is Me)) OrElse ((term(True) = "returnValue") AndAlso (candidate.IsPropertyLine OrElse candidate.IsFunctionLine)) Then
							term.Definition = namedLine.Name
							term.ResolutionType = ModResolutionTypes.ResolutionType.CONTAINING_NAME
							Return True
						End If
					End If
				End If
			Next
			' Second pass over the same list: each class line's superclass chain is searched for a
			' member of this name, then, from VS2005, the other class lines that
			' AllMatchingClassLines pairs with it.
			For Each candidate As LogicalLine In logicalLines
				If candidate.IsClassLine AndAlso Not isTypeName Then
					Dim c As IClassDefinition = CType(candidate, ClassLine).Superclass
					Dim i As Integer = 0
					Do Until c Is Nothing
						If (Not c.MemberNames Is Nothing) AndAlso c.MemberNames.Contains(term.TermUpper) AndAlso CType(c, IIdentifierDefinition).ResolveTerm(term, "", True) Then
							Return True
						End If
						' The chain walk stops on a class that is its own superclass and after 100
						' steps, so a cycle through several classes cannot loop forever.
						If c Is c.Superclass Then Exit Do
						i += 1
						If i > 100 Then
							Exit Do
						End If
						c = c.Superclass
					Loop
					If Not ModMain.CurrentProject Is Nothing AndAlso ModMain.CurrentProject.IsVS2005OrGreater Then
						For Each matchingClass As ClassLine In CType(candidate, ClassLine).AllMatchingClassLines.Contents
							If (Not matchingClass Is candidate) AndAlso matchingClass.ResolveTerm(term) Then
								term.ResolutionType = ModResolutionTypes.ResolutionType.CONTAINING_IDENTIFIER
								Return True
							End If
						Next
					End If
				End If
			Next

			Return False

		Catch ex As Exception
			ModMain.HandleException(ex)
			Return False
		End Try
	End Function

	''' <summary>
	''' Resolves to the declared control variable of a For Each line when the names match; True is
	''' returned on a name match even when the definition could not be assigned.
	''' </summary>
	Private Function ResolveFirstTermForEachVariable(term As Term) As Boolean
		Dim line As LogicalLine = Me.LogicalLine
		If Not IsNothing(line) AndAlso line.IsForEachLine Then
			Dim forEach As ForEachLine = CType(line, ForEachLine)
			If Not IsNothing(forEach.LoopControlVariableDef) AndAlso forEach.LoopControlVariableDef.Name.Value.ToUpper = term.TermUpper Then
				If term.CanAssignDefinition(forEach.LoopControlVariableDef.Name) Then
					term.Definition = forEach.LoopControlVariableDef.Name
					term.ResolutionType = ModResolutionTypes.ResolutionType.FOREACH_VARIABLE
				End If
				Return True
			End If
		End If
		Return False
	End Function

	''' <summary>
	''' Walks the enclosing lines and uses the first class line that has a superclass: a project
	''' superclass gives its name token, an external one is used as it is. A class without a
	''' superclass is passed over, so an outer class's superclass may be used.
	''' </summary>
	Private Function ResolveFirstTermMyBase(term As Term) As Boolean
		Try
			If Me.LogicalLine Is Nothing Then
				Return False
			End If
			For Each l As LogicalLine In Me.LogicalLine.ContainingLines
				If l.IsClassLine Then
					Dim superClass As IIdentifierDefinition = CType(l, ClassLine).Superclass
					If Not IsNothing(superClass) Then
						If superClass.IsClassLine Then
							Dim superClassLine As ClassLine = CType(superClass, ClassLine)
							term.Definition = superClassLine.Name
						Else
							term.Definition = superClass
						End If
						term.ResolutionType = ModResolutionTypes.ResolutionType.MYBASE
						Return True
					End If
				End If
			Next
			Return False
		Catch ex As Exception
			ModMain.HandleException(ex)
			Return False
		End Try
	End Function

	''' <summary>
	''' The term resolves to the setter's parameter only when it is named Value in any case and the
	''' term can take that definition; the empty Then branch stands for failure.
	''' </summary>
	Private Function ResolveFirstTermValue(term As Term) As Boolean
		Dim pl As PropertySetLine = Me.LogicalLine().ContainingPropertySetLine
		If Not IsNothing(pl) Then
			Dim variableName As VariableNameToken = pl.VariableName
			If IsNothing(variableName) OrElse variableName.Value.ToUpper <> "VALUE" OrElse Not term.CanAssignDefinition(pl.VariableName) Then
			Else
				term.Definition = pl.VariableName
				term.ResolutionType = ModResolutionTypes.ResolutionType.PROPERTY_SET_VALUE
				Return True
			End If
		End If
		Return False
	End Function

	''' <summary>
	''' Me and MyClass resolve to the name of the first type line among the enclosing lines.
	''' </summary>
	Private Function ResolveFirstTermMeMyClass(term As Term) As Boolean
		Try
			If Me.LogicalLine Is Nothing Then
				Return False
			End If
			For Each l As LogicalLine In Me.LogicalLine.ContainingLines
				If l.IsTypeLine Then
					term.Definition = CType(l, TypeLine).Name
					term.ResolutionType = ModResolutionTypes.ResolutionType.ME_OR_MYCLASS
					Return True
				End If
			Next
			Return False
		Catch ex As Exception
			ModMain.HandleException(ex)
			Return False
		End Try
	End Function

	Private Sub ResolveFirstTermBoolean(term As Term)
		term.Definition = ExternalType.InstanceFor(GetType(Boolean))
		term.ResolutionType = ModResolutionTypes.ResolutionType.BOOLEAN
	End Sub

	''' <summary>
	''' The root namespace matches either as the whole first term or as the start of Value followed
	''' by a dot: with root "MyApp", both "MyApp" and "myapp.Forms.Main" qualify. An empty or
	''' missing root namespace never matches.
	''' </summary>
	Private Function ResolveFirstTermToProjectRootNamespace() As Boolean
		If IsNothing(Project) OrElse IsNothing(Project.RootNamespace) OrElse Project.RootNamespace = "" Then Return False

		If FirstTerm.TermUpper = Project.RootNamespace.ToUpper OrElse Value.ToUpper Like Project.RootNamespace.ToUpper() & ".*" Then
			FirstTerm.IsNamespace = True
			FirstTerm.ResolutionType = ModResolutionTypes.ResolutionType.ROOT_NAMESPACE
			Return True
		End If
		Return False
	End Function

	''' <summary>
	''' Types the blank first term of a member access written after an expression, as in ").Name" or
	''' "x".Length with a string literal. After a literal the literal's definition is used; after
	''' ")" the parenthesised expression's definition or its default property's type is used; from
	''' VS2008, a member inside an object initializer takes the initialised class.
	''' </summary>
	Private Function ResolveBlankFirstTerm(term As Term) As Boolean
		Dim previousToken As Token = PrevLogicalToken()
		If IsNothing(previousToken) Then
			Return False
		End If
		If previousToken.IsLiteralToken Then
			Dim def As IIdentifierDefinition = CType(previousToken, LiteralToken).Definition
			If Not IsNothing(def) Then
				term.Definition = def
				term.ResolutionType = ModResolutionTypes.ResolutionType.PRECEEDING_EXPRESSION
				Return True
			End If
		End If
		' When ")" has no definition but its group starts with a call such as (foo(1)).Bar, foo is
		' resolved if needed and its definition's type types the blank term.
		If previousToken.IsRightParenToken Then
			Dim d As IIdentifierDefinition = CType(previousToken, RightParenToken).Definition
			If d Is Nothing Then
				Dim lp As LeftParenToken = CType(previousToken, RightParenToken).MatchingLeftParenToken
				If lp IsNot Nothing Then
					Dim pt As Token = lp.NextLogicalToken
					If pt IsNot Nothing AndAlso pt.NextLogicalToken IsNot Nothing AndAlso pt.NextLogicalToken.IsLeftParenToken AndAlso pt.IsIdentifierReferenceToken Then
						Dim idt As IdentifierReferenceToken = pt.AsIdentifierReferenceToken
						If idt.Definition Is Nothing Then
							idt.ResolveIdentifier()
						End If
						If idt.Definition IsNot Nothing Then
							term.Definition = idt.Definition.Type
							term.ResolutionType = ModResolutionTypes.ResolutionType.PRECEEDING_EXPRESSION
							Return True
						End If
					End If
				End If
			End If
			If Not IsNothing(d) Then
				' An indexed default property gives the element type: a DataView item, a variable
				' declared As New DataView, a type name's default property type, d's own
				' DefaultPropertyType, or (VS2005+) a generic type argument from a one-variable
				' declaration. A definition without a default property, or an external member that
				' is not a property, is used directly.
				If d.IsTypeWithDefaultProperty AndAlso (Not d.IsExternalObject OrElse d.IsProperty) Then
					Dim itemGetter As Boolean = False
					Dim returnType As IIdentifierDefinition = Nothing
					If d.FullName = "System.Data.DataView.Item" Then
						itemGetter = True
						' The DataView item type is read through reflection from the PropertyInfo
						' of the external member.
						returnType = New ExternalType(CType(CType(d, ExternalMemberInfo).MemberInfo, Reflection.PropertyInfo).PropertyType)
					ElseIf d.IsVariableNameToken OrElse d.IsArgumentNameToken Then
						If Not CType(d, VariableConstantNameToken).Type Is Nothing AndAlso CType(d, VariableConstantNameToken).Type.IsTypeNameToken Then
							Dim typeName As TypeNameToken = CType(CType(d, VariableConstantNameToken).Type, TypeNameToken)
							If Not typeName.Definition Is Nothing AndAlso typeName.Definition.FullName = "System.Data.DataView..ctor" Then
								returnType = New ExternalType(CType(typeName.Definition, ExternalMemberInfo).MemberInfo.DeclaringType)
								itemGetter = True
							ElseIf Not typeName.Definition Is Nothing AndAlso Not typeName.Definition.Type Is Nothing AndAlso Not typeName.Definition.Type.DefaultPropertyType Is Nothing Then
								term.Definition = typeName.Definition.Type.DefaultPropertyType
								term.ResolutionType = ModResolutionTypes.ResolutionType.PRECEEDING_EXPRESSION
								Return True
							End If
						End If
					End If
					If itemGetter Then
						term.Definition = returnType
						term.ResolutionType = ModResolutionTypes.ResolutionType.PRECEEDING_EXPRESSION
						Return True
					End If
					Dim def As IIdentifierDefinition = d.DefaultPropertyType
					If Not def Is Nothing Then
						term.Definition = def
						term.ResolutionType = ModResolutionTypes.ResolutionType.PRECEEDING_EXPRESSION
						Return True
					End If
					If Not ModMain.CurrentProject Is Nothing AndAlso ModMain.CurrentProject.IsVS2005OrGreater Then
						Try
							If d.IsVariableNameToken Then
								Dim vnt As VariableNameToken = CType(d, VariableNameToken)
								If Not vnt.Type Is Nothing AndAlso vnt.Type.IsTypeNameToken Then
									Dim tnt As TypeNameToken = CType(vnt.Type, TypeNameToken)
									If Not tnt.LogicalLine Is Nothing AndAlso tnt.LogicalLine.IsVariableDeclarationLine Then
										Dim vdl As VariableDeclarationLine = CType(tnt.LogicalLine, VariableDeclarationLine)
										If vdl.Definitions.ContentsCount = 1 Then
											Dim gtc As GenericTypeTokenCollection = CType(vdl.Definitions(0), VariableDefinition).GenericTypeValues
											If Not gtc Is Nothing Then
												' The type argument numbered NbrArguments is taken,
												' and used only when it is a single token.
												Dim typeArg As TokenCollection = gtc.Type(gtc.NbrArguments)
												If Not typeArg Is Nothing AndAlso typeArg.ContentsCount = 1 Then
													term.Definition = CType(typeArg(0), IIdentifierDefinition)
													term.ResolutionType = ModResolutionTypes.ResolutionType.PRECEEDING_EXPRESSION
													Return True
												End If
											End If
										End If
									End If
								End If
							End If
						Catch ex As Exception
							ModMain.HandleException(ex)
						End Try
					End If
				Else
					term.Definition = d
					term.ResolutionType = ModResolutionTypes.ResolutionType.PRECEEDING_EXPRESSION
					Return True
				End If
			End If
		End If
		If ModMain.CurrentProject IsNot Nothing AndAlso ModMain.CurrentProject.IsVS2008OrGreater Then
			' From VS2008, a blank term inside an object initializer takes the definition of the
			' class being initialised, resolving that class token first when needed.
			Dim collectionInitializerIdentifier As IdentifierReferenceToken = Me.FindCollectionInitializerClass
			If collectionInitializerIdentifier IsNot Nothing Then
				Dim initializerDefinition As IIdentifierDefinition = collectionInitializerIdentifier.Definition
				If initializerDefinition Is Nothing Then
					collectionInitializerIdentifier.ResolveIdentifier()
					initializerDefinition = collectionInitializerIdentifier.Definition
				End If
				If initializerDefinition IsNot Nothing Then
					term.Definition = initializerDefinition
					term.ResolutionType = ModResolutionTypes.ResolutionType.PRECEEDING_EXPRESSION
					Return True
				End If
			End If
		End If
		' Reaching here means none of the cases applied; ModMain.ShouldntGetHere is called before
		' returning False.
		ModMain.ShouldntGetHere()
		Return False
	End Function

	''' <summary>
	''' A term whose accumulated identifier equals the root namespace becomes a namespace; other
	''' terms are looked up among project identifiers qualified by the root namespace. Terms already
	''' resolved are left untouched.
	''' </summary>
	Private Sub ResolveTermFromRootNamespace(term As Term, identifier As String, Optional tryQualifyingWithImports As Boolean = True)
		Try
			If term.IsResolved Then Return

			Dim upperTerm As String = term.TermUpper
			If Not Me.Project Is Nothing AndAlso Me.Project.RootNamespace.ToUpper = identifier.ToUpper Then
				term.ResolutionType = ModResolutionTypes.ResolutionType.ROOT_NAMESPACE
				term.IsNamespace = True
				Return
			End If
			If Me.Project.Identifiers(term, Me.Project.RootNamespace) Then
				Return
			End If

		Catch ex As Exception
			ModMain.HandleException(Me.Project, ex)
		End Try
	End Sub

	''' <summary>
	''' Replaces the first term with the parts of namespaceString and keeps the rest. For
	''' "System.IO" and terms IO.File the result is System, IO, File: System is flagged as manually
	''' added, the new IO takes the old first term's place, and the terms are renumbered. From
	''' VS2010 a "Support" part right after "VB6" is left unresolved and not a namespace.
	''' </summary>
	Public Sub AddPreceedingNamespace(namespaceString As String)
		Try
			Dim namespaceParts() As String = Split(namespaceString, ".")
			Dim preceedingTerms As New TermCollection
			For i As Integer = 0 To UBound(namespaceParts)
				Dim thisTerm As New Term(namespaceParts(i), Me, i)
				thisTerm.IsNamespace = True
				If i < UBound(namespaceParts) Then
					thisTerm.IsManuallyAddedNamespace = True
				End If
				thisTerm.ResolutionType = ModResolutionTypes.ResolutionType.EXTERNAL_ASSEMBLY_NAMESPACE
				If Not ModMain.CurrentProject Is Nothing AndAlso ModMain.CurrentProject.IsVS2010OrGreater _
					AndAlso namespaceParts(i) = "Support" AndAlso i > 0 _
					AndAlso namespaceParts(i - 1) = "VB6" Then
					thisTerm.ResolutionType = ModResolutionTypes.ResolutionType.UNRESOLVED
					thisTerm.IsNamespace = False
				End If
				preceedingTerms.Add(thisTerm)
			Next
			For i As Integer = 1 To Me.Terms.ContentsCount - 1
				preceedingTerms.Add(Me.Terms(i))
			Next
			preceedingTerms.RenumberTerms()
			Me.Terms = preceedingTerms
		Catch ex As Exception
			ModMain.HandleException(Me.Project, ex)
		End Try
	End Sub

	''' <summary>
	''' Gives a With member its With expression: a Value starting with "." (or empty) receives the
	''' Prefix of the first With line among the enclosing lines. It is left alone after a token
	''' ending in ")" or a literal, where the dot belongs to that expression, and inside an object
	''' initializer. Without an enclosing With the prefix is empty and Value is unchanged.
	''' </summary>
	Public Sub AppendWithPrefix()
		Try
			If Me.Value.Length > 0 AndAlso Microsoft.VisualBasic.Left(Me.Value, 1) <> "." Then Return
			Dim t As Token = Me.PrevLogicalToken
			If t IsNot Nothing Then
				If t.Value.Length > 0 AndAlso Right(t.Value, 1) = ")" Then Return
				If t.IsLiteralToken Then Return
			End If
			If Not ModMain.CurrentProject Is Nothing AndAlso ModMain.CurrentProject.IsVS2008OrGreater Then
				If Me.FindCollectionInitializerClass IsNot Nothing Then Return
			End If
			Dim prefix As String = ""
			For Each l As LogicalLine In Me.LogicalLine.ContainingLines
				If l.IsWithLine Then
					prefix = CType(l, WithLine).Prefix()
					Exit For
				End If
			Next
			Me.Value = prefix & Me.Value
		Catch ex As Exception
			ModMain.HandleException(Me.Project, ex)
		End Try

	End Sub

	''' <summary>
	''' Finds the class whose object initializer contains this blank-qualified member. From a
	''' preceding comma or "{", it walks back to "{", requires With before it and takes the
	''' identifier before that With, skipping a constructor argument list. In New Person("a") With
	''' {.Name = "b"} the walk from ".Name" goes "{", With, ")" to the matching "(" and returns
	''' Person.
	''' </summary>
	Private Function FindCollectionInitializerClass() As IdentifierReferenceToken
		Dim first As Token
		If Me.FirstTerm.Term <> "" Then
			Return Nothing
		End If
		If PrevLogicalToken IsNot Nothing Then
			first = PrevLogicalToken()
			If first.IsCommaToken OrElse first.IsArrayStartToken Then
				Do While first IsNot Nothing AndAlso Not first.IsArrayStartToken
					first = first.PrevLogicalToken
				Loop
				If first IsNot Nothing AndAlso first.PrevLogicalToken IsNot Nothing AndAlso first.PrevLogicalToken.IsWithToken Then
					first = first.PrevLogicalToken.PrevLogicalToken
					If first IsNot Nothing AndAlso first.IsRightParenToken Then
						first = CType(first, RightParenToken).MatchingLeftParenToken
						If first IsNot Nothing Then
							first = first.PrevLogicalToken
						End If
					End If
					If first IsNot Nothing AndAlso first.IsIdentifierReferenceToken Then
						Return CType(first, IdentifierReferenceToken)
					End If
					Return Nothing
				End If
			End If
		End If
		Return Nothing
	End Function

	''' <summary>
	''' Climbs the Parent chain from this token's line to the nearest class line and stops there; it
	''' returns quietly when the chain ends first and changes no state.
	''' </summary>
	Private Sub ResolveMyBaseIdentifier()
		Try
			Dim l As AggregateLogicalLine = Me.LogicalLine.Parent
			Do Until l.IsClassLine
				l = l.Parent
				If IsNothing(l) Then Return
			Loop
		Catch ex As Exception
			ModMain.HandleException(Me.Project, ex)
		End Try
	End Sub

	''' <summary>
	''' Counts the top-level arguments in the parentheses right after the token: nesting depth
	''' starts at 1 inside "(", commas at depth 1 are counted, and the closing ")" adds one more.
	''' f(a, g(b, c), d) has two top-level commas and returns 3; f() and a token without "(" give 0.
	''' </summary>
	Public Function NumberOfArguments() As Integer
		Dim paramCount As Integer = 0
		Try
			Dim nextToken As Token = Me.NextLogicalToken
			If IsNothing(nextToken) Then Return 0
			If Not nextToken.IsLeftParenToken Then Return 0
			Dim t As Token = nextToken.NextLogicalToken
			If IsNothing(t) Then Return 0
			If t.IsRightParenToken Then Return 0
			Dim thisParamCount As Integer = 1
			Do Until IsNothing(t)
				If t.IsLeftParenToken Then
					thisParamCount += 1
				End If
				If t.IsRightParenToken Then
					thisParamCount -= 1
					If thisParamCount = 0 Then
						paramCount += 1
						Return paramCount
					End If
				End If
				If t.IsCommaToken AndAlso thisParamCount = 1 Then
					paramCount += 1
				End If
				t = t.NextLogicalToken
			Loop
			Return paramCount
		Catch ex As Exception
			ModMain.HandleException(Me.Project, ex)
			Return paramCount
		End Try
	End Function

	''' <summary>
	''' Produces target-language text for the reference. A cached text from IrtDict, when that cache
	''' is enabled, is returned as it is; otherwise specific forms are tried in order (settings,
	''' Log, default property, field initializer, named argument) and the general path builds text
	''' from the terms and applies a long series of rewrites. Exceptions return the raw Value.
	''' </summary>
	Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
		Try
			Dim origIdentifier As String = Me.Value
			Dim identif As String = ""
			If ApplicationSettings.UseIrtCache AndAlso ModIdentifierReferenceTokenDict.IrtDict.TryGetValue(origIdentifier, identif) Then
			Else
				Dim ll As LogicalLine = Me.LogicalLine
				Dim def As IIdentifierDefinition = Me.Definition
				Dim nextToken As Token = Me.NextLogicalToken
				If origIdentifier = "My.MySettings" Then
					identif = "My.Settings"
				Else
					Dim initialValue As String = Nothing
					' A Constants.X resolved to an external member under "*.Constants.*" is
					' re-qualified: for a full name "Microsoft.VisualBasic.Constants.vbCrLf",
					' InStr finds ".Constants" at 22, so Value becomes "Microsoft.VisualBasic." &
					' Value and is resolved again; exceptions are ignored.
					If origIdentifier Like "Constants.*" AndAlso Not def Is Nothing AndAlso def.IsExternalObject Then
						Try
							Dim dfd As String = CType(def, ExternalMemberInfo).FullName
							If (dfd Like "*.Constants.*") Then
								Dim d As Integer = InStr(dfd, ".Constants")
								If d > 0 Then
									Me.Value = Left(dfd, d) & Me.Value
									Me.ResolveIdentifier()
								End If
							End If
						Catch ex As Exception
						End Try
					End If
					' Log followed by "(" in a file importing System.Math becomes Math.Log.
					If CaseInsensitiveEquals(origIdentifier, "LOG") _
						AndAlso Not File Is Nothing AndAlso File.AllImportDefinitions.Contains("System.Math") _
						AndAlso Not nextToken Is Nothing AndAlso nextToken.IsLeftParenToken Then

						identif = "Math.Log"

					ElseIf Not def Is Nothing AndAlso def.IsPropertyNameToken AndAlso Terms.ContentsCount = 1 _
						AndAlso Not nextToken Is Nothing AndAlso nextToken.IsLeftParenToken _
						AndAlso Not CType(def.LogicalLine, PropertyLine) Is Nothing _
						AndAlso Not CType(def.LogicalLine, PropertyLine).Modifiers Is Nothing _
						AndAlso CType(def.LogicalLine, PropertyLine).Modifiers.IsDefault Then

						identif = "this"

					ElseIf Me.ClassVariableInitializerToTargetLanguage(initialValue, ll, def, nextToken) Then
						identif = initialValue

					ElseIf Not Me.IsInAttribute AndAlso Not nextToken Is Nothing AndAlso nextToken.IsColonEqualsToken Then
						identif = ""

					Else
						identif = Terms.ToTargetLanguage
						' A chain of more than two terms that all resolve to enums is shortened to
						' its first and last terms.
						If Terms.ContentsCount > 2 AndAlso Not Me.FirstTerm.Definition Is Nothing AndAlso Me.FirstTerm.Definition.IsEnum Then
							Dim termsOK As Boolean = True
							For Each t As Term In Terms.Contents
								If t.Definition Is Nothing Then
									termsOK = False
									Exit For
								End If
								If Not t.Definition.IsEnum Then
									termsOK = False
									Exit For
								End If
							Next
							If termsOK Then
								identif = FirstTerm()(True) & "." & LastTerm()(False)
							End If
						End If
						' Yield becomes "yield return" only where IsYieldKeyword accepts it.
						If CaseInsensitiveEquals(origIdentifier, "yield") AndAlso IsYieldKeyword() Then
							identif = "yield return"
						End If
						' Reserved-word and arrow escaping act on the term text before the
						' value-parameter check and the paren and qualification rewrites that
						' follow.
						ReservedWordToTargetLanguage(identif)
						If Not ModMain.CurrentProject Is Nothing _
							AndAlso ModMain.CurrentProject.IsVS2008OrGreater Then

							ArrowToTargetLanguage(identif)
						End If
						' A Set or custom handler parameter reference ends here as "value";
						' everything else continues with paren handling and rewrites.
						Dim valueIdent As String = Me.ValueIdentifier(identif)
						If valueIdent <> "" Then
							identif = valueIdent
						Else
							' ChangeParensToBrackets marks indexing parentheses before
							' RemoveTrailingParens decides whether a trailing "()" in the text
							' should go.
							Me.ChangeParensToBrackets(def)

							Me.RemoveTrailingParens(identif, nextToken)
							If Me.OutputRightParenAfterToken Then
								identif = identif & ")"
							End If
							If Not ModMain.CurrentProject Is Nothing AndAlso ModMain.CurrentProject.IsVS2008OrGreater Then
								Me.StartsWithPeriodToTargetLanaguage(identif, ll, def, nextToken)
							End If

							Dim previousToken As Token = PrevLogicalToken()
							If Not previousToken Is Nothing AndAlso previousToken.IsAttributeStartToken _
								AndAlso origIdentifier.ToUpper Like "XML.SERIALIZATION.*" Then

								' "Xml.Serialization" is 17 characters long, so Mid from 18 keeps
								' the rest of the name: "Xml.Serialization.XmlElement" becomes
								' "System.Xml.Serialization.XmlElement".
								identif = "System.Xml.Serialization" & Mid(identif, 18)
							End If
							' A Recordset variable with exactly one argument, as rs("Name"), is
							' written as rs.Fields with the parentheses marked as array access.
							If Not def Is Nothing AndAlso Not def.Type Is Nothing _
								AndAlso Not nextToken Is Nothing AndAlso nextToken.IsLeftParenToken _
								AndAlso def.IsVariableNameToken AndAlso Me.RefersToAdodbRecordset(def) _
								AndAlso Me.CallingArgumentsCount = 1 Then

								identif = identif & ".Fields"
								CType(nextToken, LeftParenToken).SetForArrayTrue()
								CType(nextToken, LeftParenToken).MatchingRightParenToken().SetForArrayTrue()
							End If
							' Inside GetType( in AssemblyInfo.vb, a resolved one-term name that
							' does not start with "Assembly" is written with its definition's full
							' name.
							If Not previousToken Is Nothing AndAlso previousToken.IsLeftParenToken _
								AndAlso Not PrevSecondLogicalToken() Is Nothing _
								AndAlso PrevSecondLogicalToken().IsGetTypeToken _
								AndAlso Me.Terms.ContentsCount = 1 _
								AndAlso Not Me.File Is Nothing AndAlso Me.File.FileNameWithoutDirectory.ToUpper = "ASSEMBLYINFO.VB" _
								AndAlso Not Me.Value.ToUpper Like "ASSEMBLY*" _
								AndAlso Not Me.Definition Is Nothing Then

								identif = Me.Definition.FullName
							Else
								' BeginInit and EndInit on this get "()" when no argument list
								' follows.
								If (identif = "this.BeginInit" OrElse identif = "this.EndInit") _
									AndAlso (nextToken Is Nothing OrElse Not nextToken.IsLeftParenToken) Then

									identif = identif & "()"
								ElseIf identif Like "ComponentModel.*" AndAlso Me.IsInAttribute Then
									identif = "System." & identif
								Else
									' A shared member or constant read through a variable or
									' argument, as s.Format where s is a String, is re-qualified
									' with the variable's type, giving "System.String.Format" for
									' an external type. IndexOf, extension methods, arrays and
									' System.Func types are left as written; an extension method
									' returns the text at once, skipping every later rewrite.
									Dim memberQualified As Boolean = False
									If Terms.ContentsCount = 2 AndAlso Not FirstTerm.Definition Is Nothing Then
										If FirstTerm.Definition.IsVariableNameToken OrElse FirstTerm.Definition.IsArgumentNameToken Then
											If Not LastTerm.Definition Is Nothing Then
												If LastTerm.Definition.IsShared OrElse LastTerm.Definition.IsTokenDefinition AndAlso CType(LastTerm.Definition, Token).IsConstantNameToken Then
													If LastTerm.TermUpper <> "INDEXOF" Then
														memberQualified = True
														Try
															If LastTerm.Definition.IsExternalObject AndAlso CType(LastTerm.Definition, ExternalMemberInfo).IsExtensionMethod Then Return identif
															If Not ModMain.CurrentProject Is Nothing AndAlso ModMain.CurrentProject.IsVS2008OrGreater AndAlso LastTerm.Definition.IsTokenDefinition Then
																Dim routineToken As Token = CType(LastTerm.Definition, Token)
																If routineToken.IsRoutineNameToken AndAlso CType(routineToken.LogicalLine, RoutineLineAbstract).IsExtensionMethod Then Return identif
															End If
														Catch ex As Exception
														End Try
														Dim varCast As VariableConstantNameToken = CType(FirstTerm.Definition, VariableConstantNameToken)
														Dim termParts() As String = Split(identif, ".")
														If Not varCast.IsArray AndAlso termParts.Length = 2 AndAlso Not FirstTerm.Definition.Type Is Nothing Then
															If Not FirstTerm.Definition.Type.Type Is Nothing Then
																If Not FirstTerm.Definition.Type.Type.FullName Like "System.Func`*" Then
																	identif = FirstTerm.Definition.Type.Type.FullName & "." & termParts(1)
																End If
															Else
																' For a project class type, only constant members
																' are re-qualified, through MinimallyQualifiedName
																' of this token's FullName and the type's full name.
																Dim typ As IIdentifierDefinition = FirstTerm.Definition.Type
																If typ.IsTypeNameToken Then
																	Dim typeToken As TypeNameToken = CType(typ, TypeNameToken)
																	Dim lastDefinition As IIdentifierDefinition = LastTerm.Definition
																	If Not typeToken.Definition Is Nothing AndAlso typeToken.Definition.IsClassNameToken AndAlso lastDefinition.IsTokenDefinition AndAlso CType(lastDefinition, Token).IsConstantNameToken Then
																		identif = ModMain.MinimallyQualifiedName(FullName, FirstTerm.Definition.Type.FullName) & "." & termParts(1)
																	End If
																End If
															End If
														End If
													End If
												End If
											End If
										End If
									End If
									If Not memberQualified Then
										' Two fixed rewrites for the members they name:
										' this.Cursor.Current, and each qualified form of
										' Thread.CurrentThread.Sleep listed.
										If identif <> "this.Cursor.Current" Then
											If identif = "Thread.CurrentThread.Sleep" OrElse identif = "Threading.Thread.CurrentThread.Sleep" OrElse identif = "System.Threading.Thread.CurrentThread.Sleep" Then
												identif = "System.Threading.Thread.Sleep"
											End If
										Else
											identif = "System.Windows.Forms.Cursor.Current"
										End If
									End If

									' From VS2010, "_Name" referring to the auto-implemented
									' property Name is written as "Name".
									If Not ModMain.CurrentProject Is Nothing AndAlso ModMain.CurrentProject.IsVS2010OrGreater _
										AndAlso identif.Length > 1 AndAlso Left(identif, 1) = "_" _
										AndAlso Me.IsAutoImplementedPropertyBackingField Then

										identif = Mid(identif, 2)
									End If
									' Me.XEvent is shortened to Me.X when the containing class has
									' an event named X, compared case-insensitively on its
									' converted name, that is converted as an event:
									' "this.ClickEvent" gives testEi "Click" and, on a match,
									' "this.Click".
									If identif.EndsWith("Event") AndAlso Terms.ContentsCount = 2 AndAlso Terms(0).Term.ToUpper = "ME" Then
										Dim testEi As String = Left(identif, identif.Length - 5)
										testEi = Replace(testEi, "this.", "")
										Dim containingClass As ClassLine = Me.LogicalLine.ContainingClassLine(Nothing)
										If Not containingClass Is Nothing Then
											For Each evt As EventLine In containingClass.AllEventLines.Contents
												If CType(evt.Name, IdentifierToken).ToTargetLanguage.ToUpper = testEi.ToUpper Then
													If evt.ConvertAsEvent Then
														identif = Left(identif, identif.Length - 5)
													End If
												End If
											Next
										End If
									End If
									' A few namespace roots written without System get it
									' prepended.
									If identif Like "Windows.Forms.*" OrElse identif Like "Collections.ObjectModel.*" OrElse identif Like "Security.Permissions.*" Then
										identif = "System." & identif
									End If
									' Unresolved EOF or LineInput called with one integer literal
									' argument is written as FileSystem.EOF or
									' FileSystem.LineInput.
									If Me.Definition Is Nothing Then
										If Me.Value = "EOF" OrElse Me.Value = "LineInput" Then
											If Me.CallingArgumentsCount = 1 AndAlso ModMain.IsIntegerLiteral(Me.CallingArguments(0).ToTargetLanguage) Then
												identif = "FileSystem." & identif
											End If
										End If
									End If
									' determine if a typecast is needed for indexing an enum member in an array
									If Not previousToken Is Nothing AndAlso previousToken.IsLeftParenToken _
										AndAlso Not nextToken Is Nothing AndAlso nextToken.IsRightParenToken _
										AndAlso CType(previousToken, LeftParenToken).ForArray _
										AndAlso CType(nextToken, RightParenToken).ForArray _
										AndAlso Not Me.Definition Is Nothing AndAlso Me.Definition.IsTokenDefinition _
										AndAlso CType(Me.Definition, Token).IsVariableNameToken Then

										' The cast applies when this token, the sole content of
										' array-marked parentheses, is a variable whose type is an
										' enum, and the identifier before "(" has a type whose
										' declaration line declares an array: arr(color) gains
										' "(int) " before color.
										Dim varNameDef As VariableNameToken = CType(Me.Definition, VariableNameToken)
										If Not varNameDef.Type Is Nothing AndAlso varNameDef.Type.IsTokenDefinition _
											AndAlso CType(varNameDef.Type, Token).IsTypeNameToken Then

											Dim varNameTypeDef As IIdentifierDefinition = CType(varNameDef.Type, TypeNameToken).Definition
											If Not varNameTypeDef Is Nothing AndAlso varNameTypeDef.IsTokenDefinition _
												AndAlso CType(varNameTypeDef, Token).IsEnumNameToken _
												AndAlso Not PrevSecondLogicalToken() Is Nothing AndAlso PrevSecondLogicalToken().IsIdentifierReferenceToken Then

												Dim lNameTypeDef As IIdentifierDefinition = PrevSecondLogicalToken().AsIdentifierReferenceToken.Type
												If Not lNameTypeDef Is Nothing AndAlso lNameTypeDef.IsTokenDefinition _
													AndAlso CType(lNameTypeDef, Token).IsTypeNameToken Then

													Dim varNameTypeLl As LogicalLine = CType(lNameTypeDef, TypeNameToken).LogicalLine
													If Not varNameTypeLl Is Nothing AndAlso varNameTypeLl.IsVariableDeclarationLine Then

														Dim lDefs As VariableConstantDefinition() = CType(varNameTypeLl, VariableDeclarationLine).Definitions.Contents
														If lDefs.Length > 0 Then
															Dim lDef As VariableConstantDefinition = lDefs(0)
															Dim lArrayDef As ArrayDefinitionTokenCollection = lDef.ArrayDefinition
															If Not lArrayDef Is Nothing AndAlso lArrayDef.ContentsCount > 0 Then identif = "(int) " & identif
														End If
													End If
												End If
											End If
										End If
									End If
									' An array index whose expression has a non-integer numeric
									' type gets "(int) " as a cast on the opening parenthesis:
									' with arr declared as an array and d a Double, the index in
									' arr(d) is cast.
									If Not nextToken Is Nothing AndAlso nextToken.IsLeftParenToken Then
										Dim lp As LeftParenToken = CType(nextToken, LeftParenToken)
										Dim rp As RightParenToken = lp.MatchingRightParenToken()
										If lp.ForArray AndAlso rp.ForArray _
											AndAlso Not Me.Definition Is Nothing AndAlso Me.Definition.IsTokenDefinition _
											AndAlso CType(Me.Definition, Token).IsVariableNameToken Then

											Dim varNameDef As VariableNameToken = CType(Me.Definition, VariableNameToken)
											If Not varNameDef.Definition Is Nothing _
												AndAlso Not varNameDef.Definition.ArrayDefinition Is Nothing _
												AndAlso varNameDef.Definition.ArrayDefinition.ContentsCount > 0 Then

												Dim tc As New StatementTokenCollection(Me.LogicalLine.Tokens, lp.LogicalLineIndex + 1, rp.LogicalLineIndex - 1)
												Dim typeString As String = tc.TypeToTargetType(False)
												If ModMain.IsNumericType(typeString) AndAlso Not ModMain.IsIntegerType(typeString) Then
													lp.AddCast = "(int) "
												End If
											End If
										End If
									End If
									' When the project defines its own RootNamespace.Constants,
									' "Constants.vb..." names are fully qualified with
									' Microsoft.VisualBasic so the framework constants are named
									' explicitly.
									If identif Like "Constants.vb*" AndAlso Not Me.Project Is Nothing AndAlso Not Me.Project.RootNamespace Is Nothing AndAlso Me.Project.Identifiers((Me.Project.RootNamespace & ".Constants").ToUpper) Then

										identif = "Microsoft.VisualBasic." & identif
									End If
								End If
							End If
						End If
					End If
				End If
			End If
			Return identif
		Catch ex As Exception
			ModMain.HandleException(ex)
			Return Me.Value.ToString
		End Try
	End Function

	''' <summary>
	''' Treats Yield as the keyword when the enclosing function, or the property of the enclosing
	''' property getter, has an Iterator token before its name, or when an earlier line back to the
	''' start of the parent block holds an Iterator token. Otherwise it is taken as the keyword only
	''' when it is the first token, unresolved, on a routine call line.
	''' </summary>
	Public Function IsYieldKeyword() As Boolean
		If Value.ToUpper <> "YIELD" Then Return False

		Dim l As LogicalLine = LogicalLine
		If l Is Nothing Then Return False

		Dim r As AggregateLogicalLine = l.ContainingFunctionOrPropertyGetLine
		If Not r Is Nothing Then
			Dim returnToken As Token = Nothing
			If r.IsPropertyGetLine Then
				r = CType(r, PropertyGetLine).ContainingPropertyLine
				If r Is Nothing Then GoTo ContinueIsYieldKeyword
				returnToken = CType(r, PropertyLine).Name
				If returnToken Is Nothing Then GoTo ContinueIsYieldKeyword
				returnToken = returnToken.PrevLogicalToken
				If returnToken Is Nothing OrElse Not returnToken.IsIterator Then GoTo ContinueIsYieldKeyword
				Return True
			End If

			returnToken = CType(r, FunctionLine).Name
			If Not returnToken Is Nothing Then
				returnToken = returnToken.PrevLogicalToken
				If Not returnToken Is Nothing AndAlso returnToken.IsIterator Then Return True
			End If

		End If
ContinueIsYieldKeyword:
		' Scans backwards line by line while the line number is not below the parent's line
		' number.
		Dim x As LogicalLine = l.PreviousLogicalLine
		Do Until x Is Nothing OrElse l.Parent Is Nothing OrElse x.LineNumber < l.Parent.LineNumber
			For Each tok As Token In x.Tokens.Contents
				If tok.IsIterator Then
					Return True
				End If
			Next
			x = x.PreviousLogicalLine
		Loop
		Dim returnByValueProperty As Boolean = (Me.LogicalLineIndex = 0 AndAlso Me.Definition Is Nothing AndAlso l.IsRoutineCallLine)
		Return returnByValueProperty

	End Function

	''' <summary>
	''' "_Name" counts as a backing field when its definition is a property whose name, compared
	''' case-insensitively, is the text after the underscore.
	''' </summary>
	Private Function IsAutoImplementedPropertyBackingField() As Boolean
		If Me.Value.Length > 1 AndAlso Left(Me.Value, 1) = "_" AndAlso Not Me.Definition Is Nothing AndAlso Me.Definition.IsPropertyNameToken AndAlso CType(Me.Definition, PropertyNameToken).Name(0, -1).ToUpper = Mid(Me.Value, 2).ToUpper Then
			Return True
		End If
		Return False
	End Function

	''' <summary>
	''' Two leading-dot rewrites on the text: on a non-With line that contains a With token, as an
	''' object initializer, the dot is dropped unless the token follows ")"; an unresolved ".Count"
	''' after ")" and not followed by "(" becomes ".Count()", a method call.
	''' </summary>
	Private Function StartsWithPeriodToTargetLanaguage(ByRef s As String, l As LogicalLine, def As IIdentifierDefinition, n As Token) As Boolean
		If Left(s, 1) = "." Then
			If Not l.IsWithLine AndAlso l.Tokens.AnyTokenIs(GetType(WithToken)) AndAlso Not Me.PrevLogicalToken Is Nothing AndAlso Not Me.PrevLogicalToken.IsRightParenToken Then
				s = Mid(s, 2)
				Return True
			ElseIf def Is Nothing AndAlso Me.Value.ToUpper = ".COUNT" AndAlso Not s Like "*()" Then
				Dim t As Token = Me.PrevLogicalToken
				If Not t Is Nothing AndAlso t.IsRightParenToken AndAlso Not n Is Nothing AndAlso Not n.IsLeftParenToken Then
					s = s & "()"
					Return True
				End If
			End If
		End If
		Return False
	End Function

	''' <summary>
	''' Drops a trailing "()" from the text when the next token is "(", so "foo()" followed by "(1)"
	''' becomes "foo". It is kept for an external parameterless method returning an array when
	''' arguments follow, as in GetValues()(0).
	''' </summary>
	Private Function RemoveTrailingParens(ByRef s As String, n As Token) As Boolean
		If s.Length > 2 AndAlso Right(s, 2) = "()" AndAlso Not n Is Nothing AndAlso n.IsLeftParenToken Then
			If Not Me.Definition Is Nothing AndAlso Me.Definition.IsExternalObject Then
				Try
					Dim e As ExternalMemberInfo = CType(Me.Definition, ExternalMemberInfo)
					If e.MemberInfo.MemberType = Reflection.MemberTypes.Method And Not e.Arguments Is Nothing AndAlso e.Arguments.ContentsCount = 0 AndAlso CType(e.MemberInfo, Reflection.MethodInfo).ReturnType.IsArray AndAlso Me.CallingArgumentsCount > 0 Then
						Return False
					End If
				Catch ex As Exception
				End Try
			End If
			s = Left(s, s.Length - 2)
			Return True
		End If
		Return False
	End Function

	Private Function ArrowToTargetLanguage(ByRef s As String) As Boolean
		If s.Contains("->") Then
			Dim parts() As String = Split(s, "->")
			If parts.Length = 2 Then
				If IsCSharpReservedWord(parts(1)) AndAlso Not parts(1) Like "@*" Then
					s = parts(0) & "->@" & parts(1)
					Return True
				End If
			End If
		End If
		Return False
	End Function

	''' <summary>
	''' Escapes the text with ModCSharp.TargetSpecialChar when the first segment of Value is a
	''' reserved word and either equals the output's first segment or the output's first segment is
	''' reserved as well; text already starting with "@" is left alone.
	''' </summary>
	Private Function ReservedWordToTargetLanguage(ByRef s As String) As Boolean
		Dim leftSide As String = ""
		If Not s Is Nothing Then leftSide = s.Split("."c)(0)
		Dim rightSide As String = Me.Value.Split("."c)(0).ToLower
		Dim qualifier As String = leftSide.ToLower
		If ModMain.IsTargetLanguageReserveWord(rightSide) AndAlso (rightSide = qualifier OrElse ModMain.IsTargetLanguageReserveWord(qualifier)) AndAlso Not s Like "@*" Then
			s = ModCSharp.TargetSpecialChar & s
			Return True
		End If
		Return False
	End Function

	''' <summary>
	''' Applies only to a token inside the initializer of a class-level declaration that refers to a
	''' variable with a VariableDefinition. The other variable's initial value text is returned when
	''' it is non-empty, does not contain this token, and is not itself a single identifier
	''' reference; exceptions are swallowed.
	''' </summary>
	Private Function ClassVariableInitializerToTargetLanguage(ByRef iv As String, l As LogicalLine, def As IIdentifierDefinition, n As Token) As Boolean
		If Not l Is Nothing AndAlso l.IsVariableConstantDeclarationLine AndAlso l.ContainingRoutineLine Is Nothing AndAlso CType(l, VariableConstantDeclarationLine).IsTokenInInitialization(Me) AndAlso TypeOf (def) Is VariableNameToken Then
			Try
				Dim varToken As VariableNameToken = CType(def, VariableNameToken)
				If TypeOf (varToken.Definition) Is VariableDefinition Then
					Dim varDef As VariableDefinition = CType(varToken.Definition, VariableDefinition)
					If Not varDef Is Nothing AndAlso Not varDef.Value Is Nothing AndAlso Not varDef.Value.ContainsToken(Me) Then
						iv = varDef.InitialValueToTargetLanguage()
						If iv.Length > 0 Then
							If varDef.Value.ContentsCount <> 1 OrElse Not varDef.Value.Token(0).IsIdentifierReferenceToken Then
								Return True
							End If
						End If
					End If
				End If
			Catch
			End Try
		End If
		Return False
	End Function

	''' <summary>
	''' A type text of "ADODB.Recordset" in any case qualifies; a bare "Recordset" qualifies only
	''' when the project references an assembly named adodb, a check cached in the shared fields
	''' until a different project is seen.
	''' </summary>
	Private Function RefersToAdodbRecordset(ByVal def As IIdentifierDefinition) As Boolean
		Dim typeDef As String = def.Type.ToTargetLanguage().ToUpper
		If typeDef = "ADODB.RECORDSET" Then Return True
		If typeDef = "RECORDSET" AndAlso Not Me.Project Is Nothing Then
			If Not adodbChecked OrElse Not Object.ReferenceEquals(adodbCheckedProject, Me.Project) Then
				projectRefersToAdodb = Me.Project.References.ContainsAssemblyNamed("adodb")
				adodbChecked = True
				adodbCheckedProject = Me.Project
			End If
			If projectRefersToAdodb Then Return True
		End If
		Return False
	End Function

	''' <summary>
	''' Returns the replacement text for a reference to a Set parameter or a custom AddHandler or
	''' RemoveHandler parameter, or "" when no replacement applies. A parameter named newVal turns
	''' "newVal.Length" into "value.Length"; a parameter already named Value gives "".
	''' </summary>
	Private Function ValueIdentifier(ByVal s As String) As String
		Dim l As LogicalLine = Me.LogicalLine
		Dim valueIdentifierInPropertyLine As String = ""
		Dim convertToValueKeyword As Boolean = False
		If Not l Is Nothing Then
			Dim pl As PropertySetLine = l.ContainingPropertySetLine
			If Not pl Is Nothing Then
				Dim parentPropertyLine As PropertyLine = pl.ContainingPropertyLine
				If Not parentPropertyLine Is Nothing AndAlso parentPropertyLine.ShouldConvertToTargetLanguage Then
					If pl.VariableName Is Nothing Then
						valueIdentifierInPropertyLine = "Value"
					Else
						valueIdentifierInPropertyLine = pl.VariableName.Value
					End If
					convertToValueKeyword = True
				End If
			ElseIf Not ModMain.CurrentProject Is Nothing AndAlso ModMain.CurrentProject.IsVS2005OrGreater Then
				Dim handlerLine As CustomAddRemoveHandlerLine = l.ContainingCustomAddRemoveHandlerLine
				If Not handlerLine Is Nothing Then
					valueIdentifierInPropertyLine = handlerLine.VariableName.Value
					convertToValueKeyword = True
				End If
			End If
			If convertToValueKeyword Then
				Dim leftTerms() As String = Split(s, ".")
				' don't convert if the setting property is Value
				If leftTerms(0).ToUpper = valueIdentifierInPropertyLine.ToUpper AndAlso valueIdentifierInPropertyLine.ToUpper <> "VALUE" Then
					If leftTerms.Length = 1 Then
						Return "value"
					Else
						s = "value"
						For i As Integer = 1 To UBound(leftTerms)
							s = s & "." & leftTerms(i)
						Next
						Return s
					End If
				End If
			End If
		End If
		Return ""
	End Function

	''' <summary>
	''' Decides whether the parentheses after this token are array or indexer access and marks them,
	''' plus further groups after an array, as in a(1)(2). Variables, arguments and arrays are
	''' marked by the first rule unless they are routines, follow New, have Func type or hold a
	''' delegate; other definitions need a property getter returning a type with default members, or
	''' DataTable.Rows. MyBase.Columns, SubItems and Tables(...).Rows are marked directly.
	''' </summary>
	Private Sub ChangeParensToBrackets(ByVal def As IIdentifierDefinition)
		Dim prt As Token = Me.NextLogicalToken
		If Not prt Is Nothing AndAlso prt.IsLeftParenToken Then
			If Not CaseInsensitiveEquals(Value, "MYBASE.COLUMNS") Then
				Dim classDefinition As String = ""
				If Not def Is Nothing Then classDefinition = def.FullName
				If def Is Nothing OrElse classDefinition <> "System.Windows.Forms.ListViewItem.SubItems" Then
					If Not (def Is Nothing And Me.Value Like "*.SubItems") Then
						Dim forArray As Boolean = False
						If Me.Value Like "*.Rows" AndAlso Not Me.PrevLogicalToken Is Nothing AndAlso Me.PrevLogicalToken.IsRightParenToken Then
							Dim lp As LeftParenToken = CType(Me.PrevLogicalToken, RightParenToken).MatchingLeftParenToken
							If Not lp Is Nothing Then
								Dim pt As Token = lp.PrevLogicalToken
								If Not pt Is Nothing AndAlso pt.IsIdentifierReferenceToken AndAlso pt.Value Like "*.Tables" Then
									forArray = True
								End If
							End If
						End If
						If Not forArray Then
							If def Is Nothing Then Exit Sub
							If def.IsArray OrElse def.IsVariableNameToken OrElse def.IsArgumentNameToken Then
								If def.IsPropertyNameToken Then
									Dim propertyToken As PropertyNameToken = CType(def, PropertyNameToken)
									If propertyToken.DefaultPropertyName <> "" Then
										forArray = True
									Else
										Dim l As LogicalLine = propertyToken.LogicalLine
										If Not l Is Nothing AndAlso l.IsPropertyLine AndAlso InStr(CType(l, PropertyLine).ReturnTypeString, "[]") > 0 Then
											forArray = True
										End If
									End If
								End If
								If Not forArray AndAlso Not def.IsRoutineNameToken AndAlso (Me.PrevLogicalToken Is Nothing OrElse Not Me.PrevLogicalToken.IsNewToken) AndAlso (def.Type Is Nothing OrElse Not def.Type.IsTypeNameToken OrElse CType(def.Type, TypeNameToken).Value.ToUpper <> "FUNC") Then
									forArray = True
								End If
								' so are inferred lambda variables, which are given a delegate type
								If forArray AndAlso def.IsVariableNameToken AndAlso CType(def, VariableNameToken).Definition IsNot Nothing AndAlso CType(def, VariableNameToken).Definition.DelegateType <> "" Then
									forArray = False
								End If
							End If
						End If
						If Not forArray Then
							Dim defLine As LogicalLine = def.LogicalLine
							' The condition holds for everything except a typed DataSet row class
							' not created with New; those row classes skip the remaining checks
							' and are marked.
							If defLine Is Nothing OrElse Not def.IsClassNameToken _
								OrElse defLine.Attributes Is Nothing OrElse Not classDefinition Like "*Row" _
								OrElse Not defLine.Attributes.HasTypedDataSetAttribute _
								OrElse (Not Me.PrevLogicalToken Is Nothing AndAlso Me.PrevLogicalToken.IsNewToken) Then

								If def.IsExternalObject AndAlso TypeOf (def) Is ExternalMemberInfo Then
									Try
										Dim e As ExternalMemberInfo = CType(def, ExternalMemberInfo)
										If e.MemberInfo.MemberType = Reflection.MemberTypes.Property Then
											Dim pp As Reflection.PropertyInfo = CType(e.MemberInfo, Reflection.PropertyInfo)
											' GetDefaultMembers lists members named by
											' DefaultMemberAttribute, so a property whose type has
											' an indexer such as Item gets its parentheses marked.
											If pp.GetGetMethod IsNot Nothing AndAlso pp.GetGetMethod.ReturnType.GetDefaultMembers.Length > 0 Then
												forArray = True
											End If
										End If
									Catch
									End Try
								End If
								If Not forArray AndAlso classDefinition <> "System.Data.DataTable.Rows" Then
									Exit Sub
								End If
							End If
						End If
					End If
				End If
			End If
			Dim prtlp As LeftParenToken = CType(prt, LeftParenToken)
			prtlp.SetForArrayTrue()
			Dim theRp As RightParenToken = prtlp.MatchingRightParenToken
			theRp.SetForArrayTrue()
			' Only an array definition continues: each following "(...)" group is marked until a
			' token that is not "(" or an unmatched "(".
			If def Is Nothing OrElse Not def.IsArray Then Exit Sub
			Do
				prt = theRp.NextLogicalToken
				If prt Is Nothing OrElse Not prt.IsLeftParenToken Then Exit Sub

				Dim lp As LeftParenToken = CType(prt, LeftParenToken)
				theRp = lp.MatchingRightParenToken
				If theRp Is Nothing Then Exit Sub

				lp.SetForArrayTrue()
				theRp.SetForArrayTrue()
			Loop
		End If
	End Sub

	Public Overrides Function DefaultPropertyType() As IIdentifierDefinition
		If Not IsNothing(Me.Definition) Then
			Return Me.Definition.DefaultPropertyType
		End If
		Return Nothing
	End Function

	''' <summary>
	''' Depends on the definition's DefaultPropertyType; an unresolved token has none and gives
	''' False.
	''' </summary>
	Public Overrides Function IsTypeWithDefaultProperty() As Boolean
		If IsNothing(Me.DefaultPropertyType) Then
			Return False
		End If
		Return True
	End Function

	''' <summary>
	''' An unresolved token is resolved on demand; without a definition or a type, Object is
	''' reported.
	''' </summary>
	Public Overrides Function SystemType() As System.Type
		If Definition Is Nothing Then
			ResolveIdentifier()
		End If

		If Definition Is Nothing Then
			Return GetType(Object)
		End If

		If Definition.Type Is Nothing Then
			Return GetType(Object)
		End If

		Return Definition.Type.SystemType()
	End Function

	''' <summary>
	''' For a definition that is an array, as a function returning one, the group after the call's
	''' argument list is marked as array access: in GetItems()(0) the "(0)" is marked. A generic
	''' "(Of" list is not treated as a call.
	''' </summary>
	Public Sub FixFunctionReturningArray()
		If Not IsNothing(Me.Definition) AndAlso Me.Definition.IsArray Then
			Dim t As Token = Me.NextLogicalToken
			If Not IsNothing(t) AndAlso t.IsLeftParenToken Then
				Dim rPar As RightParenToken = CType(t, LeftParenToken).MatchingRightParenToken
				If Not IsNothing(rPar) Then
					If Not t.NextLogicalToken.IsOfToken Then
						t = rPar.NextLogicalToken
						If Not IsNothing(t) AndAlso t.IsLeftParenToken Then
							Dim lPar As LeftParenToken = CType(t, LeftParenToken)
							lPar.SetForArrayTrue()
							rPar = lPar.MatchingRightParenToken
							If Not IsNothing(rPar) Then
								rPar.SetForArrayTrue()
							End If
						End If
					End If
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Both parentheses are set only when they match; an unmatched "(" is left unchanged.
	''' </summary>
	Public Sub SetParenthesisForArray(bool As Boolean)
		Dim t As Token = Me.NextLogicalToken
		If t IsNot Nothing AndAlso t.IsLeftParenToken Then
			Dim lPar As LeftParenToken = CType(t, LeftParenToken)
			Dim rPar As RightParenToken = lPar.MatchingRightParenToken
			If rPar IsNot Nothing Then
				lPar.ForArray = bool
				rPar.ForArray = bool
			End If
		End If
	End Sub

	''' <summary>
	''' ReferencesDefaultProperty has already confirmed that a "(" follows, so the cast to
	''' LeftParenToken holds when it returns True.
	''' </summary>
	Public Sub FixDefaultPropertyReference()
		If Me.ReferencesDefaultProperty Then
			Dim lp As LeftParenToken = CType(Me.NextLogicalToken, LeftParenToken)
			lp.SetForArrayTrue()
			lp.MatchingRightParenToken.SetForArrayTrue()
		End If
	End Sub

	''' <summary>
	''' A reference ending in CommandBars.Item loses its ".Item" (5 characters), is resolved again,
	''' and the following parentheses are marked as an indexer.
	''' </summary>
	Public Sub RemoveDefaultPropertyReference()
		If Me.Value Like "*CommandBars.Item" Then
			Me.Value = Left(Me.Value, Me.Value.Length - 5)
			Me.ResolveIdentifier()
			Dim lp As LeftParenToken = CType(Me.NextLogicalToken, LeftParenToken)
			lp.SetForArrayTrue()
			lp.MatchingRightParenToken.SetForArrayTrue()
		End If
	End Sub

	''' <summary>
	''' For a variable or constant, the type chain is followed until an external type or a type that
	''' is its own type, and only System.Int32 counts. The enum member and enum name check runs only
	''' when that walk throws.
	''' </summary>
	Public Function IsIntegerDefinition() As Boolean
		Dim d As IIdentifierDefinition = Me.Definition
		Try
			If d Is Nothing Then Return False
			If TypeOf d Is VariableConstantNameToken Then
				Dim dfinition As IIdentifierDefinition = CType(d, VariableConstantNameToken).Definition.Type
				Do Until dfinition Is Nothing OrElse dfinition.IsExternalObject OrElse Object.ReferenceEquals(dfinition, dfinition.Type)
					dfinition = dfinition.Type
				Loop
				If Not dfinition Is Nothing AndAlso dfinition.FullName = "System.Int32" Then Return True
			End If
		Catch
			If d IsNot Nothing AndAlso d.IsTokenDefinition Then
				Dim preDef As Token = CType(d, Token)
				If preDef.IsEnumMemberNameToken OrElse preDef.IsEnumNameToken Then
					Return True
				End If
			End If
			Return False
		End Try
		Return False
	End Function

	''' <summary>
	''' Finds the underlying type (the declaration's type for variables and constants, the
	''' definition's type otherwise), follows non-external types until one is external or its own
	''' type, and asks ModMain.IsStringType about its full name. Exceptions give False.
	''' </summary>
	Public Function IsStringDefinition() As Boolean
		Dim d As IIdentifierDefinition = Me.Definition
		Try
			If d Is Nothing Then Return False
			Dim preType As IIdentifierDefinition = Nothing
			Dim typ As IIdentifierDefinition = Nothing
			If d.IsTokenDefinition AndAlso CType(d, Token).IsVariableConstantNameToken Then
				typ = CType(d, VariableConstantNameToken).Definition.Type
			Else
				preType = d.Type
				If Not preType Is Nothing Then
					typ = preType
				Else
					GoTo VariablesAreSet
				End If
			End If
			Do While Not typ Is Nothing AndAlso Not typ.IsExternalObject
				Dim preTyp As IIdentifierDefinition = typ.Type
				If typ Is preTyp Then
					GoTo VariablesAreSet
				Else
					typ = preTyp
				End If
			Loop
VariablesAreSet:
			If Not typ Is Nothing AndAlso ModMain.IsStringType(typ.FullName) Then
				Return True
			End If
		Catch
			Return False
		End Try
		Return False
	End Function

	''' <summary>
	''' Requires a "(" after the token and a containing routine that converts to FunctionLine. A
	''' function with parameters gives True; one without parameters whose return type text contains
	''' "[" or "&lt;" gives False when the call has arguments, which are read as indexing the
	''' result; every other case gives True.
	''' </summary>
	Public Function IsRecursiveFunctionCall() As Boolean
		Try
			Dim t As Token = Me.NextLogicalToken
			If t Is Nothing Then
				Return False
			End If
			If Not t.IsLeftParenToken Then
				Return False
			End If
			Dim containingFunction As FunctionLine = Me.LogicalLine.ContainingRoutineLine
			If containingFunction Is Nothing Then
				Return False
			End If
			Dim returnType As String = containingFunction.ReturnTypeString()
			Dim isArray As Boolean = False
			If InStr(returnType, "[") > 0 OrElse InStr(returnType, "<") > 0 Then
				isArray = True
			End If
			If containingFunction.Arguments.ContentsCount > 0 Then
				Return True
			End If
			If containingFunction.Arguments.ContentsCount = 0 Then
				If isArray AndAlso Me.HasCallingArguments Then
					Return False
				End If
			End If
			Return True
		Catch ex As Exception
			ModMain.HandleException(ex)
			Return False
		End Try
	End Function

	''' <summary>
	''' A Value ending in "." continues on the next line, as "obj." with the member written on the
	''' following line.
	''' </summary>
	Public Overrides Function HasImplicitLineContinuationAfter() As Boolean
		If Not Me.Value Is Nothing AndAlso Me.Value.Length > 0 AndAlso Right(Me.Value, 1) = "." Then
			Return True
		End If
		Return MyBase.HasImplicitLineContinuationAfter
	End Function

	''' <summary>
	''' Only variable names count, through their declaration's IsInferredType.
	''' </summary>
	Public Function IsInferredType() As Boolean
		Dim preD As IIdentifierDefinition = Me.Definition
		If Not preD Is Nothing Then
			If preD.IsVariableNameToken Then
				Dim d As VariableConstantDefinition = CType(preD, VariableNameToken).Definition
				If Not d Is Nothing AndAlso d.IsInferredType Then
					Return True
				End If
			End If
		End If
		Return False
	End Function

	''' <summary>
	''' Looks past parenthesis groups and array braces after the token for an "=": "a(1) = 5" gives
	''' True. On If and ElseIf lines "=" compares, so the answer is False; any other token ends the
	''' search with False.
	''' </summary>
	Public Function IsAssignedTo() As Boolean
		Dim l As LogicalLine = Me.LogicalLine
		If Not l Is Nothing AndAlso (l.IsIfThenLine OrElse l.IsElseIfLine) Then
			Return False
		End If
		Dim nt As Token = Me.NextLogicalToken
		Do
			If nt Is Nothing Then
				Return False
			End If
			If nt.IsEqualsToken Then
				Return True
			End If
			If nt.IsLeftParenToken Then
				nt = CType(nt, LeftParenToken).MatchingRightParenToken
				If nt Is Nothing Then
					Return False
				End If
				nt = nt.NextLogicalToken
			ElseIf nt.IsArrayStartToken Then
				nt = CType(nt, ArrayStartToken).MatchingEndArrayToken
				If nt Is Nothing Then
					Return False
				End If
				nt = nt.NextLogicalToken
			Else
				Exit Do
			End If
		Loop
		Return False
	End Function

End Class
