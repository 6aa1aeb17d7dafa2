''' <summary>
''' Splits a dotted identifier into an ordered array of Term objects and rebuilds it as
''' target-language text. The constructor strips brackets and trailing type characters, detects a
''' leading Global segment and reserved-word names, and stores each split array in the shared
''' TermArray so a repeated identifier is not split again. ToTargetLanguage walks the terms in
''' order, qualifying terms with module names taken from each term's definition, while a set of
''' segments already written keeps a module from being inserted twice. Add and Remove edit the array
''' but leave each Term's Index unchanged, so RenumberTerms realigns them.
''' </summary>
Public NotInheritable Class TermCollection
    Inherits VBConverterObject

    ''' <summary>
    ''' Set when the name, or its first dotted segment, needs the target's special-name prefix;
    ''' ToTargetLanguage then writes TargetSpecialChar first, unless the name is global or inside an
    ''' attribute.
    ''' </summary>
    Public IsSpecialName As Boolean = False
    ''' <summary>
    ''' True only when a leading Global segment was stripped, so the output starts with "global::".
    ''' </summary>
    Public IsGlobal As Boolean
    ''' <summary>
    ''' Starts as an empty array so the count and lookup helpers work on a collection built with the
    ''' parameterless constructor.
    ''' </summary>
    Public Contents As Term() = {}
    Private Brackets() As Char = {"["c, "]"c}
    ''' <summary>
    ''' Shared cache of split term arrays, keyed by the raw identifier text, with a "global::" prefix
    ''' when a leading Global segment may be stripped for the token's project. The default Hashtable
    ''' compares keys case-sensitively, so "Foo.Bar" and "foo.bar" are split and stored separately.
    ''' </summary>
    Public Shared TermArray As New Hashtable()
    ''' <summary>
    ''' Set only when the raw identifier begins with "["; no other member shown here reads it.
    ''' </summary>
    Public FirstTermHasBrackets As Boolean
    ''' <summary>
    ''' Computed lazily: the first GetModuleName call that needs it asks the project whether any
    ''' identifier is named Conversion, and conversionChecked keeps that answer for every later call
    ''' in the process, whatever the project.
    ''' </summary>
    Shared conversionInProject As Boolean = False
    Shared conversionChecked As Boolean = False


    ''' <summary>
    ''' Leaves Contents empty; CopyForCache uses it to build a collection term by term through Add.
    ''' </summary>
    Sub New()
    End Sub

    ''' <summary>
    ''' First sets the name flags from brackets and reserved words, then takes the split array from
    ''' the cache or builds it, and finally wraps each piece in a Term numbered by its position.
    ''' </summary>
    Sub New(ByVal identifier As String, Optional ByVal token As IdentifierToken = Nothing)
        MyClass.New()

        ' A null or empty identifier leaves Contents empty and every flag False.
        If identifier Is Nothing OrElse identifier = "" Then Exit Sub

        ' Brackets are removed before any test, so "[a].b" is checked as "a.b".
        If (Not identifier Is Nothing) AndAlso (identifier.IndexOfAny(Brackets) > -1) Then  'string contains [ or ]
            Dim term As String = Replace(Replace(identifier, "[", ""), "]", "")
            ' Only a bracket at the very start marks the first term; the first dotted segment of
            ' the cleaned text is then checked as a reserved word.
            If (Not identifier Is Nothing) AndAlso (identifier.Substring(0, 1) = "[") Then
                FirstTermHasBrackets = True
                If ModCommon.IsCSharpReservedWord(Split(term, ".")(0)) Then
                    IsSpecialName = True
                End If
            End If
            ' "[Global]" alone, in exactly that case, is exempt from the whole-name test.
            If identifier <> "[Global]" Then
                If Not ModMain.IsTargetIdentifier(term) OrElse ModCommon.IsCSharpReservedWord(term) Then
                    IsSpecialName = True
                End If
            End If
        End If

        ' For identifier reference tokens the reserved-word test runs on the raw text: the whole
        ' identifier, or the part before its first dot when that dot is not at index 0.
        If token IsNot Nothing AndAlso token.IsIdentifierReferenceToken Then
            If ModCommon.IsCSharpReservedWord(identifier) Then
                IsSpecialName = True
            Else
                Dim pos = identifier.IndexOf("."c)
                If pos > 0 Then
                    If ModCommon.IsCSharpReservedWord(identifier.Substring(0, pos)) Then
                        IsSpecialName = True
                    End If
                End If
            End If
        End If

        Dim allTerms() As String
        ' Stripping Global is allowed only when the token's project exists and reports
        ' IsNotVS2003; the prefixed key keeps arrays built with and without stripping apart, since
        ' they differ for "Global.X".
        Dim globalAllowed As Boolean = Not token Is Nothing AndAlso Not token.Project Is Nothing AndAlso token.Project.IsNotVS2003
        Dim cacheKey As String = identifier
        If globalAllowed Then cacheKey = "global::" & identifier

        ' On a cache hit the array is reused, but IsGlobal and IsSpecialName belong to this
        ' instance and are not cached, so the Global test is repeated.
        If (Not identifier Is Nothing) AndAlso TermArray.ContainsKey(cacheKey) Then
            allTerms = TermArray(cacheKey)

            Dim cachedCleaned As String = Trim(Replace(Replace(identifier, "[", ""), "]", ""))
            If globalAllowed AndAlso Split(cachedCleaned, ".")(0).ToUpper = "GLOBAL" Then
                ' "Global." is seven characters, so Mid from position 8 is the text after it:
                ' "Global.System.Text" gives "System.Text" and sets IsGlobal, while a bare
                ' "Global" gives nothing and clears IsSpecialName.
                If Mid(cachedCleaned, 8).Length > 0 Then
                    IsGlobal = True
                Else
                    IsSpecialName = False
                End If
            End If
        Else
            Dim identifierCleaned As String = ""
            If Not identifier Is Nothing Then
                identifierCleaned = Trim(Replace(Replace(identifier, "[", ""), "]", ""))
            End If
            Dim identifierTerms() As String = Split(identifierCleaned, ".")
            ' The Global segment matches in any case; once stripped, the rest is split again, so
            ' "global.A.B" yields the terms A and B.
            If identifierTerms(0).ToUpper = "GLOBAL" AndAlso globalAllowed Then
                If Mid(identifierCleaned, 8).Length > 0 Then
                    IsGlobal = True
                    identifierTerms = Split(Mid(identifierCleaned, 8), ".")
                Else
                    IsGlobal = False
                    IsSpecialName = False
                End If
            Else
                IsGlobal = False
            End If
            'Remove type characters from the first term
            identifierTerms(0) = RemoveTypeChar(identifierTerms(0))

            ' The first term is split again on dots and its pieces go ahead of the remaining
            ' terms; the size is both lengths minus one, because the first term is replaced, not
            ' appended. For "a.b.c": 1 + 3 - 2 = 2, so indexes 0 to 2, three slots.
            Dim extendedTerms() As String = Split(identifierTerms(0), ".")
            ReDim allTerms(extendedTerms.Length + identifierTerms.Length - 2)

            Dim i As Integer
            Dim j As Integer
            For i = 0 To extendedTerms.Length - 1
                allTerms(i) = extendedTerms(i)
            Next i
            j = i
            For i = 1 To identifierTerms.Length - 1
                allTerms(j) = identifierTerms(i)
                j = j + 1
            Next i

            ' The cached array has only the first term's type character removed; the loop below
            ' strips every term when building Terms.
            TermArray.Add(cacheKey, allTerms)
        End If

        Dim k As Integer = 0
        ' Each Term receives the token and its position k, so Contents(k).Index starts equal to k.
        ReDim Contents(allTerms.Length - 1)
        For Each t As String In allTerms
            t = RemoveTypeChar(t)
            Contents(k) = New Term(t, token, k)
            k += 1
        Next t
    End Sub

    Public Function ContentsCount() As Integer
        Return Contents.Length
    End Function

    Public Function Length() As Integer
        Return Contents.Length
    End Function

    ''' <summary>
    ''' Returns -1 for an empty collection, the same as UBound of an empty array.
    ''' </summary>
    Public Function Ubound() As Integer
        Return Contents.Length - 1
    End Function

    ''' <summary>
    ''' Returns Nothing instead of throwing when Contents is empty.
    ''' </summary>
    Public Function Last() As Term
        If Contents.Length - 1 = -1 Then
            Return Nothing
        Else
            Return Contents(Contents.Length - 1)
        End If
    End Function

    ''' <summary>
    ''' Drops every element that is the same object as term, compared by reference, and keeps the
    ''' order of the rest; a term not present leaves the contents as they were.
    ''' </summary>
    Public Sub Remove(ByVal term As Term)
        Dim target(Contents.Length - 1) As Term
        Dim i As Integer = 0

        For Each t As Term In Contents
            If (Not t Is term) Then
                target(i) = t
                i += 1
            End If
        Next t

        ' Trims the scratch array to the count kept; if everything was removed, ReDim to -1 leaves
        ' an empty array.
        ReDim Preserve target(i - 1)
        Contents = target
    End Sub

    ''' <summary>
    ''' A null item is ignored; otherwise the array grows by one and the item goes last, keeping
    ''' whatever Index it already had.
    ''' </summary>
    Public Sub Add(ByVal item As Term)
        If item Is Nothing Then Exit Sub

        ReDim Preserve Contents(Contents.Length)

        Contents(Contents.Length - 1) = item
    End Sub

    ''' <summary>
    ''' An out-of-range index does not throw here: HandleException receives the exception and the
    ''' property returns Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal i As Integer) As Term
        Get
            Try
                Return Contents(i)
            Catch e As Exception
                HandleException(e)
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Drops one trailing character when IsTypeCharacter accepts it; an empty string comes back as
    ''' is, so the character lookup below never sees length zero.
    ''' </summary>
    Private Function RemoveTypeChar(ByVal term As String) As String
        If term.Length = 0 Then
            Return term
        End If

        If IsTypeCharacter(term(term.Length - 1)) Then
            Return Left(term, term.Length - 1)
        Else
            Return term
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing on an empty collection; ToTargetLanguage reads this before its own empty
    ''' check, so the empty case must not throw.
    ''' </summary>
    Public Function Token() As Token
        If ContentsCount() = 0 Then Return Nothing

        Return FirstTerm().Token
    End Function

    Public Function FirstTerm() As Term
        If ContentsCount() = 0 Then Return Nothing

        Return Term(0)
    End Function

    ''' <summary>
    ''' Unlike the Item property, this lets an out-of-range index throw.
    ''' </summary>
    Public Function Term(ByVal i As Integer) As Term
        Return Contents(i)
    End Function

    ''' <summary>
    ''' Returns "" for an empty collection, so FirstTermStringUpperCase never gets null.
    ''' </summary>
    Public Function FirstTermString() As String
        If Length() = 0 Then Return ""

        Return Contents(0).Term
    End Function

    Public Function FirstTermStringUpperCase() As String
        Return FirstTermString().ToUpper()
    End Function

    ''' <summary>
    ''' Starts from the definition's ModuleName. It may swap in the declaring type's full name for
    ''' an external member whose namespace the file's imports deleted, then applies fixed full names
    ''' for Conversion and Globals members.
    ''' </summary>
    Private Function GetModuleName(ByVal def As IIdentifierDefinition) As String
        Dim moduleName As String = def.ModuleName

        'handle merged external object namespaces, like VB implicit Microsoft.VisualBasic, but not the partial name System
        Try
            ' When an external member's declaring type name differs from ModuleName but matches a
            ' deleted import name (ignoring case), that name replaces the module name and the
            ' later rules are skipped.
            If moduleName <> "" AndAlso def.IsExternalObject Then
                Dim ext As ExternalMemberInfo = CType(def, ExternalMemberInfo)
                If Not ext.MemberInfo Is Nothing Then
                    Dim s As String = ext.MemberInfo.DeclaringType.FullName
                    If s <> moduleName Then
                        For Each ns As String In FirstTerm.LogicalLine.File.DeletedImportNames
                            If ns.ToUpper = s.ToUpper Then 'these are deleted namespaces 
                                moduleName = s
                                GoTo almost
                            End If
                        Next
                    End If
                End If
            End If
        Catch e As Exception
            ' Any failure in the external-member lookup, such as a cast that does not hold, is
            ' handled here and the module name found so far is kept.
            HandleException(e)
        End Try

        'handle Microsoft.Visualbasic.Conversion.x and duplicate types (for example, 3 Str()'s of different namespaces)
        If moduleName = "Conversion" AndAlso Not Me.Project Is Nothing AndAlso Not def Is Nothing AndAlso def.FullName Like "Microsoft.VisualBasic.Conversion.*" Then
            If Not conversionChecked Then
                conversionInProject = Me.Project.AllIdentifiers.ContainsIdentifier("Conversion")
                conversionChecked = True
            End If
            If conversionInProject Then
                moduleName = "Microsoft.VisualBasic.Conversion"
            End If
        ElseIf moduleName = "Globals" AndAlso def.FullName Like "DotNetNuke.Common.Globals.*" Then
            moduleName = "DotNetNuke.Common.Globals"
        End If
almost:
        ' When the first term's text is "returnValue", no module prefix is returned at all.
        If moduleName <> "" AndAlso FirstTerm()(True) = "returnValue" Then Return ""
        Return moduleName
    End Function

    ''' <summary>
    ''' Builds the output left to right: an optional special prefix or "global::", the first term
    ''' with any module qualifier, then each later term with a separator and a module inserted only
    ''' when needed. A last pass rewrites leading System.Me, System.MyBase and System.MyClass.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim outputCS As String = ""
        Dim moduleName As String
        Dim d As IIdentifierDefinition       'definition of the first term
        Dim InsertName As Boolean
        ' Holds each dotted segment already written. For "Module1.Foo" followed by Bar from
        ' Module1, Module1 is already present and is not inserted again.
        Dim prevMod As New StringSet

        Dim t As Token = Me.Token
        If ContentsCount() = 0 Then Return ""

        ' "System.Type", in any case, is returned verbatim without term processing.
        If t.Value.CaseInsensitiveEquals("System.Type") Then
            Return "System.Type"
        End If
        'check for special name marking ([) of the first term.  If it is in our list, a dot is needed
        Dim dotOrSpecialChar As String = "."

        ' Skipped when the first term's text is empty, so an emptied term gets no stray prefix.
        If IsSpecialName AndAlso Not t.IsInAttribute AndAlso Not IsGlobal AndAlso Me.Term(0).Term <> "" Then
            outputCS &= TargetSpecialChar
        End If
        If IsGlobal Then
            outputCS &= "global::"
        End If
        'handle first term first, specially
        With Contents(0)
            If .Term <> "" Then      'if term hasn't been redefined, such as "returnValue"
                ' In projects reporting IsVS2005OrGreater, a leading My hands the whole collection
                ' to MyConverter, and its result replaces any prefix written above.
                If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2005OrGreater AndAlso .TermUpper = "MY" Then
                    outputCS = MyConverter.Convert(Me)
                    Return outputCS
                End If

                d = .Definition
                'handle globals conflict
                If .Term = "Globals" AndAlso Not d Is Nothing AndAlso d.FullName = "DotNetNuke.Common.Globals" Then
                    .Term = "DotNetNuke.Common.Globals"
                End If
                InsertName = False
                If Not .ReferencesDefaultProperty Then     'don't change default properties.  They don't go through the resolution system
                    'Handle possible conflicts between internal variable definitions and imported modules
                    If Not IsNothing(d) AndAlso .ResolutionType <> ModResolutionTypes.ResolutionType.WITH_VARIABLE Then
                        moduleName = GetModuleName(d)
                        If moduleName <> "" Then
                            ' A module name wrapped in brackets is unwrapped: "[Mod]" becomes
                            ' "Mod".
                            If Left(moduleName, 1) = "[" AndAlso Right(moduleName, 1) = "]" Then
                                moduleName = Mid(moduleName, 2, moduleName.Length - 2)
                            End If
                            If t.IsIdentifierToken Then
                                ' When the identifier's module differs from its definition's, a
                                ' name also declared in the containing routine is written bare,
                                ' and InsertName stops later terms from getting a module;
                                ' otherwise the module prefix is added.
                                If CType(t, IdentifierToken).ModuleName() <> d.ModuleName() Then
                                    If .LogicalLine IsNot Nothing AndAlso .LogicalLine.ContainingRoutineLine IsNot Nothing AndAlso _
                                     .LogicalLine.ContainingRoutineLine.Identifiers.ContainsIdentifier(.Term) Then
                                        outputCS &= Contents(0)(True)
                                        InsertName = True
                                    Else
                                        outputCS &= moduleName & "." & Contents(0)(True)
                                    End If
                                Else 'handle recursive call for Shared or Module function
                                    outputCS &= Contents(0)(True)
                                End If
                            Else
                                outputCS &= moduleName & "." & Contents(0)(True)
                            End If
                        Else
                            outputCS &= Contents(0)(True)
                        End If
                    Else    'current name isn't variable, or it is a declared variable
                        outputCS &= Contents(0)(True)
                    End If
                Else   'this term contains a reference to a default property
                    outputCS &= Contents(0)(True)
                End If
                ' The text so far is split on dots into prevMod, so "Mod.Name" records both Mod
                ' and Name.
                Dim prevModTerms() As String = Split(outputCS, ".")
                For Each prevModTerm As String In prevModTerms
                    prevMod.Add(prevModTerm)
                Next
            End If
        End With
        ' An interface term that is not written leaves the first separator empty, so the next term
        ' does not start with a dot.
        If Contents(0).IsInterfaceTermWhichShouldntBeOutput() Then
            dotOrSpecialChar = ""
        End If
        'Now handle terms 1 ... maximum
        For i As Integer = 1 To ContentsCount() - 1
            With Me.Term(i)
                Dim currentDef As IIdentifierDefinition = .Definition
                ' A later term takes its module from its own definition. The module is cleared for
                ' definitions inside a structure line, for extension methods in IsVS2008OrGreater
                ' projects, and for ErrObject, so these terms are never prefixed.
                If Not IsNothing(currentDef) Then
                    moduleName = currentDef.ModuleName
                    If moduleName <> "" AndAlso Not currentDef.LogicalLine Is Nothing AndAlso Not currentDef.LogicalLine.ContainingStructureLine Is Nothing Then
                        moduleName = ""
                    End If
                Else
                    moduleName = ""
                End If
                If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2008OrGreater AndAlso moduleName <> "" AndAlso currentDef.IsRoutineNameToken Then
                    Dim rn As RoutineNameToken = CType(currentDef, RoutineNameToken)
                    Dim rl As RoutineLineAbstract = CType(rn.LogicalLine(), RoutineLineAbstract)
                    If Not rl Is Nothing AndAlso rl.IsExtensionMethod Then
                        moduleName = ""
                    End If
                End If
                If moduleName = "ErrObject" Then moduleName = ""

                Dim CurrentTerm As String = Me.Term(i)(False)
                'Handle C# Keywords as identifiers
                If IsCSharpReservedWord(CurrentTerm) Then
                    CurrentTerm = TargetSpecialChar & CurrentTerm
                End If

                Dim CurrentTermUpper As String = CurrentTerm.ToUpper
                'Handle Resources
                If CurrentTermUpper = "RESOURCES" AndAlso outputCS.ToUpper = "MY" Then
                    outputCS = "global::My.Resources"
                ElseIf CurrentTermUpper = "MY" AndAlso i < ContentsCount() - 1 AndAlso Me.Term(i + 1).TermUpper = "RESOURCES" Then
                    outputCS = "global::My"
                Else
                    ' My.MySettings is written as My.Settings.
                    If CurrentTermUpper = "MYSETTINGS" AndAlso Me.Term(i - 1).TermUpper = "MY" Then
                        CurrentTerm = "Settings"
                    End If

                    'if term wasn't redefined
                    If CurrentProject Is Nothing OrElse Not CurrentProject.IsVS2008OrGreater OrElse CurrentTerm <> "" Then
                        'Handle case where last module name was a method call followed by a module with the same name, like:
                        'GetContent(strLog, strTitle, log_val).GetContent.EventLogInfo
                        '('on left of "GetContent.EventLogInfo")
                        Dim callOfMethod As Boolean = False
                        ' Finds a term right after a call's closing parenthesis whose callee
                        ' already converts with the same module prefix, as in the example above,
                        ' so the module is not inserted twice.
                        If moduleName <> "" AndAlso (Not (.Token Is Nothing) AndAlso Not (.Token.PrevLogicalToken() Is Nothing) AndAlso .Token.PrevLogicalToken.IsRightParenToken) Then
                            Dim matchingLeft As LeftParenToken = CType(.Token.PrevLogicalToken(), RightParenToken).MatchingLeftParenToken
                            If Not matchingLeft Is Nothing Then
                                Dim prevPreParen As Token = matchingLeft.PrevLogicalToken
                                If Not prevPreParen Is Nothing Then
                                    If SearchTargetLineFor(prevPreParen.ToTargetLanguage, moduleName & ".") > 0 Then
                                        callOfMethod = True
                                    End If
                                End If
                            End If
                        End If

                        Dim callsToParameterizedPropertiesAreMethodsInVS2005Plus As Boolean = False
                        ' In projects reporting IsLessThanVS2010, a default-property term whose
                        ' definition has a ByRef parameter is still written by name.
                        If (Not CurrentProject Is Nothing) AndAlso CurrentProject.IsLessThanVS2010 AndAlso (Not (.Definition Is Nothing) AndAlso Not (.Definition.Arguments Is Nothing) AndAlso .Definition.Arguments.HasByRefParameter) Then
                            callsToParameterizedPropertiesAreMethodsInVS2005Plus = True
                        End If
                        'Check for name conflict between namespaces from different assemblies.  
                        'Only handle case where namespace conflicts with class name identical to namespace
                        If Not .ReferencesDefaultProperty OrElse callsToParameterizedPropertiesAreMethodsInVS2005Plus Then
                            If moduleName <> "" Then
                                ' The module is also inserted when already seen if the first term
                                ' is an external assembly type whose full name is the module name
                                ' twice, such as N.N.
                                If Not prevMod.Contains(moduleName) OrElse (Contents(0).ResolutionType = ModResolutionTypes.ResolutionType.EXTERNAL_ASSEMBLY_TYPE AndAlso d.FullName.ToUpper = (moduleName & "." & moduleName).ToUpper) Then    'New namespace, not handled yet
                                    ' No insertion when the token's own module equals this module
                                    ' or after a method call. A term directly inside the type of
                                    ' the previous variable or argument, or any term after
                                    ' InsertName, gets only the separator.
                                    If CType(t, IdentifierToken).ModuleName() <> moduleName AndAlso Not callOfMethod Then
                                        If Not IsDirectlyContainedByPreviousTerm(Me.Term(i), Me.Term(i - 1)) AndAlso Not InsertName Then
                                            outputCS &= dotOrSpecialChar & moduleName & "." & CurrentTerm
                                            prevMod.Add(moduleName)
                                            prevMod.Add(CurrentTerm)
                                        Else
                                            outputCS &= dotOrSpecialChar & CurrentTerm
                                            prevMod.Add(CurrentTerm)
                                        End If
                                        ' Skips the plain append below so the term is written
                                        ' once.
                                        GoTo nextTerm
                                    End If
                                End If
                            End If
                            outputCS &= dotOrSpecialChar & CurrentTerm
                            prevMod.Add(CurrentTerm)
                        Else    'term references default property of prior term
                            Dim assignToArrayElement As Boolean = False
                            ' A default-property last term, when a "(" follows the first token:
                            ' both parentheses are marked as array access and the name is not
                            ' written, so the output becomes an indexer. The single Bookmarks.Item
                            ' definition tested below instead becomes a get_Item call with
                            ' ordinary parentheses.
                            If i = ContentsCount() - 1 Then
                                If Not t.NextLogicalToken() Is Nothing Then
                                    Dim nextTkn As Token = t.NextLogicalToken
                                    If nextTkn.IsLeftParenToken Then
                                        Dim nextLP As LeftParenToken = CType(nextTkn, LeftParenToken)
                                        nextLP.SetForArrayTrue()
                                        nextLP.MatchingRightParenToken.SetForArrayTrue()
                                        assignToArrayElement = True
                                        If Not currentDef Is Nothing AndAlso CurrentTermUpper = "ITEM" AndAlso currentDef.FullName = "Microsoft.Office.Interop.Word.Bookmarks.Item" Then
                                            nextLP.ForArray = False
                                            nextLP.MatchingRightParenToken.ForArray = False
                                            assignToArrayElement = False
                                            CurrentTerm = "get_Item"
                                        End If
                                    End If
                                End If
                            End If
                            If Not assignToArrayElement Then
                                outputCS &= dotOrSpecialChar & CurrentTerm
                                prevMod.Add(CurrentTerm)
                            End If
                        End If
nextTerm:
                        ' Every term after the first is separated by a dot, even when the first
                        ' separator was empty.
                        dotOrSpecialChar = "."
                    End If
                End If
            End With
        Next i

        ' "System.Me.X" becomes TargetMeKeyword followed by ".X"; ChangeBeginning needs the exact
        ' segment followed by a dot, so "System.MeX" stays as it is.
        If outputCS.Length > 7 AndAlso Left(outputCS, 7) = "System." Then
            outputCS = ChangeBeginning(outputCS, "System.Me", TargetMeKeyword)
            outputCS = ChangeBeginning(outputCS, "System.MyBase", TargetMyBaseKeyword)
            outputCS = ChangeBeginning(outputCS, "System.MyClass", TargetMyClassKeyword)
        End If
        Return outputCS
    End Function

    ''' <summary>
    ''' Any missing link from the first term to its project, an empty collection included, yields
    ''' Nothing through the catch.
    ''' </summary>
    Public Function Project() As VBProjectFile
        Try
            Return FirstTerm.Token.Project
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Replaces fromTerm only as a whole leading segment. For "System.MyBase.F", fromLen is 14, the
    ''' first 14 characters equal "System.MyBase.", and the result is toTerm followed by ".F".
    ''' </summary>
    Private Function ChangeBeginning(ByVal str As String, ByVal fromTerm As String, _
            ByVal toTerm As String) As String
        If str = fromTerm Then Return toTerm

        Dim fromLen As Integer = fromTerm.Length + 1
        If str.Length > fromLen AndAlso str.Substring(0, fromLen) = fromTerm & "." Then
            Return toTerm & "." & str.Substring(fromLen)
        Else
            Return str
        End If
    End Function

    ''' <summary>
    ''' First tries prev as a variable whose declared type is an identifier reference. If any cast
    ''' or null lookup fails, it tries prev as an argument instead. Any further failure answers
    ''' False.
    ''' </summary>
    Private Function IsDirectlyContainedByPreviousTerm(ByVal term As Term, ByVal prev As Term) As Boolean
        Try
            If CType(CType(prev.Definition, VariableConstantNameToken).Type, IdentifierReferenceToken).Definition.LogicalLine() Is term.Definition.LogicalLine.Parent Then
                Return True
            Else
                Return False
            End If
        Catch
            Try
                If (Not prev.Definition Is Nothing) AndAlso TypeOf prev.Definition Is ArgumentNameToken AndAlso (Not CType(prev.Definition, ArgumentNameToken).Definition.Type Is Nothing) AndAlso TypeOf CType(prev.Definition, ArgumentNameToken).Definition.Type Is IdentifierReferenceToken Then
                    Dim irt As IdentifierReferenceToken = CType(CType(prev.Definition, ArgumentNameToken).Definition.Type, IdentifierReferenceToken)
                    If Not irt Is Nothing AndAlso (Not irt.Definition Is Nothing) AndAlso TypeOf irt.Definition Is LogicalLine Then
                        If CType(irt.Definition, Token).LogicalLine() Is term.Definition.LogicalLine.Parent Then
                            Return True
                        Else
                            Return False
                        End If
                    End If
                End If
            Catch
                Return False
            End Try
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sets each Term's Index to its array position, which Add and Remove leave as it was.
    ''' </summary>
    Public Sub RenumberTerms()
        For i As Integer = 0 To ContentsCount() - 1
            Contents(i).Index = i
        Next i
    End Sub

    ''' <summary>
    ''' The copy is built without parsing, so its IsSpecialName, IsGlobal and FirstTermHasBrackets
    ''' stay False; only the terms are copied through Term.CopyForCache.
    ''' </summary>
    Public Function CopyForCache() As TermCollection
        Dim newTc As New TermCollection

        For Each t As Term In Contents
            newTc.Add(t.CopyForCache())
        Next t
        Return newTc
    End Function

    ''' <summary>
    ''' Pairs terms by position up to this collection's count, so tc must hold at least as many
    ''' terms.
    ''' </summary>
    Public Sub CopyFromCache(ByVal tc As TermCollection)
        Dim stopIndex As Integer = ContentsCount() - 1

        For i As Integer = 0 To stopIndex
            Contents(i).CopyFromCache(tc.Contents(i))
        Next i
    End Sub

    ''' <summary>
    ''' Passes True to the term lookup only for term 0 and for term 2 of My.Forms.X. Every term past
    ''' index 0 gets a dot in front, so starting at 1 on "a.b" gives ".b". Starting at 2 on
    ''' My.Forms.X clears that dot and gives just the third term.
    ''' </summary>
    Public Function ConcatenateTerms(Optional ByVal startingIndex As Integer = 0) As String
        Dim s As String = ""
        Dim outputTerm As Boolean

        For i As Integer = startingIndex To ContentsCount() - 1
            If i > 0 Then
                s &= "."
            End If
            outputTerm = False
            If i = 0 Then outputTerm = True
            If i = 2 AndAlso Term(0).TermUpper = "MY" AndAlso Term(1).TermUpper = "FORMS" Then
                outputTerm = True
                If startingIndex = 2 Then
                    s = ""
                End If
            End If

            s &= Term(i)(outputTerm)
        Next i

        Return s
    End Function

    ''' <summary>
    ''' True as soon as any term reports IsManuallyAddedNamespace; False for an empty collection.
    ''' </summary>
    Public Function HasManuallyAddedNamespace() As Boolean
        For Each t As Term In Contents
            If t.IsManuallyAddedNamespace Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Seeds hv from the first term that has a logical line, then folds in every such line's
    ''' modifiers with HighestVisibility; returns Nothing when no term has a line.
    ''' </summary>
    Public Function HighestVisibility() As ModifierTokenCollection
        Dim hv As ModifierTokenCollection = Nothing
        Dim ll As LogicalLine
        For Each term As Term In Contents
            ll = term.LogicalLine
            If ll IsNot Nothing Then
                If hv Is Nothing Then
                    hv = ll.Modifiers()
                End If
                If Not hv Is Nothing Then
                    hv = hv.HighestVisibility(ll.Modifiers)
                End If
            End If
        Next
        Return hv
    End Function
End Class
