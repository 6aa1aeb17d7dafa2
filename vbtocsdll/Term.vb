' Represents one dot-separated part of an identifier token and turns it into C# text. A term
' stores its text, an uppercase copy used for all case-insensitive checks, an optional rename, its
' resolved definition and a resolution type. The resolver filters candidate definitions with
' CanAssignDefinition and then assigns one through the Definition setter, which records it in
' PreviousDefinitions, registers this term as a reference and resets the cached AddParens and
' ChangeFirstTerm results. ToTargetLanguage then runs a fixed chain of conversions in which the
' first helper that claims the term ends the chain. IsUsedBeforeInitialized walks logical lines
' backwards from the term towards a variable's declaration.
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Text

Public NotInheritable Class Term
    Inherits VBConverterObject
	''' <summary>
	''' Used directly only by CopyForCache; it leaves Term as Nothing, so ToTargetLanguage returns
	''' "" until text is assigned.
	''' </summary>
	Public Sub New()
        TermRenamed = ""
	End Sub

	''' <summary>
	''' The text is trimmed before it reaches the Term setter, so TermUpper also comes from the
	''' trimmed text; index is this term's position in token.Terms, on which the first, last,
	''' previous and next term helpers all rely.
	''' </summary>
	Public Sub New(ByVal termString As String, ByVal token As IdentifierToken, ByVal index As Integer)
		Me.New()
		Term = termString.Trim
		Me.Token = token
        TermRenamed = ""
		Me.Index = index
	End Sub

	Private _Term As String
    ''' <summary>
    ''' Every case-insensitive test in this class compares against this field, including the
    ''' FirstTerms lookup and the Select Case in ChangeFirstTerm.
    ''' </summary>
    Public TermUpper As String
    ''' <summary>
    ''' An empty string means "not renamed" (see IsTermRenamed); any other value replaces the term's
    ''' text in ToTargetLanguage after the keyword mapping step.
    ''' </summary>
    Public TermRenamed As String
	Public Property Term() As String
		Get
			Return _Term
		End Get
		Set(ByVal Value As String)
			' Assigning Nothing throws on ToUpper, so a term's text can only ever be replaced by a
			' real string; the two fields change together here.
			_Term = Value
			TermUpper = _Term.ToUpper
		End Set
	End Property

	''' <summary>
	''' The term text; Name is another name for Term.
	''' </summary>
	Public Property Name() As String
		Get
			Return Term
		End Get
		Set(ByVal value As String)
			Term = value
		End Set
	End Property

	''' <summary>
	''' The C# text of the term. Setting it renames the term in the output (TermRenamed).
	''' </summary>
	Public Property Value(Optional ByVal isFirstTerm As Boolean = False) As String
		Get
			Return ToTargetLanguage(isFirstTerm)
		End Get
		Set(ByVal value As String)
			TermRenamed = value
		End Set
	End Property

	''' <summary>
	''' The C# text of the term at its place in the name; setting it renames the term in the output.
	''' </summary>
	Public Property TargetToken() As String
		Get
			Return ToTargetLanguage(IsFirstTerm())
		End Get
		Set(ByVal value As String)
			TermRenamed = value
		End Set
	End Property

	''' <summary>
	''' The terms before this one, joined with dots ("" for the first term).
	''' </summary>
	Public Function Qualifier() As String
		' With no token or at index 0 there are no earlier terms; for the third term (Index 2) the
		' token is asked for terms 0 through 1.
		If Token Is Nothing OrElse Index <= 0 Then Return ""
		Return Token.Name(0, Index - 1)
	End Function

	Private m_Definition As IIdentifierDefinition
    ''' <summary>
    ''' Starts as UNRESOLVED; IsResolved treats any other value as resolved, and DeleteDefinition
    ''' puts this value back.
    ''' </summary>
    Public ResolutionType As ModResolutionTypes.ResolutionType = ModResolutionTypes.ResolutionType.UNRESOLVED
    Public Token As IdentifierToken
    Public IsNamespace As Boolean = False
    ''' <summary>
    ''' Zero-based position in Token.Terms; IsFirstTerm, IsSecondTerm, IsLastTerm, PreviousTerm and
    ''' NextTerm all compare or index with it.
    ''' </summary>
    Public Index As Integer
    Private m_PreviousDefinitions As ArrayList
    Public Identifier As String
    ''' <summary>
    ''' When set, ConvertDefaultInstance appends ".Default" to this term's output.
    ''' </summary>
    Public NeedsDefaultInstanceAfter As Boolean
    Public IsManuallyAddedNamespace As Boolean
    ''' <summary>
    ''' When set, the Definition setter keeps this term's own spelling and does not copy the casing
    ''' of the definition's terms.
    ''' </summary>
    Public DontRename As Boolean

    ''' <summary>
    ''' Created lazily so that callers can always Add or loop without a null check; DeleteDefinition
    ''' swaps in a fresh empty list.
    ''' </summary>
    Public Property PreviousDefinitions() As ArrayList
        Get
            If IsNothing(m_PreviousDefinitions) Then
                m_PreviousDefinitions = New ArrayList()
            End If
            Return m_PreviousDefinitions
        End Get
        Set
            m_PreviousDefinitions = Value
        End Set
    End Property


	''' <summary>
	''' Setting a definition also updates the definition's reference list, may adopt its rename and
	''' casing, and invalidates both per-term caches.
	''' </summary>
	Public Property Definition() As IIdentifierDefinition
		Get
			Return m_Definition
		End Get
		Set(ByVal Value As IIdentifierDefinition)
			' The cached paren and first-term results depend on the definition, so they are
			' cleared on every assignment, even one of Nothing.
			_AddParensSet = False
			ChangeFirstTermSet = False
			' Assigning Nothing only clears the caches above; the stored definition and its
			' history are left as they were.
			If Not IsNothing(Value) Then
                ' Each non-null assignment is appended, so the list keeps every definition this
                ' term has held in order; CanAssignDefinition rejects any candidate whose FullName
                ' is already in it.
                PreviousDefinitions.Add(Value)
                Dim oldDef As IIdentifierDefinition = m_Definition
                m_Definition = Value

                ' Add this term to the references for the definition
                If Not m_Definition.IsExternalObject Then
                    ' Only definitions from the converted source keep reference lists; external
                    ' objects are skipped.
                    m_Definition.References.Add(Me)
                End If

                ' If the definition's own last term was renamed, the reference takes the same
                ' rename, so declaration and uses print the same name.
                Dim lastDefTerm As Term = Value.Terms.Last
                If Not lastDefTerm Is Nothing Then
                    If lastDefTerm.IsTermRenamed Then
                        TermRenamed = lastDefTerm.TermRenamed
                    End If
                End If

                ' Aligns casing with the declaration: for a reference "myvar" whose definition has
                ' the term "MyVar", the loop finds a term with the same TermUpper but other text
                ' and sets Term to "MyVar" (TermUpper stays "MYVAR").
                If Not Me.DontRename AndAlso (Not Value.Terms.Last Is Nothing) AndAlso Value.Terms.Last.Term <> Term Then
                    For Each otherTerm As Term In Value.Terms.Contents
                        If otherTerm.TermUpper = Me.TermUpper AndAlso otherTerm.Term <> Me.Term Then
                            Me.Term = otherTerm.Term
                        End If
                    Next
                End If
            End If
		End Set
	End Property

    ''' <summary>
    ''' Runs the setter to reset both caches and empties the history so earlier candidates can be
    ''' accepted again by CanAssignDefinition; the term is then unresolved.
    ''' </summary>
    Public Sub DeleteDefinition()
        Definition = Nothing
        PreviousDefinitions = New ArrayList
        ResolutionType = ModResolutionTypes.ResolutionType.UNRESOLVED
    End Sub

    Public Sub RenameTerm()
        ' For example "Count" becomes "Count_Renamed"; ToTargetLanguage prints this unless an
        ' earlier step has already returned.
        TermRenamed = Term & "_Renamed"
    End Sub

    Public Function IsTermRenamed() As Boolean
        If TermRenamed = "" Then Return False
        Return True
    End Function

    Public Function IsResolved() As Boolean
        If ResolutionType = ModResolutionTypes.ResolutionType.UNRESOLVED Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Builds a tab-separated debug line of the token description, the term and the definition or
    ''' its absence; Token must not be Nothing.
    ''' </summary>
    Public Function Description() As String
        Dim defDesc As String
        If IsNothing(Definition) Then
            If IsNamespace Then
                defDesc = "(namespace)"
            Else
                defDesc = "(nothing)"
            End If
        Else
            defDesc = Definition.Description & vbTab & ResolutionType.ToString
        End If
        Return Token.Description & vbTab & Term & vbTab & defDesc
    End Function

    ''' <summary>
    ''' True when this term resolves to an interface name and the next term resolves to an enum or
    ''' class declared inside an interface; ToTargetLanguage then prints nothing for this term, so
    ''' for a name like IShape.Kind where Kind is an enum declared in an interface only the Kind
    ''' part is printed.
    ''' </summary>
    Public Function IsInterfaceTermWhichShouldntBeOutput() As Boolean
        ' Uggg...  I can't seem to do this on resolution for some reason...  Update: I think I need the definition on the name and the next term name to both be resolved...
        Dim def As IIdentifierDefinition = Definition
        If def IsNot Nothing AndAlso def.IsTokenDefinition AndAlso CType(def, Token).IsInterfaceNameToken Then
            If NextTerm IsNot Nothing AndAlso NextTerm.Definition IsNot Nothing Then
                def = NextTerm.Definition
                If def.IsEnum OrElse def.IsClassNameToken Then
                    If def.LogicalLine IsNot Nothing AndAlso def.LogicalLine.ContainingInterfaceLine IsNot Nothing Then
                        Return True
                    End If
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Builds the C# text in a fixed order: cache, interface qualifier removal, function return
    ''' variable, first-term keyword mapping, rename, then parens and numeric forms (each of which
    ''' ends the chain), then the "!", default instance, 2008 and resources conversions, and finally
    ''' the get_ prefix.
    ''' </summary>
    Default Public ReadOnly Property ToTargetLanguage(ByVal IsFirstTerm As Boolean) As String
        Get
            ' If no term, then exit method
            Dim retval As String = ""
            If Term Is Nothing Then Return retval

            ' A cache hit is keyed only by the raw term text, so it bypasses every position- and
            ' definition-dependent step below.
            If ApplicationSettings.UseTermCache Then
                If ModTermDict.TermDict.TryGetValue(Term, retval) = True Then
                    Return retval
                End If
            End If

            If IsInterfaceTermWhichShouldntBeOutput() Then
                Return ""
            End If

            ' These are computed once here and passed to the helpers so that each one sees the
            ' same position and line.
            Dim prevTerm As Term = PreviousTerm()
            Dim meIsFirstTerm As Boolean = Me.IsFirstTerm()
            Dim upperTerm As String = TermUpper
            Dim termLine As LogicalLine = LogicalLine()

            ' Rewriting a routine's own name to "returnValue" wins over everything else, including
            ' any rename.
            If ChangeFunctionReturnVariable(retval, termLine, meIsFirstTerm) Then
                Return retval
            End If

            Dim def As IIdentifierDefinition = Definition
            ' When ChangeFirstTerm returns False, retval keeps whatever it wrote (for example
            ' "value" or a get_ name for VALUE, or the plain text) and the later steps still run.
            If ShouldChangeFirstTerm(termLine, def) Then
                retval = Term
                If ChangeFirstTerm(retval, def, meIsFirstTerm, termLine) Then
                    Return retval
                End If
            Else

                ' ShutDownStyle breaks the build on Windows 7 if it isn't lower case
                If Token.Terms.ContentsCount = 2 AndAlso Term = "ShutDownStyle" AndAlso prevTerm.Term = "Me" Then
                    retval = "ShutdownStyle"
                Else
                    retval = Term
                End If

            End If

            ' A rename replaces the text chosen so far, including any keyword text from a
            ' ChangeFirstTerm call that returned False.
            If TermRenamed <> "" Then
                retval = TermRenamed
            End If

            ' OrElse stops at the first helper that succeeds, and its text is returned as is; for
            ' instance a function call that gets "()" never reaches the "!", default instance or
            ' get_ steps.
            If AddParens(retval, def, meIsFirstTerm) OrElse _
               ConvertIntegerTerm(retval, meIsFirstTerm) OrElse _
               ConvertFloatingPointTerm(retval) Then
                Return retval
            End If

            ConvertExclamationPoint(retval)
            ' This step receives the caller's IsFirstTerm argument, not the term's real position
            ' used by the other helpers.
            ConvertDefaultInstance(retval, IsFirstTerm)
            If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2008OrGreater Then
                ConvertMisc2008(retval, meIsFirstTerm)
            End If
            ConvertResources(retval, prevTerm)

            ' An external property with parameters that is read rather than assigned is written as
            ' a getter call: an indexed property "Item" read through an identifier reference
            ' becomes "get_Item"; the Like test stops a second prefix.
            If Not def Is Nothing AndAlso def.Arguments.ContentsCount > 0 Then
                If def.IsExternalObject() Then
                    If CType(Definition, ExternalObject).PropertyInfo() IsNot Nothing AndAlso _
                       Token IsNot Nothing AndAlso _
                       Token.IsIdentifierReferenceToken() AndAlso _
                       Not Token.AsIdentifierReferenceToken.IsAssignedTo() AndAlso _
                       Not retval Like "get_*" Then

                        retval = "get_" & retval
                    End If
                End If
            End If


            Return retval

        End Get
    End Property

    ''' <summary>
    ''' True only for a first term outside an enum member line, on a token that does not define the
    ''' identifier, when the term has no definition, is not a variable, or is VALUE.
    ''' </summary>
    <MethodImpl(MethodImplOptions.AggressiveInlining)>
    Private Function ShouldChangeFirstTerm(ByVal l As LogicalLine, ByVal def As IIdentifierDefinition) As Boolean

        Dim isEnumMemberLine As Boolean = False
        If l IsNot Nothing Then
            isEnumMemberLine = l.IsEnumMemberLine
        End If

        ' Don't treat a variable declared as an EVENT as an enum member declaration

        If IsFirstTerm() AndAlso Not isEnumMemberLine Then
            If ( _
                def Is Nothing OrElse _
                Not def.IsVariableNameToken() OrElse _
                TermUpper = "VALUE" _
               ) AndAlso _
               Not Token.IsDefiningIdentifierToken() _
            Then
                Return True
            End If
        End If

        If Token IsNot Nothing AndAlso Token.Value IsNot Nothing AndAlso Token.Value.Length > 0 AndAlso Token.Value.Substring(0, 1) = "[" AndAlso Token.Value.CaseInsensitiveEquals("[STRING]") AndAlso Token.NextLogicalToken IsNot Nothing Then
            Dim nextToken As Token = Token.NextLogicalToken
            Dim bjh As Boolean = nextToken.IsLeftParenToken
            Return False
        End If

        Return False
    End Function

    <MethodImpl(MethodImplOptions.AggressiveInlining)>
    Private Function ConvertResources(ByRef s As String, ByVal prevTerm As Term) As Boolean
        ' Hack for VB6 "My.Resources.GetString"->"Resources.GetString" instead of "Form_Name.Resources.GetString"         
        If s = "resources" AndAlso Not prevTerm Is Nothing AndAlso Not prevTerm.Term Is Nothing AndAlso prevTerm.Term = "My" Then
            s = "Resources"
            Return True
        End If
        Return False
    End Function

    <MethodImpl(MethodImplOptions.AggressiveInlining)>
    Private Sub ConvertMisc2008(ByRef s As String, ByVal meIsFirstTerm As Boolean)
        ' Use the "->" instead of "!"
        s = s.Replace("!", "->")

        ' if the term isn't the first term of the naming element, ConvertXmlAxis
        If Not meIsFirstTerm AndAlso s.Length > 0 Then
            ConvertXmlAxis(s)
        End If
    End Sub

    <MethodImpl(MethodImplOptions.AggressiveInlining)>
    Private Function ConvertDefaultInstance(ByRef s As String, ByVal isFirstTerm As Boolean) As Boolean
        If Me.NeedsDefaultInstanceAfter Then
            If s = "MainForm" Then
                If isFirstTerm Then s = Me.Project().RootNamespace & "." & s
            End If
            s &= ".Default"
            Return True
        End If
        Return False
    End Function

    <MethodImpl(MethodImplOptions.AggressiveInlining)>
    Private Function ConvertExclamationPoint(ByRef s As String) As Boolean
        ' Put in code here to convert i!MyObjectName into i["MyObjectName"]
        If s.IndexOf("!"c) > -1 Then
            Dim parts As String() = Split(s, "!")
            Dim retval As String = parts(0)
            For i As Integer = 1 To parts.Length - 1
                retval &= "[""" & parts(i) & """]"
            Next
            s = retval
            Return True
        End If
        Return False
    End Function

    <MethodImpl(MethodImplOptions.AggressiveInlining)>
    Private Function ConvertFloatingPointTerm(ByRef s As String) As Boolean
        If IsSecondTerm Then
            ' See if we need to add a ".0" to a number (this next section handles it such that 2.ToString() => 2.0.ToString())
            If ModCDll.IntegerMatch(Term) Then
                s = IntegerToCSharp(Term)
                Return True
            End If
        End If
        Return False
    End Function

    <MethodImpl(MethodImplOptions.AggressiveInlining)>
    Private Function ConvertIntegerTerm(ByRef s As String, ByVal meIsFirstTerm As Boolean) As Boolean
        Dim tempTerm As String

        If meIsFirstTerm Then
            ' it's a term of type 2.ToDouble, change it to (int)2.ToDouble()
            Select Case Me.TermUpper.Chars(0)
                Case "0"c To "9"c
                    tempTerm = IntegerToCSharp(Term)
                    If Not Me.IsLastTerm Then
                        s = tempTerm
                        Return True
                    End If
            End Select

            'VB6 HANDLE INTERNATIONAL DECIMAL
            Dim lastpos As Integer = Me.TermUpper.Length - 1
            Select Case Me.TermUpper.Chars(lastpos)
                Case "D"c
                    If IsNumeric(Left(Me.TermUpper, lastpos)) AndAlso Not Me.TermUpper Like "&H*" Then
                        s = DecimalToCSharp(Term)
                        Return True
                    End If
            End Select
        End If

        Return False
    End Function

    ''' <summary>
    ''' Cache for AddParens; _AddParensSet is cleared by the Definition setter, so the cached
    ''' decision lasts until the next definition is assigned.
    ''' </summary>
    Private _AddParensReturnValue As Boolean
    Private _AddParensSet As Boolean
    Private _AddParens As Boolean

    ''' <summary>
    ''' Decides whether a reference needs "()" in C#; the first call stores the decision and later
    ''' calls replay it on the fresh text they pass in.
    ''' </summary>
    Private Function AddParens(ByRef s As String, ByVal def As IIdentifierDefinition, ByVal meIsFirstTerm As Boolean) As Boolean
        ' Replays the cached decision: "()" is appended again when it was added before, and the
        ' stored return value is returned.
        If _AddParensSet Then
            If _AddParens Then
                s &= "()"
            End If

            Return _AddParensReturnValue

        End If
        If Not def Is Nothing Then
            ' After AddressOf the name is a method group, so no parens are added but True is still
            ' returned, which makes ToTargetLanguage return the plain name at once.
            Dim prevToken As Token = Token.PrevLogicalToken
            If Not IsNothing(prevToken) AndAlso prevToken.IsAddressOfToken _
            Then
                _AddParens = False
                GoTo AddParens_Set
            End If


            ' Parens added for methods (specifically, difficulty with arguments and new operator)

            ' We really only care about this when we have functions, not subs nor constructors
            If def.IsMethod AndAlso _
                    ( _
                     Not def.IsSubNameToken OrElse _
                     (CType(def, SubNameToken).LogicalLine Is Nothing OrElse _
                      (Not CType(def, SubNameToken).LogicalLine().IsConstructorLine)) _
                    ) _
                Then

                Dim foundLocalVariableWithSameName As Boolean = False

                ' This is an alternate work-around for the "t()" issue, the next bit of code is very slow and this is much more effecient for the conversion process.
                Dim checkName As String = ""
                If def.IsRoutineNameToken Then
                    checkName = CType(def, RoutineNameToken).Value.ToUpper
                ElseIf def.IsExternalObject Then
                    Dim parts As String() = Split(def.FullName, ".")
                    checkName = parts(UBound(parts)).ToUpper
                End If
                ' For a term "Total" resolved to routine "GetTotal", checkName is "GETTOTAL", and
                ' a local declared as Total inside the same routine sets the flag.
                If checkName <> "" AndAlso TermUpper <> checkName AndAlso Not LogicalLine() Is Nothing AndAlso Not LogicalLine.ContainingRoutineLine Is Nothing Then
                    For Each variableDeclarationLine As VariableDeclarationLine In LogicalLine.ContainingRoutineLine.AllVariableDeclarationLines.Contents
                        For Each variableConstantDef As VariableConstantDefinition In variableDeclarationLine.Definitions.Contents
                            If CType(variableConstantDef, VariableDefinition).Name.Value.ToUpper = TermUpper Then
                                foundLocalVariableWithSameName = True
                            End If
                        Next
                    Next
                End If
                ' END OF WORK-AROUND


                If Not foundLocalVariableWithSameName AndAlso Not IsGenericMethodWithType(def) Then
                    _AddParens = True
                    s &= "()"
                Else
                    GoTo DontAddParens_NotSet
                End If
                GoTo AddParens_Set
            Else
                GoTo DontAddParens_NotSet
            End If
        Else
            ' Without a definition, parens are added only from name patterns in
            ' ShouldAddParensNoDef.
            If ShouldAddParensNoDef(s, meIsFirstTerm) Then
                _AddParens = True
                s &= "()"
                GoTo AddParens_Set
            End If
        End If

' Both exits store the result so the next call takes the cached path at the top.
DontAddParens_NotSet:
        _AddParens = False
        _AddParensReturnValue = False
        _AddParensSet = True
        Return False

AddParens_Set:
        _AddParensReturnValue = True
        _AddParensSet = True
        Return True
    End Function

    <MethodImpl(MethodImplOptions.AggressiveInlining)>
    Public Function IsGenericMethodWithType(ByVal def As IIdentifierDefinition) As Boolean
        If Not def.IsExternalObject Then Return False

        Dim args As Token = Token?.NextLogicalToken
        If args Is Nothing Then Return False

        If Not args.IsLeftParenToken() Then Return False

        If args.ToTargetLanguage("") <> "<" Then
            Return False
        End If
        Try
            ' DirectCast fails when the definition is not an ExternalMemberInfo and CType fails
            ' when the member is not a method; either exception is swallowed and False is
            ' returned.
            Dim member As MethodInfo = CType(DirectCast(def, ExternalMemberInfo).MemberInfo, MethodInfo)
            If member.IsGenericMethodDefinition Then
                Return True
            End If
        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Name-based rule for unresolved terms: a first term, or one following As, never gets parens.
    ''' </summary>
    Private Function ShouldAddParensNoDef(ByVal s As String, ByVal meIsFirstTerm As Boolean) As Boolean
        Dim prevTerm As Term = Me.PreviousTerm

        If prevTerm Is Nothing Then
            Return False
        ElseIf Not Me.Token Is Nothing Then
            Dim prevToken As Token = Me.Token.PrevLogicalToken

            If Not prevToken Is Nothing AndAlso prevToken.IsAsToken Then
                Return False
            End If
        End If

        If Not meIsFirstTerm AndAlso Not Me.Token.IsTypeNameToken Then
            ' These are well-known .NET methods that VB allows without parens but C# requires with
            ' them; they are matched only on non-first terms of tokens that are not type names.
            If s = "ToString" OrElse _
                s = "ToCharArray" OrElse _
                 s = "ToLower" OrElse _
                 s = "ToUpper" OrElse _
                 s = "ToShortDateString" OrElse _
                 s = "ToLongTimeString" OrElse _
                 s = "Trim" OrElse _
                 s = "ToArray" Then

                Return True
            End If
        End If

        ' Do this for ToList(), .Any(), .FirstOrDefault()... meaning: myIEnumerable.Count => myIEnumerable.Count()
        Dim prevDef As IIdentifierDefinition = prevTerm.Definition
        If Not prevDef Is Nothing AndAlso _
           Not prevDef.Type Is Nothing AndAlso _
           prevDef.Type.FullName = "System.Collections.IEnumerable" AndAlso _
           s = "Count" _
          Then

            Return True
        End If

        ' A Static local in an instance method, so each Term builds its own copy on first use;
        ' these names get parens only when the previous term is unresolved.
        Static linqMethodNames As String() = New String() {"ToList", "Any", "FirstOrDefault"}
        If prevDef Is Nothing Then
            For Each linqMethodName As String In linqMethodNames
                If linqMethodName = s Then
                    Return True
                End If
            Next
        End If

        Return False
    End Function

    ''' <summary>
    ''' Inside a Function or Property Get that generates a return variable, a use of the routine's
    ''' own name as its result is written as "returnValue"; calls, type uses and recursion keep the
    ''' name.
    ''' </summary>
    Private Function ChangeFunctionReturnVariable(ByRef s As String, ByVal l As LogicalLine, ByVal meIsFirstTerm As Boolean) As Boolean
        If l Is Nothing Then Return False

        Dim containingPropertyGetLine As PropertyGetLine = Nothing
        Dim containingFunctionLine As FunctionLine = Nothing

        Dim reallyContainingRoutineLine As AggregateLogicalLine = l.ContainingFunctionOrPropertyGetLine

        If Not reallyContainingRoutineLine Is Nothing Then
            If reallyContainingRoutineLine.IsFunctionLine Then
                containingFunctionLine = CType(reallyContainingRoutineLine, FunctionLine)
            ElseIf reallyContainingRoutineLine.IsPropertyGetLine Then
                containingPropertyGetLine = CType(reallyContainingRoutineLine, PropertyGetLine)
            Else
                ' The containing routine line is expected to be either a function or a property
                ' get line.
                ShouldntGetHere()
            End If
        End If

        ' functions
        If Not containingFunctionLine Is Nothing AndAlso _
           containingFunctionLine.GenerateReturnVariable AndAlso _
           containingFunctionLine.Name.Value.ToUpper = TermUpper Then
            ' For "Total.ToString" inside Function Total, Total is the first term but not the
            ' last, so the inner checks are skipped and it becomes "returnValue".
            If meIsFirstTerm Then
                If IsLastTerm AndAlso Token.IsIdentifierReferenceToken Then
                    Dim irt As IdentifierReferenceToken = Token
                    Dim prevToken As Token = irt.PrevLogicalToken

                    ' check for left paren + multiple calling args to handle recursive function calls where
                    ' the name of the function is only used as a type cast

                    'check if calling function recursively- i.e. refers to the Term 'as function name'
                    If irt.IsTypeNameToken _
                       OrElse _
                          ( _
                           Not prevToken Is Nothing AndAlso _
                           ( _
                            prevToken.IsAsToken OrElse _
                            prevToken.IsNewToken OrElse _
                            prevToken.IsOfToken OrElse _
                            prevToken.IsAddressOfToken()) _
                           ) _
                       Then
                        ' The name used as a type, or after As, New, Of or AddressOf, refers to
                        ' the routine itself, not its result.
                        Return False
                    End If

                    Dim nextToken As Token = irt.NextLogicalToken
                    ' Name( used without being assigned to is a call, not the return value.
                    If Not nextToken Is Nothing AndAlso nextToken.IsLeftParenToken AndAlso Not irt.IsAssignedTo Then
                        Return False
                    End If

                    If Not irt.CallingArguments Is Nothing AndAlso irt.CallingArguments.ContentsCount > 0 Then
                        If Not irt.IsAssignedTo() Then Return False
                    End If

                    ' A recursive call skips to the property section, and because only one of the
                    ' two containing lines is set there, that section then returns False.
                    If irt.IsRecursiveFunctionCall() Then
                        GoTo ContinueFunctionStuff
                    End If
                End If

                s = "returnValue"
                Return True
            Else
                ' A non-first term such as "x.Total" also lands in the property section, which
                ' requires a first term and so returns False.
                GoTo ContinueFunctionStuff
            End If
        End If
ContinueFunctionStuff:

        ' properties
        If Not containingPropertyGetLine Is Nothing AndAlso meIsFirstTerm Then
            If containingPropertyGetLine.GenerateReturnVariable Then
                Dim containingPropertyLine As PropertyLine = containingPropertyGetLine.ContainingPropertyLine
                If Not containingPropertyLine Is Nothing AndAlso _
                   containingPropertyLine.Name.Value.ToUpper = TermUpper Then


                    ' A first term that is not last, on a property without parameters, becomes
                    ' "returnValue" without the checks below.
                    If IsLastTerm OrElse containingPropertyLine.Arguments.ContentsCount > 0 Then
                        If Token.IsIdentifierReferenceToken Then
                            Dim irt As IdentifierReferenceToken = Token
                            ' Arguments on a reference to a property without parameters mean a
                            ' call, not the return value.
                            If (Not irt.CallingArguments Is Nothing AndAlso irt.CallingArguments.ContentsCount > 0) And containingPropertyLine.Arguments.ContentsCount <= 0 Then
                                Return False
                            Else
                                Dim prevToken As Token = irt.PrevLogicalToken
                                If irt.IsTypeNameToken OrElse (Not prevToken Is Nothing AndAlso (prevToken.IsAsToken OrElse prevToken.IsNewToken OrElse prevToken.IsOfToken OrElse prevToken.IsAddressOfToken())) Then
                                    Return False
                                End If
                            End If
                            Dim nextTok As Token = irt.NextLogicalToken
                            ' A following left paren on a property without parameters is also
                            ' treated as a call.
                            If Not nextTok Is Nothing AndAlso nextTok.IsLeftParenToken AndAlso containingPropertyLine.Arguments.ContentsCount = 0 Then
                                Return False
                            End If

                        End If
                    End If

                    s = "returnValue"
                    Return True
                End If
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Shared lookup of uppercase first terms that ChangeFirstTerm may map; only Contains is used,
    ''' so the value 0 is never read.
    ''' </summary>
    Private Shared _firstTerms As Hashtable
    Private Shared Property FirstTerms As Hashtable
        Get
            If _firstTerms Is Nothing Then
                _firstTerms = New Hashtable

                With _firstTerms
                    .Add("VALUE", 0)
                    .Add("ME", 0)
                    .Add("MYBASE", 0)
                    .Add("MYCLASS", 0)
                    .Add("BYTE", 0)
                    .Add("DATE", 0)
                    .Add("DATETIME", 0)

                    'C# has these data types as reserved words...
                    .Add("DECIMAL", 0)
                    .Add("DOUBLE", 0)
                    .Add("SINGLE", 0)
                    .Add("INTEGER", 0)
                    .Add("INT64", 0)
                    .Add("INT32", 0)
                    .Add("INT16", 0)
                    .Add("ULONG", 0)
                    .Add("USHORT", 0)
                    .Add("UINTEGER", 0)
                    .Add("CHAR", 0)
                    .Add("LONG", 0)
                    .Add("OBJECT", 0)
                    .Add("STRING", 0)
                    .Add("BOOLEAN", 0)
                    .Add("FALSE", 0)
                    .Add("TRUE", 0)

                    'Compatibility.VB6.Support
                    .Add("VB6", 0)

                    .Add("NOW", 0)
                End With
            End If
            Return _firstTerms
        End Get
        Set(value As Hashtable)
            _firstTerms = value
        End Set
    End Property


    Private _ChangeFirstTerm As String
    Private _ChangeFirstTermReturnValue As Boolean
    Private ChangeFirstTermSet As Boolean

    ''' <summary>
    ''' Maps keywords and VB type names in first position to C# forms; a True result makes
    ''' ToTargetLanguage return the text at once, while False lets rename and the later steps still
    ''' run.
    ''' </summary>
    Private Function ChangeFirstTerm(ByRef s As String, ByVal def As IIdentifierDefinition, ByVal meIsFirstTerm As Boolean, ByVal l As LogicalLine) As Boolean
        ' The cached text is returned regardless of the s passed in; the cache is reset by the
        ' Definition setter.
        If ChangeFirstTermSet Then
            s = _ChangeFirstTerm
            Return _ChangeFirstTermReturnValue
        Else

            ' Terms not in FirstTerms return here each time without being cached.
            If Not FirstTerms.Contains(TermUpper) Then
                Return False
            End If

            Dim retval As Boolean = True

            Select Case TermUpper
                Case "STRING"
                    s = TargetStringType
                Case "ME"
                    ' "Me" keeps its text inside an aggregate name or when the first term is
                    ' bracketed; otherwise it becomes TargetMeKeyword.
                    If Me.Token.IsAggregateNameToken OrElse (meIsFirstTerm AndAlso Me.Token.Terms.FirstTermHasBrackets) Then
                        s = Term ' Keep "Me" as "Me" for: New Me.Term.. or var_name.GetType(Me.TERM..)
                        Exit Select
                    End If
                    s = TargetMeKeyword

                    ' When the next term is Shared (its definition says so, or the project's only
                    ' identifier with that name is a Shared variable), "Me" is replaced by the
                    ' containing class's C# name, so Me.Counter becomes a class-qualified access.
                    If Not IsLastTerm AndAlso Me.Token.IsIdentifierReferenceToken Then
                        Dim next_Term As Term = NextTerm()
                        Dim isSharedCall As Boolean = False
                        If next_Term.Definition IsNot Nothing AndAlso next_Term.Definition.IsShared() Then
                            isSharedCall = True
                        ElseIf Project() IsNot Nothing AndAlso _
                               Project.AllIdentifiers IsNot Nothing AndAlso _
                               next_Term.Term IsNot Nothing Then
                            ' The project-wide identifier table is looked up by the next term's
                            ' uppercase text; a missing entry leaves sameNamed Nothing.
                            Dim sameNamed As SameNamedIdentifierTokenCollection = CType(Project.AllIdentifiers.Contents(next_Term.Term.ToUpper), SameNamedIdentifierTokenCollection)
                            If sameNamed IsNot Nothing AndAlso sameNamed.ContentsCount = 1 AndAlso sameNamed.Contents(0).IsVariableNameToken AndAlso CType(sameNamed.Contents(0), VariableNameToken).IsShared Then
                                isSharedCall = True
                            End If
                        End If
                        If isSharedCall AndAlso Not LogicalLine() Is Nothing Then ' Use CurrentClassName for Shared method calls.....
                            Dim className As String = LogicalLine().ContainingClassLine(Nothing).Name.ToTargetLanguage("")
                            s = className
                        End If
                    End If

                Case "MYBASE"
                    If Me.Token.IsAggregateNameToken OrElse (meIsFirstTerm AndAlso Me.Token.Terms.FirstTermHasBrackets) Then
                        s = Term
                        Exit Select
                    End If
                    s = TargetMyBaseKeyword
                Case "MYCLASS"
                    If Me.Token.IsAggregateNameToken OrElse (meIsFirstTerm AndAlso Me.Token.Terms.FirstTermHasBrackets) Then
                        s = Term
                        Exit Select
                    End If
                    s = TargetMyClassKeyword
                Case "BYTE"
                    s = TargetByteType
                Case "DATE"
                    ' A Date argument or property, now or in any earlier definition, keeps its own
                    ' name and returns False so later steps run.
                    If IsArgumentOrProperty() Then
                        s = Term
                        retval = False
                        Exit Select
                    End If
                    s = "DateTime"
                Case "DATETIME"
                    ' DateTime keeps its name only when its current definition is an argument.
                    If Not def Is Nothing AndAlso def.IsArgumentNameToken Then
                        s = Term
                        retval = False
                        Exit Select
                    End If
                    s = "DateTime"

                    ' types that map to C# equivalents
                Case "DECIMAL"
                    s = "decimal"
                Case "DOUBLE"
                    s = "double"
                Case "SINGLE"
                    s = "float"
                Case "INTEGER"
                    s = "int"
                Case "INT64"
                    s = "long"
                Case "INT32"
                    s = "int"
                Case "INT16"
                    s = "short"
                Case "ULONG"
                    s = "UInt64"
                Case "USHORT"
                    s = "UInt16"
                Case "UINTEGER"
                    s = "UInt32"
                Case "CHAR"
                    s = "char"
                Case "LONG"
                    s = "long"

                Case "BOOLEAN"
                    s = TargetBooleanType

                Case "FALSE"
                    s = "false"
                Case "TRUE"
                    s = "true"

                ' VALUE always returns False. It becomes "value" only for PROPERTY_SET_VALUE
                ' inside a property line that is being converted; a read of a property with
                ' parameters becomes a get_ call.
                Case "VALUE" ' SPECIAL PARAMETER USED IN GETTERS/SETTERS IN VB.NET
                    If ResolutionType = ModResolutionTypes.ResolutionType.PROPERTY_SET_VALUE AndAlso Not l Is Nothing AndAlso Not l.ContainingPropertyLine Is Nothing AndAlso l.ContainingPropertyLine.ShouldConvertToTargetLanguage Then
                        s = "value"
                    End If

                    If Not def Is Nothing AndAlso def.IsPropertyNameToken Then
                        Dim propertyNameToken As PropertyNameToken
                        propertyNameToken = CType(def, PropertyNameToken)
                        If Not propertyNameToken.Arguments Is Nothing AndAlso propertyNameToken.Arguments.ContentsCount > 0 AndAlso Token.IsIdentifierReferenceToken AndAlso Not Token.AsIdentifierReferenceToken().IsAssignedTo Then
                            s = "get_" & propertyNameToken.ToTargetLanguage("")
                        End If
                    End If

                    retval = False

                    'Reserved Objects
                Case "OBJECT"
                    s = TargetObjectClass

                    ' VB Namespaces that don't map to C# naming
                Case "VB6"
                    ' VB6 keeps its text when it has a definition or was not resolved as an
                    ' external assembly namespace; retval stays True there, so ToTargetLanguage
                    ' returns that text at once without applying any rename.
                    If Not def Is Nothing Then
                        s = Term
                        Exit Select
                    End If

                    If ResolutionType <> ModResolutionTypes.ResolutionType.EXTERNAL_ASSEMBLY_NAMESPACE Then
                        s = Term
                        Exit Select
                    End If

                    If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2010OrGreater Then
                        s = "Microsoft.VisualBasic.Compatibility.VB6.Support"
                    Else
                        s = "Microsoft.VisualBasic.Compatibility.VB6"
                    End If

                    'special VB.NET functions
                Case "NOW"
                    If IsNowAVariable(Me.Token) Then
                        s = Term
                    Else
                        s = "DateTime.Now"
                    End If
                ' Any key without its own case keeps its text and returns False.
                Case Else
                    s = Term
                    retval = False
            End Select

            ' Stores both the text and the result, so every later call for this definition gives
            ' the same answer.
            ChangeFirstTermSet = True

            _ChangeFirstTermReturnValue = retval
            _ChangeFirstTerm = s

            Return retval
        End If

    End Function

    ''' <summary>
    ''' Looks at the current definition first and then at every earlier definition, so a term that
    ''' was ever resolved as an argument or property counts.
    ''' </summary>
    Private Function IsArgumentOrProperty() As Boolean
        If Me.Definition Is Nothing Then
            Return False
        End If

        If Me.Definition.IsArgumentNameToken OrElse Me.Definition.IsPropertyNameToken Then
            Return True
        End If

        For Each def As IIdentifierDefinition In Me.PreviousDefinitions
            If (Not def Is Nothing) Then
                If def.IsArgumentNameToken OrElse def.IsPropertyNameToken Then
                    Return True
                End If
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Within VB.NET, you can assign a value to NOW, hence it is a variable.  It is usually not though.  We need to handle both cases.
    ''' </summary>
    ''' <param name="nowToken"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsNowAVariable(ByVal nowToken As Token) As Boolean
        Try
            If nowToken.IsIdentifierReferenceToken Then
                Dim idef As IIdentifierDefinition = CType(nowToken, IdentifierReferenceToken).FirstTerm.Definition
                If Not idef Is Nothing Then
                    If idef.IsVariableNameToken OrElse idef.IsArgumentNameToken Then
                        Return True
                    End If
                End If
            End If

            If nowToken.IsArgumentNameToken Then
                Return True
            End If

            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    Private Sub ConvertXmlAxis(ByRef s As String)
        ' only one test first, it's probably faster
        If "@<".IndexOf(s.Chars(0)) = -1 Then
            Exit Sub
        End If

        'don't use LINQ to XML axis unless the term begins with @ or <
        If s Like "@*" Then
            ' "@id" becomes Attributes("id").First().Value.
            s = "Attributes(""" & Mid(s, 2) & """).First().Value"
        End If
        ' Mid removes the angle brackets: "<book>" has length 6, so Mid from 2 for 4 characters
        ' gives "book".
        If s Like "<*>" Then
            ' if the first term has no name, then use Descendants(), otherwise use Elements(...). When we're referencing the value of a specific element then use Element() instead of Elements()
            If PreviousTerm.Term = "" Then
                s = "Descendants(""" & Mid(s, 2, s.Length - 2) & """)"
            Else
                Dim elementCall As String = "Elements"
                If Not NextTerm() Is Nothing Then
                    If NextTerm.TermUpper = "VALUE" Then
                        Dim prevTerm As Term = PreviousTerm()
                        ' In x.<book>.Value the single-element form Element("book") is used; after
                        ' another element step such as <a>.<book>.Value it stays Elements.
                        If prevTerm Is Nothing OrElse Not prevTerm.Term Like "<*>" Then
                            elementCall = "Element"
                        End If
                    End If
                End If
                s = elementCall & "(""" & Mid(s, 2, s.Length - 2) & """)"
            End If
        End If
    End Sub

    Public Function IsLastTerm() As Boolean
        ' Depends on Index matching this term's position in Token.Terms; Token must not be
        ' Nothing.
        Return Index = Token.Terms.ContentsCount - 1
    End Function

    Public Function IsFirstTerm() As Boolean
        Return Index = 0
    End Function

    Public Function IsSecondTerm() As Boolean
        Return Index = 1
    End Function

    ''' <summary>
    ''' True only when a definition exists and reports itself as a default property.
    ''' </summary>
    Public Function ReferencesDefaultProperty() As Boolean
        Dim idef As IIdentifierDefinition
        idef = Me.Definition

        If IsNothing(idef) Then
            Return False
        ElseIf idef.IsDefaultProperty Then
            Return True
        End If

        Return False
    End Function

    ' This is called to see if we have the right definition selected for this term.  It might be the wrong class comming in from the cached symbol table...
    Public Function CanAssignDefinition(ByVal d As IIdentifierDefinition) As Boolean
        If IsNothing(d) Then
            Return False
        End If

        'If, Sub, Class statement identifiers
        Dim idt As Token
        idt = Me.Token

        '=========================================================================================================
        '=========================================================================================================
        '=========================================================================================================
        ' This is probably the biggest block of code which should not exist but has to... 
        ' Okay, so there are inconsistencies in the symbol database, and there are some gaps in the rules put in theplace for functionality which hasn't been 
        ' implemented yet...  Anyway, the code below might prevent you from adding something new which you need to do.  But just add back after...  :p
        '=========================================================================================================
        '=========================================================================================================
        '=========================================================================================================

        ' I have to add a hack for this bug:
        ' Namespace Win32.Microsoft.Win32 : Class SafeRegistryHandle:End Class: End Namespace
        If idt.IsInterfaceReferenceToken AndAlso _
           d.IsTokenDefinition AndAlso _
           CType(d, Token).IsInterfaceNameToken Then

            Return True
        End If

        Try
            ' An interface reference to a member declared on an interface type is also accepted;
            ' any exception from the reflection chain is swallowed and the checks go on.
            If Not (d.IsTokenDefinition AndAlso CType(d, Token).IsNamespaceNameToken) AndAlso _
               (idt.IsInterfaceReferenceToken AndAlso TypeOf (d) Is ExternalMemberInfo AndAlso CType(d, ExternalMemberInfo).MemberInfo.DeclaringType.IsInterface) Then

                Return True
            End If
        Catch ex As Exception
            ' Just swallow the exception for this error and set it to be false instead
        End Try

        'interface name must line up
        If idt.IsIdentifierReferenceToken Then
            Dim ll As LogicalLine = idt.LogicalLine()
            ' On an Inherits line, a NotInheritable class and the class doing the inheriting are
            ' both rejected as base types.
            If Not ll Is Nothing AndAlso ll.IsInheritsLine Then
                If Not d.LogicalLine Is Nothing AndAlso d.LogicalLine.IsClassLine Then
                    Dim cl As ClassLine = d.LogicalLine
                    If Not cl.Modifiers Is Nothing AndAlso cl.Modifiers.IsNotInheritable Then
                        Return False
                    End If
                    Dim iheritsLine As InheritsLine = ll
                    If Not iheritsLine.ContainingClassLine(Nothing) Is Nothing AndAlso d Is iheritsLine.ContainingClassLine(Nothing).Name Then
                        'cannot inherit from self
                        Return False
                    End If
                End If
            End If
        Else
            ' Tokens that are not identifier references skip the type-specific rules below.
            GoTo ContinueWithKeys
        End If


        ' Problem: Token.IsTypeName applies to NewToken as well as ClassNameToken.  This makes it so we 
        ' cast idt to IdentifierReferenceToken after the use of IsTypeName
        Dim irt As IdentifierReferenceToken = idt

        Try
            If Not d Is Nothing AndAlso _
               d.IsExternalObject AndAlso _
               Not idt Is Nothing AndAlso _
               Not idt.PrevLogicalToken Is Nothing AndAlso _
               Not idt.PrevLogicalToken Is Nothing AndAlso _
               idt.PrevLogicalToken.IsNewToken AndAlso _
               d.IsExternalObject AndAlso _
               Not CType(d, ExternalObject).IsExternalMemberInfo Then

                ' After New, an abstract external type that is not a COM import is rejected
                ' because it cannot be created; exceptions are reported and the checks continue.
                Dim bla As ExternalType = d
                If Not bla.m_Type Is Nothing AndAlso _
                   bla.m_Type.IsAbstract AndAlso _
                   Not bla.m_Type.IsImport Then

                    'cannot create an object for an abstract class
                    Return False
                End If
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try


        ' A namespace cannot be the last term of a reference.
        If Me.IsLastTerm AndAlso d.IsTokenDefinition AndAlso CType(d, Token).IsNamespaceNameToken Then
            Return False
        ElseIf d.IsTokenDefinition AndAlso CType(d, Token).IsLabelIdentifierToken AndAlso Not Me.Token Is Nothing Then
            Dim prevToken As Token = Me.Token.PrevLogicalToken

            If prevToken Is Nothing Then
                Return False
            ElseIf prevToken.IsGotoToken Then
                Return True
            Else
                Return False
            End If
        ElseIf d.IsTypeDefinition Then
            Try
                ' An enum with calling arguments is rejected; otherwise enums go straight to the
                ' shared checks.
                If d.IsEnumNameToken Then
                    If irt.HasCallingArguments Then
                        Return False
                    End If
                    GoTo ContinueWithKeys
                End If
            Catch
            End Try

            If idt.IsTypeNameToken AndAlso d.IsArgumentNameToken Then
                Return False
            ElseIf irt.IsTypeReference OrElse Me.IsFirstTerm OrElse Not IsNothing(Me.PreviousTerm.Definition) AndAlso Me.PreviousTerm.Definition.IsTypeDefinition OrElse Me.PreviousTerm.IsNamespace Then
                GoTo ContinueWithKeys
            End If

            ' accept non-Shared function calls for "Dim var As IDENTIFIER = ..." where IDENTIFIER is a type name (even if it isn't fully qualified)
            ' reject subroutine calls in any case except for "Dim var As New IDENTIFIER"
            Return False
        End If

        If (d.IsTokenDefinition AndAlso CType(d, Token).LogicalLine().IsInterfaceMemberLine AndAlso Me.Token.IsInterfaceReferenceToken) Then
            GoTo ContinueWithKeys
        End If

        ' An argument definition is accepted only inside the routine that declares it.
        If d.IsArgumentNameToken AndAlso Not irt.LogicalLine Is Nothing AndAlso Not d.LogicalLine Is Nothing Then
            ' make sure this token is assigned to d (ArgumentNameToken is a subroutine name)
            Dim containingSL As RoutineLineAbstract
            containingSL = irt.LogicalLine.ContainingRoutineLine()

            If (Not d.LogicalLine Is containingSL) Then
                Return False
            End If
        End If

        If irt.IsTypeReference Then
            Return False
        End If

' Shared checks for every candidate that was not accepted or rejected above.
ContinueWithKeys:

        Dim pd As IIdentifierDefinition
        ' A candidate with the same FullName as any earlier definition is rejected, so repeated
        ' resolution moves on to a different candidate.
        For Each pd In Me.PreviousDefinitions
            If pd.FullName = d.FullName Then
                Return False
            End If
        Next

        'casting to a type doesn't require the nonshared method rule
        If Me.Token.IsTypeNameToken AndAlso d.FullName Like "Microsoft.VisualBasic.*" Then
            Dim TT As TypeNameToken = Me.Token
            If TT.CallingArguments IsNot Nothing AndAlso _
                TT.CallingArguments.ContentsCount > 0 Then
                ' have args
                Dim aa As CallingArgumentTokenCollection = TT.CallingArguments(0)
                If (aa IsNot Nothing) AndAlso (aa.First.IsOfToken) Then
                    ' Extended cast type
                    Return False
                End If
            End If
        End If

        ' accept non-Shared variable references within Shared methods (but outside of a subroutine)

        ' added to ensure assigned definition lines up with the correct line

        '==================================================================================
        '==================================================================================
        '==================================================================================
        ' I need to leave this block of code in here for now ... look to fix it after I understand why it is here.
        '==================================================================================
        '==================================================================================
        '==================================================================================
        If d.IsVariableNameToken AndAlso Not d.LogicalLine Is Nothing AndAlso Not Me.LogicalLine Is Nothing Then
            Dim dfnRoutineLine As RoutineLineAbstract
            Dim termRoutineLine As RoutineLineAbstract

            dfnRoutineLine = d.LogicalLine.ContainingRoutineLine()
            termRoutineLine = Me.LogicalLine.ContainingRoutineLine()

            If Not dfnRoutineLine Is Nothing AndAlso _
               Not termRoutineLine Is Nothing AndAlso _
               Not dfnRoutineLine Is termRoutineLine Then

                Return False
            End If
        End If

        ' make sure this variable has not already been defined in the same routine (e.g. subroutine line or subroutine block)
        ' should check for access to static/shared functions from variables with the same name  
        If Me.PreviousDefinitions.Count > 0 Then
            Dim lastPrevDef As IIdentifierDefinition = CType(Me.PreviousDefinitions(Me.PreviousDefinitions.Count - 1), IIdentifierDefinition)
            If lastPrevDef.IsVariableNameToken Then
                Dim rL_PrevDef As RoutineLineAbstract = lastPrevDef.LogicalLine.ContainingRoutineLine()

                If Me.LogicalLine.ContainingRoutineLine() Is rL_PrevDef Then
                    Return False
                End If
            End If
        End If


        ' only apply the non-Shared variable inside Shared method rule to unqualified references
        ' reject var.MemberReference where var is a previously defined variable name (we want to reject members of the wrong class since they will have to go last in a long dot chain)
        If d.IsVariableNameToken AndAlso idt.IsTypeNameToken Then
            Return False
        ElseIf d.IsExternalObject AndAlso TypeOf d Is ExternalMemberInfo Then
            ' don't allow external members without calling arguments when variables are expected
            Try
                ' External fields cannot take calling arguments; a reflection failure here is
                ' ignored.
                If CType(d, ExternalMemberInfo).MemberInfo.MemberType = System.Reflection.MemberTypes.Field Then
                    If Me.CallingArgumentCount > 0 Then
                        ' reject fields with arguments
                        Return False
                    End If
                End If
            Catch
                ' do nothing!
            End Try
        End If

        If Not IsCompatibleArgumentCount(d) Then
            Return False
        End If


        Return True
    End Function

    ''' <summary>
    ''' Checks whether d can take this term's calling arguments: matching argument lists, indexable
    ''' types, arrays and constructors are accepted. Nothing and any exception count as compatible.
    ''' </summary>
    Private Function IsCompatibleArgumentCount(ByVal d As IIdentifierDefinition) As Boolean
        Try
            If d Is Nothing Then
                Return True
            End If

            Dim type As IIdentifierDefinition = d.Type()

            'get the type of the variable and the typename of that type
            Dim typeTypeName As TypeNameToken = Nothing
            Dim typeDefenition As IIdentifierDefinition = Nothing

            Dim typeArguments As ArgumentDefinitionCollection
            typeArguments = d.Arguments

            Dim callingArgCount As Integer
            callingArgCount = Me.CallingArgumentCount

            ' For a type name token that is not a class name, its definition is fetched so that a
            ' default property on it can be checked below.
            If type IsNot Nothing _
               AndAlso type.IsTypeNameToken _
               AndAlso Not type.IsClassNameToken _
            Then
                'check for int()... 
                typeTypeName = CType(type, TypeNameToken)
                typeDefenition = typeTypeName.Definition()
            End If

            ' look for the whole type
            If Not typeTypeName Is Nothing _
               AndAlso typeDefenition Is Nothing _
               AndAlso typeTypeName IsNot Me.Token _
            Then
                ' An unresolved type name is resolved here as a side effect, unless it is this
                ' term's own token.
                typeTypeName.ResolveIdentifier(True)
            End If

            ' if there is a type and it allows an index then return true
            If Not typeArguments Is Nothing _
               AndAlso typeArguments.CompatibleWithCount(callingArgCount) Then
                Return True
            End If


            ' No argument list and no calling arguments is a plain reference.
            If typeArguments Is Nothing AndAlso callingArgCount = 0 Then
                ' no argument list
                ' and currently there are no calling arguments
                Return True
            End If

            Dim prevToken As Token = Token.PrevLogicalToken()

            Dim type2 As System.Type = Nothing
            Dim externalMI As ExternalMemberInfo = Nothing
            Dim variableName As VariableNameToken = Nothing
            Dim variableTypeName As IIdentifierDefinition = Nothing
            Dim variableTypeDef As IIdentifierDefinition = Nothing

            ' After AddressOf the argument count is not checked.
            If Not prevToken Is Nothing AndAlso prevToken.IsAddressOfToken() Then
                'vb6 addressof can be a complex anonymous delegate assignment... results in "ParseExpression Failed" for the right parens token ")"
                'e.g. me.Form1 = new System.EventHandler(addressof me.Form1_Load)
                Return True
            End If

            If d.IsExternalObject AndAlso _
                CType(d, ExternalObject).IsExternalMemberInfo Then

                externalMI = CType(d, ExternalMemberInfo)
            End If

            If d.IsVariableNameToken Then
                variableName = CType(d, VariableNameToken)
                variableTypeName = CType(variableName, VariableConstantNameToken).Type
                If variableTypeName.IsTypeNameToken Then
                    variableTypeDef = CType(variableTypeName, TypeNameToken).Definition
                End If
            End If

            If d.IsExternalObject AndAlso _
                CType(d, ExternalObject).IsExternalType Then

                type2 = CType(d, ExternalType).m_Type
            End If

            ' With calling arguments, a default property on the type, the type's definition or the
            ' variable's type definition, an indexable external member, or an array variable makes
            ' the arguments an index.
            If callingArgCount > 0 Then
                If Not type Is Nothing Then

                    ' indexable types
                    If type.DefaultPropertyName() <> "" Then
                        Return True
                    End If
                    If Not typeDefenition Is Nothing AndAlso typeDefenition.DefaultPropertyName() <> "" Then
                        Return True
                    End If
                    If Not variableTypeDef Is Nothing AndAlso variableTypeDef.DefaultPropertyName() <> "" Then
                        Return True
                    End If
                    If externalMI IsNot Nothing AndAlso externalMI.IsIndexable Then
                        Return True
                    End If

                    ' I am not sure how to integrate ALL the above with this... I am going to just get this going for now.
                    If variableName IsNot Nothing AndAlso CType(variableName, VariableConstantNameToken).IsArray Then
                        Return True
                    End If

                End If


                ' objects which can be 'newed'
                If Not prevToken Is Nothing AndAlso prevToken.IsNewToken Then

                    If d.IsClassNameToken Then
                        Return True
                    End If

                    If d.IsTokenDefinition AndAlso CType(d, Token).IsStructureNameToken Then
                        Return True
                    End If

                    If Not type2 Is Nothing AndAlso (type2.IsClass OrElse type2.IsAnsiClass) Then
                        Return True
                    End If

                End If
            End If


            ' For example, a term used as x(1) whose definition has no argument list, no indexable
            ' type and no New before it is rejected.
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return True
        End Try
    End Function

    Public Function IsMyClassTerm() As Boolean
        If Me.TermUpper = "MYCLASS" Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Returns Nothing for the first term; relies on Index being this term's position.
    ''' </summary>
    Public Function PreviousTerm() As Term
        If Me.Index = 0 Then
            Return Nothing
        End If

        Return Me.Token.Terms.Item(Me.Index - 1)
    End Function

    ''' <summary>
    ''' Returns Nothing for the last term.
    ''' </summary>
    Public Function NextTerm() As Term
        Dim count As Integer = Me.Token.Terms.ContentsCount()

        If Me.Index = count - 1 Then
            Return Nothing
        End If

        Return Me.Token.Terms.Item(Me.Index + 1)
    End Function

    Private _LogicalLine As LogicalLine
    ''' <summary>
    ''' Only this method sets _LogicalLine, so after the first non-null result later changes to the
    ''' token's line are not seen.
    ''' </summary>
    Public Function LogicalLine() As LogicalLine
        If Me._LogicalLine Is Nothing Then
            Me._LogicalLine = Me.Token.LogicalLine
        End If

        Return Me._LogicalLine
    End Function

    ''' <summary>
    ''' Only the last term of an identifier reference carries the token's calling arguments: in
    ''' a.b(1), b has them and a gets Nothing; exceptions also give Nothing.
    ''' </summary>
    Public Function CallingArguments() As ArgumentCollection
        Dim t As IdentifierReferenceToken
        Try
            If Not IsLastTerm() Then
                Return Nothing
            ElseIf Not Token.IsIdentifierReferenceToken Then
                Return Nothing
            Else
                t = CType(Me.Token, IdentifierReferenceToken)
                Return t.CallingArguments
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Turns a missing argument collection or an exception into 0.
    ''' </summary>
    Public Function CallingArgumentCount() As Integer
        Dim ta As ArgumentCollection
        Try
            ta = CallingArguments()
            If IsNothing(ta) Then
                Return 0
            Else
                Return ta.ContentsCount
            End If
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Writes m_Definition directly, bypassing the setter, so the copy gets no history, reference
    ''' registration or casing change; Token is shared and Index is not copied, so the copy reports
    ''' itself as the first term.
    ''' </summary>
    Public Function CopyForCache() As Term
        Dim t As Term
        t = New Term
        t.m_Definition = Definition
        t.Term = Term
        t.ResolutionType = ResolutionType
        t.TermRenamed = TermRenamed
        t.IsNamespace = IsNamespace
        t.Identifier = Identifier
        t.Token = Me.Token
        Return t
    End Function

    ''' <summary>
    ''' Definition is assigned first, so that the setter's history and reference updates happen, and
    ''' then the cached Term and TermRenamed overwrite any casing or rename the setter copied.
    ''' </summary>
    Public Sub CopyFromCache(ByVal t As Term)
        Definition = t.Definition
        Term = t.Term
        ResolutionType = t.ResolutionType
        TermRenamed = t.TermRenamed
        IsNamespace = t.IsNamespace
        Identifier = t.Identifier
    End Sub

    Public Function PopulateFromNamespaceCache(ByVal identifier As String) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' True when this term resolves to a class declared on a Windows Forms class line and its text
    ''' equals the class name, ignoring case; exceptions are reported with the project and give
    ''' False.
    ''' </summary>
    Public Function IsFormName() As Boolean
        Try
            Dim idef As IIdentifierDefinition = Definition
            If idef Is Nothing Then
                'do nothing
            ElseIf idef.IsClassNameToken Then
                Dim idt As ClassNameToken
                idt = CType(idef, ClassNameToken)
                If idt.LogicalLine.IsClassLine AndAlso _
                   CType(idt.LogicalLine, ClassLine).IsWindowsForm AndAlso _
                   TermUpper = idt.Value.ToUpper Then
                    Return True
                End If
            End If
            Return False
        Catch ex As Exception
            HandleException(Project, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing when the term has no token.
    ''' </summary>
    Public Function Project() As VBProjectFile
        Dim d As Token = Me.Token
        If d Is Nothing Then
            Return Nothing
        End If
        Return d.Project
    End Function

    Public Function IsShared() As Boolean
        If Me.Definition Is Nothing Then
            Return False
        End If

        Return Me.Definition.IsShared
    End Function

    ''' <summary>
    ''' Returns True when no direct assignment to this term is found between its line and vd's
    ''' declaration.
    ''' </summary>
    Public Function IsUsedBeforeInitialized(ByVal vd As VariableDefinition) As Boolean
        ' In a different routine than the declaration nothing can be judged, so False is returned.
        If Not Me.LogicalLine Is Nothing AndAlso Not Me.LogicalLine.ContainingRoutineLine Is Nothing AndAlso Not Me.LogicalLine.ContainingRoutineLine Is vd.Line.ContainingRoutineLine Then
            Return False
        End If

        ' A term that is itself being assigned on its own line is initializing, not being used.
        If Not Me.LogicalLine Is Nothing AndAlso Me.LogicalLine.IsAssignmentLine AndAlso CType(Me.LogicalLine, AssignmentLine).IsDirectlyAssignedToTerm(Me) Then
            Return False
        End If

        Dim vdLineNumber As Integer = vd.Line.LineNumber
        Dim currentLogicalLine As LogicalLine = Me.LogicalLine

        ' parent needs to be still accessed when we reach vd's parent since we look to see if currentLogicalLine.Parent isn't vdParent.Parent before moving to the next position
        Dim parent As AggregateLogicalLine = Me.LogicalLine.Parent

        'loop from Me to vd, looking for and initialization for this term.  
        Do While Not currentLogicalLine Is Nothing AndAlso currentLogicalLine.LineNumber > vdLineNumber
            If currentLogicalLine.IsAssignmentLine AndAlso _
               CType(currentLogicalLine, AssignmentLine).IsDirectlyAssignedToTerm(Me) Then

                'we have found an initialization
                Return False
            End If

            ' The inner loop picks the next line to examine: it keeps only lines at the current
            ' nesting level or in enclosing blocks, so an assignment inside an earlier nested
            ' block such as an If does not count as initialization.
            Do
                ' move to the next PreviousLogicalLine
                currentLogicalLine = currentLogicalLine.PreviousLogicalLine

                'if we hit the top of a block, just jump to the beginning
                If currentLogicalLine Is Nothing Then
                    ' we reached the first line
                    Exit Do
                ElseIf currentLogicalLine.IsCaseLine Then
                    currentLogicalLine = currentLogicalLine.Parent
                    parent = currentLogicalLine.Parent
                ElseIf currentLogicalLine.IsCatchLine Then
                    currentLogicalLine = currentLogicalLine.Parent
                    parent = currentLogicalLine.Parent
                Else
                    ' From a Finally line the walk climbs to its parent; through a Catch it climbs
                    ' once more to the enclosing block, and at a Try line only the tracked parent
                    ' changes.
                    If currentLogicalLine.IsFinallyLine() Then
                        'Finally && Catch
                        currentLogicalLine = currentLogicalLine.Parent
                        If currentLogicalLine.IsCatchLine Then
                            ' a try line will always come before the corresponding catch line(s), so if we're already past this Try-Catch-Finally block, there's no chance that we will see it for the first time once we hit the try line instead of resuming the do-while loop on the catch line
                            currentLogicalLine = currentLogicalLine.Parent
                            parent = currentLogicalLine.Parent
                            Continue Do
                        ElseIf currentLogicalLine.IsTryLine Then
                            ' the line number may not change, but we'll never see the try line again, so remap the parent and skip it
                            parent = currentLogicalLine.Parent
                            Continue Do
                        End If
                    End If

                    ' A line whose parent is the tracked block is at the right level and is
                    ' examined by the outer loop.
                    If currentLogicalLine.Parent Is parent Then
                        Exit Do
                    ElseIf currentLogicalLine Is parent Then ' if we are starting with a child of parent, then parent will be the first currentLogicalLine
                        ' Stepping onto the tracked block's own opening line means leaving it, so
                        ' the tracked level moves one block outwards and the step repeats.
                        parent = currentLogicalLine.Parent
                    Else ' currentLogicalLine.Parent IsNot parent AndAlso parent IsNot currentLogicalLine
                        ' A line nested deeper than the tracked level is replaced by its parent,
                        ' and stepping continues from there.
                        currentLogicalLine = currentLogicalLine.Parent
                    End If
                End If
            Loop
        Loop

        ' The declaration line or the first line was reached without finding a direct assignment.
        Return True
    End Function

End Class
