''' <summary>
''' Base class for the tokens of a parsed Visual Basic logical line; each token holds its owning
''' token collection and its index in it, so neighbours are found and replaced by index arithmetic.
''' The previous/next helpers, up to four steps back and three steps forward, move one index at a
''' time and return Nothing past either end. The pattern checks build on them to spot shapes such as
''' Not x Is Nothing or New T with no parentheses, and some of them flag parenthesis tokens for
''' array output or set flags on neighbouring tokens. The constructor that takes a collection puts
''' the new token into its slot and drops the old occupant from the project's identifier reference
''' table, so a subclass instance can take over a token's place. File is cached on first lookup, and
''' Project and most other lookups go through the logical line reached from the collection; most
''' helpers catch exceptions, report them through HandleException and return Nothing, False or "".
''' </summary>
Public MustInherit Class Token
    Inherits VBConverterObject

    ''' <summary>
    ''' The collection this token sits in; neighbour lookups and LogicalLine go through it and
    ''' return Nothing while it is unset.
    ''' </summary>
    Public LogicalLineTokenCollection As LogicalLineTokenCollection
    Public IsInAttribute As Boolean
    Public ArgumentName As String
    ''' <summary>
    ''' Zero-based slot in LogicalLineTokenCollection.Contents; every neighbour lookup is this value
    ''' plus or minus one, so it must match the token's real slot whenever tokens are moved.
    ''' </summary>
    Public LogicalLineIndex As Integer
    Public PhysicalLinePos As Integer
    Public FirstTokenAfterLineContinuation As Boolean
    Public TargetLinePos As Integer
    ''' <summary>
    ''' Read by PrevTokenFirstAfterImplicitLineContinuation when it scans backwards for a token of a
    ''' given type that starts a continued line.
    ''' </summary>
    Public FirstTokenAfterImplicitLineContinuation As Boolean
    Public Property IsNullable As Boolean

    ''' <summary>
    ''' Leaves every field at its default and puts nothing into a collection; PopulateFrom can fill
    ''' the fields in afterwards.
    ''' </summary>
    Protected Sub New()
    End Sub
    Protected Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, isInAttribute As Boolean, pos As Integer)
        Me.LogicalLineTokenCollection = logicalLineTokenCollection
        Me.LogicalLineIndex = logicalLineIndex
        Me.IsInAttribute = isInAttribute
        Me.PhysicalLinePos = pos
        '
        'replace this token in the line token collection (logicalLineCollection.tokens.contents)
        'and also from the identifier reference collection
        '
        Dim ll As LogicalLine = Me.LogicalLine
        ' tc stays Nothing when the token is not attached to a line, which turns the slot
        ' replacement below into a no-op.
        Dim tc As LineTokenCollection = Nothing
        If ll IsNot Nothing Then tc = ll.Tokens
        Dim i As Integer = Me.LogicalLineIndex
        ' The slot must already exist: with 5 tokens, an index of 5 or more leaves the collection
        ' unchanged, and the new token keeps its fields but does not occupy any slot.
        If ll IsNot Nothing AndAlso tc IsNot Nothing AndAlso tc.ContentsCount() > i Then
            ' The previous occupant leaves the identifier reference table before it is
            ' overwritten, so the table does not keep a token that is no longer in the line.
            tc.Token(i).RemoveFromIdentifierReferenceTokens()
            tc.Contents(i) = Me
        End If
    End Sub

    ''' <summary>
    ''' Defaults to False; tokens that need a different answer override it.
    ''' </summary>
    Public Overridable Function IsGreaterOrLessThanToken() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' This text is what ToString, ToVB, ToTargetLanguage and Description emit unless a subclass
    ''' overrides them.
    ''' </summary>
    Public MustOverride Property Value As String

    'this is used when converting generic class definition token to an identifier reference tokens
    Public Sub PopulateFrom(t As Token)
        ' Copies position, text and nullability only; ArgumentName, TargetLinePos, the
        ' continuation flags and the cached _File are not copied, and Me is not written into the
        ' collection slot here.
        Me.LogicalLineTokenCollection = t.LogicalLineTokenCollection
        Me.LogicalLineIndex = t.LogicalLineIndex
        Me.IsInAttribute = t.IsInAttribute
        Me.Value = t.Value
        Me.PhysicalLinePos = t.PhysicalLinePos
        Me.IsNullable = t.IsNullable
    End Sub


    Public Overridable Function IsLinqClauseToken() As Boolean
        Return False
    End Function

    Public Overridable Function HasImplicitLineContinuationAfter() As Boolean
        Return False
    End Function
    Public Overridable Function HasImplicitLineContinuationBefore() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Writes t into this token's slot without changing t's own LogicalLineIndex, and unlike the
    ''' constructor it does not remove the replaced token from the identifier reference table.
    ''' </summary>
    Public Sub ReplaceWithToken(t As Token)
        '
        'replaces the contents value for this token in the line token collection (LogicalLineCollection.tokens.contents)
        '
        Me.LogicalLine.Tokens.Contents(Me.LogicalLineIndex) = t
    End Sub
    Public Sub RemoveFromIdentifierReferenceTokens()
        Try
            ' a line parsed from a string on its own (no project) registered nothing
            If Me.LogicalLine.Project Is Nothing Then Exit Sub
            ' The table is keyed by token instances, so only this exact object is removed, even
            ' when another token has the same text.
            Dim ht As Hashtable = Me.LogicalLine.Project.IdentifierReferenceTokens.Contents
            If ht.Contains(Me) Then
                ht.Remove(Me)
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Every subclass reports itself as a token through the VBConverterObject type tests.
    ''' </summary>
    Public Overrides Function IsToken() As Boolean
        Return True
    End Function


    ''' <summary>
    ''' Nothing for a detached token; callers that dereference the result need an attached token.
    ''' </summary>
    Public Function LogicalLine() As LogicalLine
        If Me.LogicalLineTokenCollection Is Nothing Then Return Nothing
        Return Me.LogicalLineTokenCollection.Line
    End Function
    ''' <summary>
    ''' Return the token in the next logical position
    ''' note that the next logical token includes the comma token or other delimiter
    ''' </summary>
    ''' <returns>next logical Token object</returns>
    ''' <remarks>returns nothing if no next token</remarks>
    Public Function NextLogicalToken() As Token
        Try
            Dim tc As LogicalLineTokenCollection = Me.LogicalLineTokenCollection
            If tc Is Nothing Then Return Nothing

            Dim i As Integer = Me.LogicalLineIndex

            ' Bounds check on the raw array: with 4 tokens, index 3 gives 4 > 4, which is False,
            ' so the last token returns Nothing.
            If tc.Contents.Length > i + 1 Then
                Return tc.Contents(i + 1)
            End If
            Return Nothing
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function
    Public Function PrevLogicalToken() As Token
        Try
            Dim tc As LogicalLineTokenCollection = Me.LogicalLineTokenCollection
            If tc Is Nothing Then Return Nothing
            Dim i As Integer = Me.LogicalLineIndex
            ' Index 0 has no predecessor and returns Nothing; other indexes use the collection's
            ' default indexer.
            If i > 0 Then Return tc(i - 1)
            Return Nothing
        Catch ex As Exception
            If Me.LogicalLineIndex = 99 Then
                Return Nothing
            End If
            HandleException(ex)
            Return Nothing
        End Try
    End Function
    Public Function PrevSecondLogicalToken() As Token
        Try
            ' Each hop uses the hopped token's own LogicalLineIndex, so the chain stops at the
            ' first Nothing and is correct only while every index matches its slot.
            Dim t As Token = Me.PrevLogicalToken
            If t Is Nothing Then Return Nothing
            Return t.PrevLogicalToken
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Three single steps back, returning Nothing as soon as any step runs off the start of the
    ''' line.
    ''' </summary>
    Public Function PrevThirdLogicalToken() As Token
        Try
            Dim t As Token = Me.PrevLogicalToken
            If t Is Nothing Then Return Nothing
            t = t.PrevLogicalToken
            If t Is Nothing Then Return Nothing
            Return t.PrevLogicalToken
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Four single steps back, with the same early Nothing at the start of the line.
    ''' </summary>
    Public Function PrevFourthLogicalToken() As Token
        Try
            Dim t As Token = Me.PrevLogicalToken
            If t Is Nothing Then Return Nothing
            t = t.PrevLogicalToken
            If t Is Nothing Then Return Nothing
            t = t.PrevLogicalToken
            If t Is Nothing Then Return Nothing
            Return t.PrevLogicalToken
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Two steps forward through NextLogicalToken; Nothing if either step passes the end.
    ''' </summary>
    Public Function NextSecondLogicalToken() As Token
        Try
            Dim t As Token = Me.NextLogicalToken

            If t Is Nothing Then Return Nothing

            Return t.NextLogicalToken
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Three steps forward, stopping with Nothing at the first missing token.
    ''' </summary>
    Public Function NextThirdLogicalToken() As Token
        Try
            Dim t As Token = Me.NextLogicalToken
            If t Is Nothing Then Return Nothing
            t = t.NextLogicalToken

            If t Is Nothing Then Return Nothing

            Return t.NextLogicalToken
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' No bounds check, and t's own index fields are not updated to match the slot it now fills.
    ''' </summary>
    Public Sub SetCurrentLogicalToken(t As Token)
        Me.LogicalLineTokenCollection.Contents(Me.LogicalLineIndex) = t
    End Sub
    Public Sub SetNextLogicalToken(t As Token)
        ' Only writes when a following slot exists: with 4 tokens and index 3, the write is
        ' skipped.
        If Me.LogicalLineTokenCollection.ContentsCount > Me.LogicalLineIndex + 1 Then
            Me.LogicalLineTokenCollection.Contents(Me.LogicalLineIndex + 1) = t
        End If
    End Sub
    Public Sub SetPrevLogicalToken(t As Token)
        ' Index 0 has no previous slot, so nothing is written.
        If Me.LogicalLineIndex > 0 Then
            Me.LogicalLineTokenCollection.Contents(Me.LogicalLineIndex - 1) = t
        End If
    End Sub
    Public Overrides Function ToString() As String
        Return Me.Value
    End Function

    ''' <summary>
    ''' Cache filled by the File property; it is public, so it can also be set ahead of time.
    ''' </summary>
    Public _File As VBFile
    Public ReadOnly Property File As VBFile
        Get
            ' Once cached, the file is returned even if the token is later moved to another line.
            If Me._File IsNot Nothing Then Return Me._File
            Dim ll As LogicalLine = Me.LogicalLine
            If ll Is Nothing Then Return Nothing
            Me._File = ll.File
            Return Me._File
        End Get
    End Property
    ''' <summary>
    ''' Nothing when the token is detached or its file has no project.
    ''' </summary>
    Public ReadOnly Property Project As VBProjectFile
        Get
            Dim f As VBFile = Me.File
            If f Is Nothing Then Return Nothing
            Return f.Project
        End Get
    End Property

    Public Overridable ReadOnly Property ToVB As String
        Get
            Return Me.Value
        End Get
    End Property
    ''' <summary>
    ''' The base implementation ignores qualifier and emits Value unchanged.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return Me.Value
    End Function
    ''' <summary>
    ''' Requires an attached token, because LogicalLine is dereferenced without a check.
    ''' </summary>
    Public Overridable Function Description() As String
        Return Me.LogicalLine.Description() & vbTab & Me.Value
    End Function
    ''' <summary>
    ''' Walks backwards from the token before Me, counting commas at parenthesis depth zero, until
    ''' it reaches the unmatched opening parenthesis. For example, with Me = d in Foo(a, Bar(b, c),
    ''' d): the comma adds 1 to make 2, ")" raises depth to 1, the comma at depth 1 is ignored, "("
    ''' lowers depth back to 0, the comma before Bar makes 3, and the "(" after Foo returns True
    ''' with routineName = Foo and argNbr = 3.
    ''' </summary>
    Public Function IsArgumentInCallingRoutine(ByRef argNbr As Integer, ByRef routineName As IdentifierReferenceToken) As Boolean
        Dim parenCount As Integer = 0
        Dim t As Token = Me.PrevLogicalToken
        ' Reset even when the result is False, and IsTypeName reads the count after a False
        ' result.
        argNbr = 1 'initialize the argument position counter
        While t IsNot Nothing
            If t.IsCommaToken Then
                If parenCount = 0 Then argNbr += 1
            End If
            If t.IsLeftParenToken Then
                If parenCount = 0 Then
                    t = t.PrevLogicalToken
                    ' The routine must be an identifier reference directly before the parenthesis;
                    ' otherwise, as with a grouping parenthesis after an operator, the result is
                    ' False and routineName is left as passed in.
                    If Not IsNothing(t) AndAlso t.IsIdentifierReferenceToken Then
                        routineName = CType(t, IdentifierReferenceToken)
                        Return True
                    Else
                        Return False
                    End If
                Else
                    parenCount -= 1
                End If
            End If
            ' Right parentheses are counted after the left-parenthesis test, so a nested group's
            ' ")" raises the depth that its matching "(" later lowers.
            If t.IsRightParenToken Then parenCount += 1
            t = t.PrevLogicalToken
        End While
        Return False
    End Function

    Public Overridable Function OperatorPrecedence() As Integer
        Return 99
    End Function

    ''' <summary>
    ''' skips next two parenthesis tokens ('()') if the current token is a reference to an argument name
    ''' </summary>
    ''' <returns>true if skipped the two parenthesis token</returns>
    ''' <remarks>
    ''' Converts a VB code fragment like this:
    ''' tabControl1.TabPages(competitionTypes.Length + 1)()
    ''' to scripted code fragment like this:
    ''' tabControl1.TabPages(competitionTypes.Length + 1)[]
    ''' </remarks>
    Public Function SkipNextTwoParenthesisTokens() As Boolean
        Try
            ' True only for a resolved, non-method identifier reference that is not a type name,
            ' does not follow New, and is immediately followed by "(" then ")".
            If Not Me.IsIdentifierReferenceToken Then Return False
            Dim pt As Token = Me.PrevLogicalToken
            ' The type-name and New checks keep constructor calls such as New Foo() out of this
            ' conversion.
            If Me.IsTypeNameToken Then Return False
            If pt IsNot Nothing AndAlso pt.IsNewToken Then Return False
            'must not be a method reference
            Dim idr As IdentifierReferenceToken = CType(Me, IdentifierReferenceToken)
            ' Unresolved identifiers return False, so their empty parentheses are kept.
            If Not IsNothing(idr.Definition) Then
                If Not idr.Definition.IsMethod Then
                    Dim t As Token = Me.NextLogicalToken
                    If Not IsNothing(t) AndAlso t.IsLeftParenToken Then
                        t = t.NextLogicalToken
                        If Not IsNothing(t) AndAlso t.IsRightParenToken Then
                            Return True
                        End If
                    End If
                End If
            End If
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' adds missing parenthesis after New when the class name is not followed by parenthesis
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' modifies code fragments like this:
    '''      Dim sb As New StringBuilder
    ''' to code fragments like this:
    '''      Dim sb As New StringBuilder()
    ''' </remarks>
    Public Function AddParenthesisAfterNew() As Boolean
        ' When the current project passes IsVS2008OrGreater, a With token is never treated as the
        ' class name, which leaves object initializers alone.
        If ModMain.CurrentProject IsNot Nothing AndAlso ModMain.CurrentProject.IsVS2008OrGreater() Then
            If Me.IsWithToken Then Return False
        End If
        Dim pt As Token = Me.PrevLogicalToken
        ' Only the token right after New is considered, so Me is expected to be the class name.
        If pt IsNot Nothing AndAlso pt.IsNewToken Then
            Dim t As Token = Me.NextLogicalToken
            ' Nothing follows the class name, as in Dim sb As New StringBuilder, so parentheses
            ' are needed.
            If t Is Nothing Then Return True
            If ModMain.CurrentProject IsNot Nothing AndAlso ModMain.CurrentProject.IsVS2008OrGreater() Then
                If t.IsWithToken Then Return False
            End If
            ' A following "(" means an argument list is already there; any other token means
            ' parentheses must be added.
            If Not t.IsLeftParenToken Then Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' instructs to add parenthesis to VBMissingParenthesisAfterNewToken if it is one
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' modifies code fragments like this:
    '''      Dim o As New List(Of String)
    ''' to code fragments like this:
    '''      Dim o As New List<String>()
    ''' </remarks>
    Public Function AddParenthesisAfterNewGeneric() As Boolean
        ' Expected on the ")" that closes an (Of ...) group. For New List(Of String): its "(" is
        ' followed by Of, and two tokens before that "(" is New, so the result is True.
        If Not Me.IsRightParenToken Then Return False
        ' A second group already follows, as in New List(Of String)(), so nothing needs to be
        ' added.
        If Me.NextLogicalToken IsNot Nothing AndAlso Me.NextLogicalToken.IsLeftParenToken Then Return False

        Dim lpt As LeftParenToken = CType(Me, RightParenToken).MatchingLeftParenToken
        If lpt Is Nothing Then Return False
        ' The group must start with Of; an argument list such as New Foo(1) returns False here.
        If lpt.NextLogicalToken IsNot Nothing And Not lpt.NextLogicalToken.IsOfToken Then
            Return False
        End If
        Dim pt As Token = lpt.PrevLogicalToken
        If pt Is Nothing Then Return False
        pt = pt.PrevLogicalToken
        If pt Is Nothing Then Return False
        If pt.IsNewToken Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' True for If, ElseIf, single-line If, Do, While, Loop and Return lines; the token must be
    ''' attached, because the line is dereferenced directly.
    ''' </summary>
    Public Function IsInBooleanLine() As Boolean
        Dim ll As LogicalLine = Me.LogicalLine
        If ll.IsIfThenLine OrElse
            ll.IsDoLine OrElse
            ll.IsElseIfLine OrElse
            ll.IsWhileLine OrElse ll.IsLoopLine OrElse ll.IsReturnLine OrElse ll.IsSimpleIfThenLine Then
            Return True
        End If
        Return False
    End Function

    Public Sub ProcessMeWithParenthesis()
        ' Applies to Me, MyBase and MyClass followed directly by a parenthesis group; both
        ' parentheses are flagged as array access, but only when the matching ")" is found.
        If Me.IsMeToken OrElse Me.IsMyBaseToken OrElse Me.IsMyClassToken Then
            Dim t As Token = Me.NextLogicalToken
            If Not IsNothing(t) AndAlso t.IsLeftParenToken Then
                Dim lpt As LeftParenToken = CType(t, LeftParenToken)
                Dim rpt As RightParenToken = lpt.MatchingRightParenToken
                If Not IsNothing(rpt) Then
                    lpt.SetForArrayTrue()
                    rpt.SetForArrayTrue()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The scan starts two tokens after New, skipping the type name, so the first token it sees is
    ''' usually the "(" of New Integer() {1, 2}. It collects every parenthesis it passes and tracks
    ''' depth. Reaching "{" at depth 0 flags all collected parentheses as array brackets, so for New
    ''' Integer() {1, 2} both "(" and ")" are flagged.
    ''' </summary>
    Public Sub ProcessNewWithArrayInitializer()
        If Me.IsNewToken Then
            Dim t As Token = Me.NextLogicalToken
            If Not IsNothing(t) Then
                t = t.NextLogicalToken
                If Not IsNothing(t) Then
                    Dim parenCount As Integer = 0
                    ' Holds only parenthesis tokens, which the For Each below casts to
                    ' ParenthesisToken.
                    Dim tokens As New ArrayList
                    'we only process BY CONVERTING to array initializer
                    'if the If statement is in the form of:
                    'if new <classname>( parameters) {...}
                    While Not IsNothing(t)
                        ' A With at depth 0 starts an object initializer, so the scan ends without
                        ' flagging anything.
                        If t.IsWithToken AndAlso parenCount = 0 Then
                            Exit While
                        End If
                        If t.IsParenthesisToken Then
                            If t.IsLeftParenToken Then
                                parenCount += 1
                            Else
                                parenCount -= 1
                            End If
                            tokens.Add(t)
                        Else
                            ' Another New at depth 0 belongs to a different expression, so the
                            ' scan stops there.
                            If t.IsNewToken AndAlso parenCount = 0 Then
                                Exit While
                            ElseIf t.IsArrayStartToken AndAlso parenCount = 0 Then
                                'do not make this block array if the previous token is From
                                'ex: From {"First", "Second"}
                                If t.PrevLogicalToken IsNot Nothing AndAlso t.PrevLogicalToken.IsFromToken Then
                                    Exit While
                                End If
                                For Each pt As ParenthesisToken In tokens
                                    pt.SetForArrayTrue()
                                Next
                                Exit While
                            ElseIf t.IsArrayEndToken AndAlso parenCount = 0 Then
                                Exit While
                            End If
                        End If
                        t = t.NextLogicalToken
                    End While
                End If
            End If
        End If
    End Sub

    Public Function IsInArgument() As Boolean
        Try
            Dim parenLevel As Integer = 0
            ' Scans the whole line from the start and counts every parenthesis, grouping ones
            ' included, so "in argument" means at any depth above zero.
            For Each t As Token In Me.LogicalLine.Tokens.Contents
                If t.IsLeftParenToken Then
                    parenLevel += 1
                ElseIf t.IsRightParenToken Then
                    parenLevel -= 1
                Else
                    ' The identity test sits in the branch for non-parenthesis tokens, so a
                    ' parenthesis token always gets False.
                    If t Is Me Then
                        If parenLevel = 0 Then Return False
                        Return True
                    End If
                End If
            Next
            Return False
        Catch ex As Exception
            ' Any failure, such as a detached token, returns False without being reported.
            Return False
        End Try
    End Function

    Public Function ArgumentType() As IIdentifierDefinition
        Try
            Dim argNbr As Integer
            Dim routineName As IdentifierReferenceToken = Nothing
            Dim success As Boolean = Me.IsArgumentInCallingRoutine(argNbr, routineName)
            If Not success Then Return Nothing
            ' argNbr is 1-based, so the third argument reads Contents(2); an unresolved definition
            ' or too few declared arguments lands in the handler and returns Nothing.
            Return routineName.Definition.Arguments.Contents(argNbr - 1).Type
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Matches Not IsNothing ( x ) with exactly one token between the parentheses.
    ''' </summary>
    Public Function IsNotIsNothingFunctionPattern() As Boolean
        If Not Me.IsNotToken Then Return False
        Dim t As Token = Me.NextLogicalToken
        If t Is Nothing Then Return False
        If Not t.IsIsNothingToken Then Return False
        t = t.NextLogicalToken
        If t Is Nothing Then Return False
        If Not t.IsLeftParenToken Then Return False
        t = t.NextLogicalToken
        If t Is Nothing Then Return False
        t = t.NextLogicalToken
        If t Is Nothing Then Return False
        If Not t.IsRightParenToken Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Matches Not x Is Nothing where x is a single token.
    ''' </summary>
    Public Function IsNotIsNothingPattern() As Boolean
        If Not Me.IsNotToken Then Return False
        Dim t As Token = Me.NextLogicalToken
        If t Is Nothing Then Return False
        t = t.NextLogicalToken
        If t Is Nothing Then Return False
        If Not t.IsIsToken Then Return False
        t = t.NextLogicalToken
        If t Is Nothing Then Return False
        If Not t.IsNothingToken Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Matches Not (expression) Is Nothing by jumping straight to the matching ")", so the group
    ''' may hold any number of tokens.
    ''' </summary>
    Public Function IsParenNotIsNothingPattern() As Boolean
        If Not Me.IsNotToken Then Return False
        Dim t As Token = Me.NextLogicalToken
        If t Is Nothing Then Return False
        If Not t.IsLeftParenToken Then Return False
        t = CType(t, LeftParenToken).MatchingRightParenToken
        If t Is Nothing Then Return False
        t = t.NextLogicalToken
        If t Is Nothing Then Return False
        If Not t.IsIsToken Then Return False
        Dim isTkn As IsToken = CType(t, IsToken)
        t = t.NextLogicalToken
        If t Is Nothing Then Return False
        If Not t.IsNothingToken Then Return False
        ' Side effect: once the whole pattern matches, the Is token is told to render as
        ' inequality, so calling this changes the output.
        isTkn.ForceNotEqual = True
        Return True
    End Function

    ''' <summary>
    ''' Matches Not x = y, or Not x Is y when the Is token renders as "=="; x must be a single token
    ''' and y only has to exist.
    ''' </summary>
    Public Function IsNotXEqualYPattern() As Boolean
        If Not Me.IsNotToken Then Return False
        Dim t As Token = Me.NextLogicalToken
        If t Is Nothing Then Return False
        t = t.NextLogicalToken
        If t Is Nothing Then Return False
        If Not t.IsEqualsToken AndAlso Not t.IsIsToken Then Return False
        ' The Is token's own target rendering decides whether it acts as an equality here.
        If t.IsIsToken AndAlso t.ToTargetLanguage("") <> "==" Then Return False
        t = t.NextLogicalToken
        If t Is Nothing Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Matches a Is b = False where a is an identifier reference and b a single token.
    ''' </summary>
    Public Function IsAIsBEqualsFalsePattern() As Boolean
        If Not Me.IsIdentifierReferenceToken Then Return False
        Dim t As Token = Me.NextLogicalToken
        If t Is Nothing Then Return False
        If Not t.IsIsToken Then Return False
        t = t.NextLogicalToken
        If t Is Nothing Then Return False
        t = t.NextLogicalToken
        If t Is Nothing Then Return False
        If Not t.IsEqualsToken Then Return False
        t = t.NextLogicalToken
        If t Is Nothing Then Return False
        If t.IsFalseToken Then Return True
        Return False
    End Function

    ''' <summary>
    ''' An integer literal, or an identifier whose variable definition declares the type Integer or
    ''' Int32 (case-insensitive); any failure reading the declared type gives False.
    ''' </summary>
    Public Function IsInteger() As Boolean
        If Me.IsIntegerToken Then Return True
        If Not Me.IsIdentifierReferenceToken Then Return False
        Dim idr As IdentifierReferenceToken = CType(Me, IdentifierReferenceToken)
        If idr IsNot Nothing AndAlso idr.Definition IsNot Nothing AndAlso idr.Definition.IsVariableNameToken Then
            Dim vct As VariableConstantNameToken = CType(idr.Definition, VariableNameToken)
            Try
                Dim typeName As String = CType(vct.Definition.Type, TypeNameToken).Value
                If typeName.ToUpper = "INTEGER" Or typeName.ToUpper = "INT32" Then
                    Return True
                End If
            Catch ex As Exception
                Return False
            End Try
        End If
        Return False
    End Function

    ''' <summary>
    ''' Compares the upper-cased target-language type text. A string[] variable counts only when
    ''' indexed: names(0) gives True, and names alone gives False.
    ''' </summary>
    Public Function IsStringType() As Boolean
        Try
            If Me.IsStringToken Then Return True
            If Me.IsIdentifierReferenceToken Then
                Dim idr As IdentifierReferenceToken = CType(Me, IdentifierReferenceToken)
                If idr.Type IsNot Nothing AndAlso idr.Type.ToTargetLanguage("") IsNot Nothing Then
                    If idr.Type.ToTargetLanguage("").ToUpper = "STRING" OrElse idr.Type.ToTargetLanguage("").ToUpper = "SYSTEM.STRING" Then
                        Return True
                    End If
                    If idr.Type.ToTargetLanguage("").ToUpper = "STRING[]" OrElse idr.Type.ToTargetLanguage("").ToUpper = "SYSTEM.STRING[]" Then
                        If Me.NextLogicalToken IsNot Nothing AndAlso Me.NextLogicalToken.IsLeftParenToken Then
                            Return True
                        End If
                    End If
                End If
            End If
            ' A CStr conversion token always yields a string.
            If Me.IsCStrToken Then Return True
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' One string argument, either alone, as in (s), or followed by its own parenthesis group that
    ''' closes just before the outer one. For (s(0)) with the outer "(" at k: the inner ")" is at
    ''' k+4 and the outer one at k+5, and k+4+1 = k+5 gives True. Any Nothing along the way throws
    ''' and returns False.
    ''' </summary>
    Public Function HasOneStringArgument() As Boolean
        Try
            Dim lp As Token = Me.NextLogicalToken
            If Not lp.IsLeftParenToken Then Return False
            Dim arg As Token = lp.NextLogicalToken
            If Not arg.IsStringType Then Return False
            If arg.NextLogicalToken.IsRightParenToken Then Return True
            If arg.NextLogicalToken.IsLeftParenToken AndAlso CType(arg.NextLogicalToken, LeftParenToken).MatchingRightParenToken.LogicalLineIndex + 1 = CType(lp, LeftParenToken).MatchingRightParenToken.LogicalLineIndex Then
                Return True
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Scans from the first argument to the outer ")" and tracks depth, so a comma only counts at
    ''' depth 0: (a, b) gives False and (f(a, b)) gives True.
    ''' </summary>
    Public Function HasOneArgument() As Boolean
        Try
            Dim lp As Token = Me.NextLogicalToken
            If Not lp.IsLeftParenToken Then Return False
            Dim arg As Token = lp.NextLogicalToken
            If arg.NextLogicalToken.IsRightParenToken Then Return True
            Dim rpt As RightParenToken = CType(lp, LeftParenToken).MatchingRightParenToken
            Dim t As Token = arg
            Dim parenCount As Integer = 0
            While t IsNot Nothing AndAlso t IsNot rpt
                If t.IsLeftParenToken Then parenCount += 1
                If t.IsRightParenToken Then parenCount -= 1
                If t.IsCommaToken AndAlso parenCount = 0 Then Return False
                t = t.NextLogicalToken
            End While
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' From an identifier, skips any parenthesised groups that follow, such as x(1)(2), and looks
    ''' for IsNot. It returns "(" when IsNot Nothing follows, "!(" for any other IsNot operand, and
    ''' "" when something else comes first.
    ''' </summary>
    Public Function LeftParenPhraseBeforeIsNot() As String
        Try
            If Me.IsIdentifierReferenceToken Then
                Dim t As Token = Me.NextLogicalToken
                While t IsNot Nothing
                    If t.IsIsNotToken Then
                        t = t.NextLogicalToken
                        If t Is Nothing Then Exit While
                        If t.IsNothingToken Then Return "("
                        Return "!("
                    End If
                    If Not t.IsLeftParenToken Then Exit While
                    t = CType(t, LeftParenToken).MatchingRightParenToken
                    If t Is Nothing Then Exit While
                    t = t.NextLogicalToken
                End While
            End If
            Return ""
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    Public Function IsBitmaskType() As Boolean
        If Me.ReferencesEnumToken Then Return True
        Dim s As String = Me.Value.ToUpper
        ' Mid from position 8 drops the seven characters of "GLOBAL.", so "Global.Foo.Bar" is
        ' compared as "FOO.BAR".
        If s Like "GLOBAL.*" Then s = Mid(s, 8)
        If Me.IsIdentifierReferenceToken Then
            Dim def As IIdentifierDefinition = CType(Me, IdentifierReferenceToken).Definition
            ' Identifiers whose resolved type is an external enum also count as bitmask types.
            If def IsNot Nothing AndAlso def.Type IsNot Nothing AndAlso def.Type.Type IsNot Nothing AndAlso def.Type.Type.IsExternalObject AndAlso CType(def.Type.Type, ExternalType).m_Type.IsEnum Then
                Return True
            End If
            ' Otherwise the upper-cased text must start with one of the configured bitmask type
            ' names followed by a dot; this loop runs only for identifier references.
            For Each bitmaskType As String In ModMain.BitmaskTypes
                If s Like (bitmaskType & ".*").ToUpper Then Return True
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns one entry for each query in the line that contains Me, in line order, so nested
    ''' queries give several entries; a detached token gets an empty list.
    ''' </summary>
    Public Function ContainingLinqQueryExpressions() As List(Of LinqQueryExpression)
        Dim result As New List(Of LinqQueryExpression)
        Try
            If Me.LogicalLine Is Nothing Then Return result
            For Each t As Token In Me.LogicalLine.Tokens.Contents
                If t.IsLinqExpressionStartingToken Then
                    Dim lest As LinqExpressionStartingToken = CType(t, LinqExpressionStartingToken)
                    If lest.ContainsToken(Me) Then
                        result.Add(lest.LinqQueryExpression)
                    End If
                End If
            Next
            Return result
        Catch ex As Exception
            HandleException(ex)
            Return result
        End Try
    End Function

    ''' <summary>
    ''' Checks Me itself first and then each earlier token; GetType Is t is an exact match, so
    ''' subclasses of t do not count.
    ''' </summary>
    Public Function PrevTokenFirstAfterImplicitLineContinuation(t As Type) As Boolean
        Try
            Dim tk As Token = Me
            While tk IsNot Nothing
                If tk.GetType Is t AndAlso tk.FirstTokenAfterImplicitLineContinuation Then Return True
                tk = tk.PrevLogicalToken
            End While
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Recognises "(" used to index a sequence of XElement values, judged by the token before it.
    ''' The text can be a name ending in a generic suffix "&lt;...&gt;", or a variable declared with
    ''' generic values &lt;XElement&gt; over System.Collections.IEnumerable, or a call whose
    ''' resolved type's FullName is a generic IEnumerable containing System.Xml.Linq.XElement.
    ''' </summary>
    Public Function IsElementAtOrDefault() As Boolean
        If Not Me.IsLeftParenToken Then Return False
        Dim pt As Token = Me.PrevLogicalToken
        If pt Is Nothing Then Return False
        If pt.IsIdentifierReferenceToken AndAlso pt.Value.Contains("<") AndAlso Right(pt.Value, 1) = ">" Then Return True
        If pt.IsIdentifierReferenceToken Then
            Dim def As IIdentifierDefinition = CType(pt, IdentifierReferenceToken).Definition
            If def IsNot Nothing AndAlso def.IsVariableNameToken Then
                Dim vcd As VariableConstantDefinition = CType(def, VariableNameToken).Definition
                Dim gtv As GenericTypeTokenCollection = vcd.GenericTypeValues
                If gtv IsNot Nothing AndAlso gtv.ToTargetLanguage("") = "<XElement>" AndAlso vcd.Type IsNot Nothing AndAlso vcd.Type.ToTargetLanguage("") = "System.Collections.IEnumerable" Then
                    Return True
                End If
            End If
        End If
        If pt.IsRightParenToken Then
            Dim lpt As LeftParenToken = CType(pt, RightParenToken).MatchingLeftParenToken
            If lpt Is Nothing Then Return False
            If lpt.PrevLogicalToken IsNot Nothing AndAlso lpt.PrevLogicalToken.IsIdentifierReferenceToken Then
                Dim idr As IdentifierReferenceToken = CType(lpt.PrevLogicalToken, IdentifierReferenceToken)
                If idr.Definition IsNot Nothing AndAlso idr.Definition.Type IsNot Nothing Then
                    Dim fullName As String = idr.Definition.Type.FullName
                    If fullName Like "System.Collections.Generic.IEnumerable*" AndAlso fullName.Contains("System.Xml.Linq.XElement") Then
                        Return True
                    End If
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' True for any "(" with a matching ")" after Me, including an empty Foo(), except the type
    ''' group of New X(Of T), where New is two tokens before the "(".
    ''' </summary>
    Public Function HasCallingArguments() As Boolean
        If Me.NextLogicalToken Is Nothing Then Return False
        If Me.NextLogicalToken.IsLeftParenToken Then
            Dim lpt As LeftParenToken = CType(Me.NextLogicalToken, LeftParenToken)
            If lpt.MatchingRightParenToken Is Nothing Then Return False
            If lpt.NextLogicalToken IsNot Nothing AndAlso lpt.NextLogicalToken.IsOfToken AndAlso lpt.PrevSecondLogicalToken IsNot Nothing AndAlso lpt.PrevSecondLogicalToken.IsNewToken Then
                Return False
            End If
            Return True
        End If
        Return False
    End Function

    Public Function CallingArguments() As ArgumentCollection
        If Me.NextLogicalToken Is Nothing Then Return Nothing
        If Me.NextLogicalToken.IsLeftParenToken Then
            Dim lpt As LeftParenToken = CType(Me.NextLogicalToken, LeftParenToken)
            Dim rpt As RightParenToken = lpt.MatchingRightParenToken
            If rpt Is Nothing Then Return Nothing
            If lpt.NextLogicalToken IsNot Nothing AndAlso lpt.NextLogicalToken.IsOfToken AndAlso lpt.PrevSecondLogicalToken IsNot Nothing AndAlso lpt.PrevSecondLogicalToken.IsNewToken Then
                Return Nothing
            End If
            ' The argument range lies strictly between the parentheses: for Foo(a, b) with Foo at
            ' index 0, "(" is at 1 and ")" at 5, so indexes 2 to 4 are passed.
            Return New ArgumentCollection(Me.LogicalLineTokenCollection, lpt.LogicalLineIndex + 1, rpt.LogicalLineIndex - 1)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' 0 whenever CallingArguments gives Nothing, and that includes missing or unmatched
    ''' parentheses.
    ''' </summary>
    Public Function CallingArgumentsCount() As Integer
        Dim args As ArgumentCollection = Me.CallingArguments
        If args Is Nothing Then Return 0
        Return args.ContentsCount
    End Function

    Public Function ReferencesEnumToken() As Boolean
        If Me.IsIdentifierReferenceToken Then
            Dim def As IIdentifierDefinition = CType(Me, IdentifierReferenceToken).Definition
            If def Is Nothing Then Return False
            ' For a variable, follows its declared type to that type's definition unless the type
            ' is a class, so a variable declared As a project enum ends at the enum's definition.
            If def IsNot Nothing AndAlso def.IsVariableNameToken Then
                Dim typeDef As IIdentifierDefinition = CType(def, VariableNameToken).Type
                If typeDef IsNot Nothing AndAlso typeDef.IsTypeNameToken AndAlso Not typeDef.IsClassNameToken Then
                    def = CType(typeDef, TypeNameToken).Definition
                End If
            End If
            If def IsNot Nothing AndAlso def.IsTokenDefinition Then
                Dim t As Token = CType(def, Token)
                If t IsNot Nothing Then
                    ' Both an enum type name and one of its members count as enum references.
                    If t.IsEnumMemberNameToken OrElse t.IsEnumNameToken Then Return True
                End If
            End If
            ' A definition from an external library counts when the library type is an enum.
            If def IsNot Nothing AndAlso def.IsExternalObject Then
                Return def.IsEnum
            End If
        End If
        Return False
    End Function

    Public Function ReferencesNumericToken() As Boolean
        Dim nt As Token = Me.NextLogicalToken
        ' Any following "(" (a call or index) means the token is not treated as a plain numeric
        ' value.
        If nt IsNot Nothing AndAlso nt.IsLeftParenToken Then Return False
        ' AndAlso binds tighter than OrElse, so this reads as (identifier with an integer
        ' definition) or a numeric or hex literal.
        If Me.IsIdentifierReferenceToken AndAlso CType(Me, IdentifierReferenceToken).IsIntegerDefinition OrElse (Me.IsNumericToken OrElse Me.IsHexToken) Then
            Return True
        End If
        If Me.IsIdentifierReferenceToken AndAlso CType(Me, IdentifierReferenceToken).Definition IsNot Nothing AndAlso CType(Me, IdentifierReferenceToken).Definition.Type IsNot Nothing AndAlso CType(Me, IdentifierReferenceToken).Definition.Type.Type IsNot Nothing Then
            Try
                ' The resolved type's full name is mapped to a standard target name; object is in
                ' the list, so Object-typed values count as numeric, and mapping errors are
                ' ignored.
                Select Case ModMain.StandardTargetNumericType(CType(Me, IdentifierReferenceToken).Definition.Type.Type.FullName)
                    Case "int", "double", "single", "decimal", "short", "long", "float", "byte", "object", "System.UInt16", "ushort"
                        Return True
                End Select
            Catch ex As Exception
            End Try
        End If
        Return False
    End Function

    Public Function ReferencesStringToken() As Boolean
        Dim nt As Token = Me.NextLogicalToken
        If nt IsNot Nothing AndAlso nt.IsLeftParenToken Then Return False
        ' Same grouping as the numeric check: an identifier with a string definition, or a string
        ' literal.
        If Me.IsIdentifierReferenceToken AndAlso CType(Me, IdentifierReferenceToken).IsStringDefinition OrElse Me.IsStringToken Then
            Return True
        End If
        Return False
    End Function

    Public Function TypeToTargetType(Optional ByRef isGuess As Boolean = False) As String
        Try
            ' Wraps just this token in a one-token statement range, with start and end both at its
            ' index, and passes isGuess through by reference.
            Dim stc As New StatementTokenCollection(Me.LogicalLine.Tokens, Me.LogicalLineIndex, Me.LogicalLineIndex)
            Return stc.TypeToTargetType(isGuess)
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    Public Function AsIdentifierReferenceToken() As IdentifierReferenceToken
        ' Direct cast; it throws InvalidCastException if Me is not that subclass.
        Return CType(Me, IdentifierReferenceToken)
    End Function

    Public Function AsRightParenToken() As RightParenToken
        Return CType(Me, RightParenToken)
    End Function

    Public Function IsTypeName() As Boolean
        Dim routineName As IdentifierReferenceToken = Nothing
        Dim argNbr As Integer = 0
        ' True when the backward scan fails after exactly one depth-zero comma with no routine
        ' found, as when the opening "(" follows a token that is not an identifier reference, so
        ' Me is the second item in that group.
        If Not Me.IsArgumentInCallingRoutine(argNbr, routineName) AndAlso argNbr = 2 AndAlso routineName Is Nothing Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' For x(...)(...), where the first group is not an (Of ...) group, flags only the second
    ''' group's parentheses for array output: GetItems(1)(0) gets brackets around 0.
    ''' </summary>
    Public Sub ChangeSecondParenthesisToBrackets()
        Dim t As Token = Me.NextLogicalToken
        If Not IsNothing(t) AndAlso t.IsLeftParenToken Then
            Dim nt As Token = t.NextLogicalToken
            If nt Is Nothing OrElse Not nt.IsOfToken Then
                t = CType(t, LeftParenToken).MatchingRightParenToken
                If Not IsNothing(t) Then
                    t = t.NextLogicalToken
                    If Not IsNothing(t) AndAlso t.IsLeftParenToken Then
                        Dim rpt As RightParenToken = CType(t, LeftParenToken).MatchingRightParenToken
                        If Not IsNothing(rpt) Then
                            CType(t, LeftParenToken).SetForArrayTrue()
                            rpt.SetForArrayTrue()
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Public Function IsInLeftSideOfAssignment() As Boolean
        Try
            ' Only assignment lines have a left side; any other line, or a detached token that
            ' makes the check throw, gives False.
            If Not Me.LogicalLine.IsAssignmentLine Then Return False
            If CType(Me.LogicalLine, AssignmentLine).LeftSideTokens.ContainsToken(Me) Then Return True
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function


End Class
