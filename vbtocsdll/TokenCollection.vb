''' <summary>
''' Converts an ordered run of tokens, usually one logical line or a slice of one, into
''' target-language text, and offers lookups and operand scanners over that run. For two or more
''' tokens, ToTargetLanguage first runs a fixed order of passes that write prefix and suffix text
''' into two arrays indexed like Contents. It then emits each token between its prefix and suffix,
''' and special handlers consume several tokens at once by advancing the loop index. Operand bounds
''' come from scanners that walk outward from an operator, counting parentheses. Many members treat
''' LogicalLineIndex, offset by the first logical token's index, as a Contents position.
''' InitializeBuiltInKeywords must run before built-in function names are converted.
''' </summary>
Public Class TokenCollection
    Inherits VBConverterObject
    ''' <summary>
    ''' Holds the token last chosen by FirstLogicalToken. The attribute branch of that property
    ''' returns this field as it stands when its scan finds no candidate, so it can then still hold
    ''' an earlier result or Nothing.
    ''' </summary>
    Private m_FirstLogicalToken As Token
    Private m_SecondLogicalToken As Token
    ''' <summary>
    ''' Cache for LogicalTokenCount, where zero means not yet computed. Add, Remove and DeleteType
    ''' do not touch it, so a count taken before the array changes is kept.
    ''' </summary>
    Private m_LogicalTokenCount As Integer

    ''' <summary>
    ''' The tokens in order, with position equal to array index. The constructor makes it a
    ''' zero-length array rather than Nothing, so Length and For Each work on an empty collection.
    ''' </summary>
    Public Contents() As Token
    ''' <summary>
    ''' Shared set of upper-cased built-in function names. It is consulted only through Contains,
    ''' and it stays Nothing until InitializeBuiltInKeywords runs, in which case
    ''' ConvertBuiltInStatement always reports no match.
    ''' </summary>
    Private Shared _builtInKeywords As Hashtable

    ''' <summary>
    ''' Rebuilds the shared table from scratch on every call. Keys are upper-cased so that lookups
    ''' made with ToUpper ignore case. Hashtable.Add throws if two entries become equal after
    ''' upper-casing, so any new name must be distinct from the others in that form.
    ''' </summary>
    Public Shared Sub InitializeBuiltInKeywords()
        _builtInKeywords = New Hashtable()

        Dim builtInKeywords1() As String = {"IsNothing", "Chr", "ChrW", "Len", "Left", "Split", "Join", _
              "MsgBox", "UCase", "Right", "UBound", "LBound", _
              "IIF", "LCase", "CSTR", "RTrim", _
              "LTrim", "Trim", "Mid", "Replace", _
              "New", "CType", "DirectCast", _
              "TryCast", "If", "InStr", "FormatCurrency"}
        For Each keyword As String In builtInKeywords1
            ' The stored value 1 is only a placeholder; callers test membership alone.
            _builtInKeywords.Add(keyword.ToUpper(), 1)
        Next
    End Sub

    ''' <summary>
    ''' Plain array access with no range guard, so an out-of-range index throws. Token(i) is the
    ''' variant that routes the failure through HandleException and returns Nothing.
    ''' </summary>
    Public Default ReadOnly Property Item(ByVal i As Integer) As Token
        Get
            Return Contents(i)
        End Get
    End Property

    Public Function ContentsCount() As Integer
        Return Contents.Length
    End Function

    ''' <summary>
    ''' Nothing is ignored, so the array never gains a Nothing entry through this method. Each call
    ''' copies the whole array to grow it by one slot.
    ''' </summary>
    Public Sub Add(ByVal item As Token)
        If (item IsNot Nothing) Then
            ' ReDim Preserve with the old length as the new upper bound adds exactly one slot. A
            ' length of 3 becomes bounds 0 to 3, and the new item lands in slot 3.
            ReDim Preserve Contents(Contents.Length)
            Contents(Contents.Length - 1) = item
        End If
    End Sub

    ''' <summary>
    ''' Array.Clone makes a shallow copy: a new array that refers to the same Token objects, so
    ''' changes to a token show through both arrays.
    ''' </summary>
    Public Function CopyContents() As Token()
        Dim CopyOfContents As Token() = CType(Contents.Clone(), Token())
        Return CopyOfContents
    End Function

    ''' <summary>
    ''' Returns the LogicalLine of the first token that has one, so leading tokens without a line
    ''' are passed over. It gives Nothing for an empty collection or when no token carries a line.
    ''' </summary>
    Public Function LogicalLine() As LogicalLine
        Dim t As Token
        For Each t In Contents
            Dim currentLogicalLine As LogicalLine = t.LogicalLine
            If (currentLogicalLine IsNot Nothing) Then
                Return currentLogicalLine
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Gives 0 instead of failing when no token carries a logical line.
    ''' </summary>
    Public Function OriginalVBLineNbr() As Integer
        Dim currentLogicalLine As LogicalLine = LogicalLine()
        If (currentLogicalLine Is Nothing) Then Return 0
        Return currentLogicalLine.OriginalLineNumber
    End Function

    ''' <summary>
    ''' Rebuilds source-like text by joining token texts with single spaces, except that no space
    ''' follows a left parenthesis. Tokens Foo ( x ) give "Foo (x ) " with the trailing space kept.
    ''' </summary>
    Public Function ToVB() As String
        Dim s As String = ""
        Dim t As Token
        For Each t In Contents
            s &= t.ToVB
            If (Not (t.IsLeftParenToken)) Then s &= " "
        Next
        Return s
    End Function

    ''' <summary>
    ''' Removes tokens whose runtime type is exactly t; tokens of subclasses of t stay. It uses two
    ''' passes: the first counts the survivors and the second copies them in order.
    ''' </summary>
    Public Sub DeleteType(ByVal t As System.Type)
        Dim i As Integer = 0
        Dim t2 As Token
        For Each t2 In Contents
            ' i ends as the number of survivors. If none survive, newContents(-1) below makes a
            ' valid zero-length array.
            If (Not (Object.Equals(t2.GetType, t))) Then i += 1
        Next
        Dim newContents(i - 1) As Token
        Dim j2 As Integer = 0
        Dim t3 As Token
        For Each t3 In Contents
            If (Not (Object.Equals(t3.GetType, t))) Then
                newContents(j2) = t3
                j2 += 1
            End If
        Next
        Contents = newContents
    End Sub

    Public Function [Last]() As Token
        If (Contents.Length - 1 = -1) Then Return Nothing
        Return Contents(Contents.Length - 1)
    End Function

    Public Function Length() As Integer
        Return Contents.Length
    End Function

    ''' <summary>
    ''' First through Tenth return Nothing rather than throwing when the collection is too short.
    ''' For example, Third on a two-token collection gives Nothing.
    ''' </summary>
    Public Function [First]() As Token
        If (Length() = 0) Then Return Nothing
        Return Contents(0)
    End Function

    Public Function Second() As Token
        If (Length() < 2) Then Return Nothing
        Return Contents(1)
    End Function

    Public Function Third() As Token
        If (Length() < 3) Then Return Nothing
        Return Contents(2)
    End Function

    Public Function Fourth() As Token
        If (Length() < 4) Then Return Nothing
        Return Contents(3)
    End Function

    Public Function Fifth() As Token
        If (Length() < 5) Then Return Nothing
        Return Contents(4)
    End Function

    Public Function Sixth() As Token
        If (Length() < 6) Then Return Nothing
        Return Contents(5)
    End Function

    Public Function Seventh() As Token
        If (Length() < 7) Then Return Nothing
        Return Contents(6)
    End Function

    Public Function Eighth() As Token
        If (Length() < 8) Then Return Nothing
        Return Contents(7)
    End Function

    Public Function Ninth() As Token
        If (Length() < 9) Then Return Nothing
        Return Contents(8)
    End Function

    Public Function Tenth() As Token
        If (Length() < 10) Then Return Nothing
        Return Contents(9)
    End Function

    ''' <summary>
    ''' ReDim with upper bound -1 creates an empty array, which every other member relies on never
    ''' being Nothing.
    ''' </summary>
    Public Sub New()
        Try
            ReDim Contents(-1)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Because Add skips Nothing, passing Nothing here leaves an empty collection.
    ''' </summary>
    Public Sub New(ByVal token As Token)
        Me.New()
        Me.Add(token)
    End Sub

    ''' <summary>
    ''' Copies the inclusive range startIndex to endIndex of another collection. Entries that come
    ''' back as Nothing, such as indexes past its end, are dropped, and the array is then trimmed to
    ''' what was copied. An endIndex one below startIndex gives an empty collection, which the
    ''' conversion passes check for through ContentsCount = 0.
    ''' </summary>
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        Me.New()
        ' Sized for the full range first. With start 2 and end 4 this makes three slots, which
        ' shrink later if some lookups fail.
        ReDim Contents(endIndex - startIndex)
        Dim j As Integer = 0
        Dim i As Integer
        For i = startIndex To endIndex
            ' tokenCollection.Token returns Nothing after HandleException for an index outside the
            ' source, and that is what lets the range run past the source's end.
            Dim currentToken As Token = tokenCollection.Token(i)
            If (currentToken IsNot Nothing) Then
                Contents(j) = currentToken
                j += 1
                ' Copying a Like token into any sub-collection flags its file's
                ' NeedsCompilerServices, in step with the StringType.StrLike call that
                ' ConvertLikeStatements emits.
                If (currentToken.IsLikeToken) Then currentToken.File.NeedsCompilerServices = True
            End If
        Next
        ' Trims to the j tokens actually copied. When j is 0 this leaves an empty array.
        ReDim Preserve Contents(j - 1)
    End Sub

    ''' <summary>
    ''' Failed lookups, such as a negative index or one past the end, are reported through
    ''' HandleException and return Nothing, so callers must handle Nothing.
    ''' </summary>
    Public Function Token(ByVal i As Integer) As Token
        Try
            Return Contents(i)
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' These read-only properties are thin wrappers over First through Tenth and Last, so they also
    ''' return Nothing when the collection is too short.
    ''' </summary>
    Public ReadOnly Property FirstToken() As Token
        Get
            Return [First]()
        End Get
    End Property

    Public ReadOnly Property SecondToken() As Token
        Get
            Return Second()
        End Get
    End Property

    Public ReadOnly Property ThirdToken() As Token
        Get
            Return Third()
        End Get
    End Property

    Public ReadOnly Property FourthToken() As Token
        Get
            Return Fourth()
        End Get
    End Property

    Public ReadOnly Property FifthToken() As Token
        Get
            Return Fifth()
        End Get
    End Property

    Public ReadOnly Property SixthToken() As Token
        Get
            Return Sixth()
        End Get
    End Property

    Public ReadOnly Property SeventhToken() As Token
        Get
            Return Seventh()
        End Get
    End Property

    Public ReadOnly Property EighthToken() As Token
        Get
            Return Eighth()
        End Get
    End Property

    Public ReadOnly Property NinthToken() As Token
        Get
            Return Ninth()
        End Get
    End Property

    Public ReadOnly Property TenthToken() As Token
        Get
            Return Tenth()
        End Get
    End Property

    Public ReadOnly Property LastToken() As Token
        Get
            Return [Last]()
        End Get
    End Property

    ''' <summary>
    ''' Finds the first token of real code, past a leading attribute block or line continuation. For
    ''' &lt;A()&gt; Public Sub, the scan finds the attribute end and returns Public. When several
    ''' attribute blocks sit back to back, the scan moves on to the next attribute end.
    ''' </summary>
    Public ReadOnly Property FirstLogicalToken() As Token
        Get
            If (Contents.Length = 0) Then Return Nothing
            Dim t As Token = FirstToken

            ' The common case: the first token is neither an attribute start nor a line
            ' continuation, so it is the answer.
            If ((Not (t.IsAttributeStartToken()) AndAlso Not (t.IsLineContinuationToken))) Then
                m_FirstLogicalToken = t
            Else
                ' we are inside of an attribute
                If t.IsLineContinuationToken() Then
                    ' After a leading continuation, the second token is the answer unless it opens
                    ' an attribute. In that case the attribute scan below runs.
                    Dim nextToken As Token = SecondToken
                    If nextToken.IsAttributeStartToken() = False Then
                        m_FirstLogicalToken = nextToken
                        Return m_FirstLogicalToken
                    End If
                End If
                Dim i As Integer
                ' Scanning starts at 1 because slot 0 is the attribute start or continuation
                ' already examined.
                For i = 1 To Contents.Length - 1
                    If Contents(i).IsAttributeEndToken Then
                        If i + 1 < Contents.Length Then
                            ' An attribute followed only by a comment has no logical token, so the
                            ' property returns Nothing.
                            If Contents(i + 1).IsCommentToken Then
                                Return Nothing
                            End If
                            ' When another attribute start follows, the loop keeps going to that
                            ' attribute's end.
                            If Not Contents(i + 1).IsAttributeStartToken Then
                                m_FirstLogicalToken = Contents(i + 1)
                                Exit For
                            End If
                        Else
                            ' An attribute end in the last slot means the collection holds nothing
                            ' but attributes.
                            Return Nothing
                        End If
                    End If
                Next
            End If
            ' Also reached when the attribute loop finishes without a match; the cached field is
            ' returned unchanged in that case.
            Return m_FirstLogicalToken
        End Get
    End Property

    ''' <summary>
    ''' Takes the slot after the first logical token's LogicalLineIndex, which is right only when
    ''' Contents positions match logical-line indexes. Any failure, including a Nothing first
    ''' logical token or an index past the end, is swallowed and gives Nothing.
    ''' </summary>
    Public Function SecondLogicalToken() As Token
        Try
            Return Contents(FirstLogicalToken.LogicalLineIndex + 1)
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Each of Third through Sixth is built from the one before it, so the cost grows with the
    ''' ordinal. Each guards on LogicalTokenCount so short collections return Nothing before any
    ''' indexing.
    ''' </summary>
    Public ReadOnly Property ThirdLogicalToken() As Token
        Get
            If (LogicalTokenCount < 3) Then Return Nothing
            Return Contents(SecondLogicalToken.LogicalLineIndex + 1)
        End Get
    End Property

    Public ReadOnly Property FourthLogicalToken() As Token
        Get
            If (LogicalTokenCount < 4) Then Return Nothing
            Return Contents(ThirdLogicalToken.LogicalLineIndex + 1)
        End Get
    End Property

    Public ReadOnly Property FifthLogicalToken() As Token
        Get
            If (LogicalTokenCount < 5) Then Return Nothing
            Return Contents(FourthLogicalToken.LogicalLineIndex + 1)
        End Get
    End Property

    Public ReadOnly Property SixthLogicalToken() As Token
        Get
            If (LogicalTokenCount < 6) Then Return Nothing
            Return Contents(FifthLogicalToken.LogicalLineIndex + 1)
        End Get
    End Property

    ''' <summary>
    ''' Returns the last token before an optional trailing comment. Because only one comment is
    ''' skipped, a collection holding just a comment gives Nothing.
    ''' </summary>
    Public ReadOnly Property LastLogicalToken() As Token
        Get
            If (Contents.Length = 0) Then Return Nothing
            Dim i As Integer
            ' A trailing comment token is not logical code, so the candidate moves one slot left.
            If LastToken.IsCommentToken Then
                i = Contents.Length - 2
            Else
                i = Contents.Length - 1
            End If
            ' Reached when the collection is a lone comment, which leaves no candidate.
            If (i < 0) Then Return Nothing
            ' A trailing attribute end counts as logical only when the project has
            ' IsVS2008OrGreater set and the collection does not itself start with an attribute. A
            ' standalone <Obsolete()> therefore gives Nothing.
            If Contents(i).IsAttributeEndToken Then
                If CurrentProject Is Nothing OrElse CurrentProject.IsVS2008OrGreater = False OrElse FirstToken.IsAttributeStartToken = True Then
                    Return Nothing
                End If
            End If
            Return Contents(i)
        End Get
    End Property

    ''' <summary>
    ''' Counts the tokens from the first logical token through the end, less one for a trailing
    ''' comment. With 7 tokens, a first logical LogicalLineIndex of 5 and a trailing comment, the
    ''' result is 7 - 5 - 1 = 1.
    ''' </summary>
    Public ReadOnly Property LogicalTokenCount() As Integer
        Get
            ' Zero doubles as the "not computed" marker, so collections whose count really is 0
            ' are recomputed on every call.
            If (m_LogicalTokenCount = 0) Then
                Dim count As Integer = Contents.Length
                If (count = 0) Then Return 0
                If (FirstLogicalToken Is Nothing) Then Return 0
                ' Subtracting LogicalLineIndex assumes that index is also this token's position in
                ' Contents.
                count -= FirstLogicalToken.LogicalLineIndex
                ' Mirrors LastLogicalToken: only one trailing comment is discounted.
                If Me.LastToken.IsCommentToken Then
                    count -= 1
                End If
                m_LogicalTokenCount = count
            End If
            Return m_LogicalTokenCount
        End Get
    End Property

    ''' <summary>
    ''' Returns the position of the first token whose type is exactly tokenType, searching from the
    ''' larger of startIndex and the first logical token's index. It returns -1 when nothing
    ''' matches, when there are no logical tokens, or on any exception. The default startIndex of -1
    ''' simply means start at the first logical token.
    ''' </summary>
    Public Function IndexOfFirstTokenType(ByVal tokenType As System.Type, Optional ByVal startIndex As Integer = -1) As Integer
        Try
            If (Contents.Length = 0) Then Return -1
            Dim f As Token = FirstLogicalToken
            If (f Is Nothing) Then Return -1
            If (LastLogicalToken Is Nothing) Then Return -1

            Dim i As Integer
            ' Max lifts the start past any leading attribute tokens even when the caller asks for
            ' an earlier index.
            For i = Max(startIndex, f.LogicalLineIndex) To UBound(Contents)
                If (Object.Equals(Contents(i).GetType, tokenType)) Then
                    Return i
                End If
            Next
            Return -1

        Catch ex As Exception
            HandleException(ex)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Searches backward from the last logical token to the first logical one for an exact type
    ''' match, so a trailing comment and leading attributes are never examined.
    ''' </summary>
    Public Function IndexOfLastTokenType(ByVal tokenType As System.Type) As Integer
        Dim f As Token = LastLogicalToken
        If (f Is Nothing) Then Return -1

        Dim i As Integer
        For i = f.LogicalLineIndex To FirstLogicalToken.LogicalLineIndex Step -1
            If (Object.Equals(Contents(i).GetType, tokenType)) Then
                Return i
            End If
        Next
        Return -1
    End Function

    ' Returns true if any token is the given type.
    Public Function AnyTokenIs(ByVal tokenType As System.Type) As Boolean
        ' The match is on exact type and only from the first logical token onward, so tokens
        ' inside a leading attribute and subclasses of tokenType do not count.
        If (Me.IndexOfFirstTokenType(tokenType) = -1) Then
            Return False
        Else
            Return True
        End If
    End Function

    ' Returns true if any token is a subclass of the given type.
    Public Function AnyTokenIsSubClassOf(ByVal tokenType As System.Type) As Boolean
        Dim t As Token
        ' IsSubclassOf is strict: a token whose type equals tokenType exactly does not count.
        ' Unlike AnyTokenIs, the whole array is scanned, attributes included.
        For Each t In Contents
            If t.GetType.IsSubclassOf(tokenType) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Because the test is strict subclassing, only tokens of types derived from ParenthesisToken
    ''' match, not ParenthesisToken itself.
    ''' </summary>
    Public Function ContainsParenthesisToken() As Boolean
        Return AnyTokenIsSubClassOf(GetType(ParenthesisToken))
    End Function
    ''' <summary>
    ''' Walks left from i to find where a Like operand begins. It stops just after an unmatched left
    ''' parenthesis or a logical keyword at depth 0, and otherwise gives 0. For x0 =1 a2 And3 b4
    ''' Like5 c6, StartOfLike(4) meets And at 3 and returns 4, so only b is wrapped.
    ''' </summary>
    Private Function StartOfLike(ByVal i As Integer) As Integer
        Dim Parens As Integer = 0
        Dim j As Integer
        For j = i To 0 Step -1
            Dim t As Token = Token(j)
            ' Moving leftward, a right parenthesis opens a nested group and its left partner
            ' closes it. Parens rises above 0 only at a left parenthesis with no partner, which
            ' marks the enclosing boundary.
            If (t.IsRightParenToken) Then
                Parens -= 1
            ElseIf (t.IsLeftParenToken()) Then
                Parens += 1
                If Parens > 0 Then
                    Return j + 1
                End If
            End If
            If (t.IsLogicalToken AndAlso Parens = 0) Then
                Return j + 1
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Walks right from i to find where a Like operand ends. It stops before an unmatched right
    ''' parenthesis, a logical keyword or an equals sign at depth 0, and otherwise gives the last
    ''' index.
    ''' </summary>
    Private Function EndOfLike(ByVal i As Integer) As Integer
        Dim Parens As Integer = 0
        Dim j As Integer
        For j = i To Contents.Length - 1
            Dim t As Token = Token(j)
            If (t.IsLeftParenToken) Then
                Parens += 1
            ElseIf (t.IsRightParenToken) Then
                Parens -= 1
                If Parens < 0 Then
                    Return j - 1
                End If
            End If
            If (t.IsLogicalToken AndAlso Parens = 0) Then
                Return j - 1
            End If
            If (t.IsEqualsToken AndAlso Parens = 0) Then
                Return j - 1
            End If
        Next
        Return Contents.Length - 1
    End Function

    ''' <summary>
    ''' Finds the first token of an operator's left operand by walking left from the operator, which
    ''' is examined first and never stops the scan since its precedence equals p. A looser operator
    ''' at depth 0, a comma, or an unmatched left parenthesis ends the operand. The value 99 marks
    ''' tokens that are not operators. For a0 -1 b2 -3 c4 with i = 3, the first minus is equal
    ''' rather than greater, so the result is 0 and the operand is a - b, which keeps left-to-right
    ''' grouping.
    ''' </summary>
    Public Function StartOfLeftExpression(ByVal i As Integer) As Integer
        Dim p As Integer = Token(i).OperatorPrecedence
        Dim Parens As Integer = 0
        Dim j As Integer
        For j = i To 0 Step -1
            Dim t As Token = Token(j)
            If t.IsRightParenToken Then
                ' With IsVS2008OrGreater set, a parenthesized group that follows a lambda keyword
                ' is a lambda header. The operand therefore starts just after its closing
                ' parenthesis and does not take in the lambda.
                If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008OrGreater Then
                    Dim matchingParen As LeftParenToken = CType(t, RightParenToken).MatchingLeftParenToken()
                    If matchingParen IsNot Nothing Then
                        Dim tempToken As Token = matchingParen.PrevLogicalToken()
                        If tempToken IsNot Nothing AndAlso tempToken.IsLambdaRoutineToken Then
                            Return j + 1
                        End If
                    End If
                End If
                Parens -= 1
            ElseIf (t.IsLeftParenToken()) Then
                Parens += 1
                If Parens > 0 Then
                    Return j + 1
                End If
            End If
            ' With tokens a0 +1 b2 *3 c4 and i = 3, if the OperatorPrecedence of + is greater than
            ' that of *, the scan stops at 1 and returns 2, so the left operand is just b.
            If ((t.OperatorPrecedence() <> 99) AndAlso (t.OperatorPrecedence() > p) AndAlso (Parens = 0)) Then
                Return j + 1
            End If
            ' A comma at depth 0 separates arguments, so the operand cannot reach past it.
            If (t.IsCommaToken AndAlso Parens = 0) Then
                Return j + 1
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Finds the last token of the operator's right operand, scanning from i + 1. It stops before
    ''' an unmatched right parenthesis or array end, or before an operator whose precedence is equal
    ''' or looser at depth 0, or before Then or a comma at depth 0. Otherwise it gives the last
    ''' index. For a0 -1 b2 -3 c4 with i = 1, the second minus is equal, so the operand ends at 2.
    ''' </summary>
    Public Function EndOfRightExpression(ByVal i As Integer) As Integer
        Dim Parens As Integer = 0
        Dim p As Integer = Token(i).OperatorPrecedence
        Dim Arrays As Integer = 0
        Dim j As Integer
        For j = i + 1 To Contents.Length - 1
            Dim t As Token = Token(j)
            ' Array braces are counted apart from parentheses. An array end is examined only for
            ' this balance and then skipped by Continue For, so it never stops the scan on any
            ' other rule.
            If (t.IsArrayEndToken) Then
                Arrays -= 1
                If Arrays < 0 Then
                    Return j - 1
                End If
                Continue For
            End If
            If (t.IsArrayStartToken) Then
                Arrays += 1
            End If
            If (t.IsLeftParenToken) Then
                Parens += 1
            ElseIf (t.IsRightParenToken) Then
                Parens -= 1
                If Parens < 0 Then
                    Return j - 1
                End If
            End If
            ' This uses >= where StartOfLeftExpression uses >, so the operand boundaries come out
            ' left-associative.
            If ((t.OperatorPrecedence() <> 99) AndAlso (t.OperatorPrecedence() >= p) AndAlso (Parens = 0)) Then
                Return j - 1
            End If
            ' Then ends the operand so that an If condition never takes in the Then clause.
            If (t.IsThenToken AndAlso Parens = 0) Then
                Return j - 1
            End If
            If (t.IsCommaToken AndAlso Parens = 0) Then
                Return j - 1
            End If
        Next
        Return Contents.Length - 1
    End Function

    ''' <summary>
    ''' Walks left from i to the start of an exponent's base. It stops just after an unmatched left
    ''' parenthesis or after any operator whose precedence exceeds 1 at depth 0, and otherwise gives
    ''' 0.
    ''' </summary>
    Private Function StartOfExponentiation(ByVal i As Integer) As Integer
        Dim Parens As Integer = 0
        Dim j As Integer
        For j = i To 0 Step -1
            Dim t As Token = Token(j)
            If (t.IsRightParenToken) Then
                Parens -= 1
            ElseIf (t.IsLeftParenToken()) Then
                Parens += 1
                If Parens > 0 Then
                    Return j + 1
                End If
            End If
            ' Only operators with precedence 1 or lower stay inside the base, so any operator with
            ' a larger number ends it.
            If (t.IsOperatorToken AndAlso (t.OperatorPrecedence() > 1) AndAlso Parens = 0) Then
                Return j + 1
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Walks right from i to the end of an exponent. It stops before an unmatched right parenthesis
    ''' or before any operator at depth 0 other than the starting token.
    ''' </summary>
    Private Function EndOfExponentiation(ByVal i As Integer) As Integer
        Dim Parens As Integer = 0
        Dim j As Integer
        For j = i To Contents.Length - 1
            Dim t As Token = Token(j)
            If (t.IsLeftParenToken) Then
                Parens += 1
            ElseIf (t.IsRightParenToken) Then
                Parens -= 1
                If Parens < 0 Then
                    Return j - 1
                End If
            End If
            ' The i <> j test exempts the first token, so a leading sign in x ^ -2 stays inside
            ' the exponent.
            If (t.IsOperatorToken AndAlso Parens = 0 AndAlso i <> j) Then
                Return j - 1
            End If
        Next
        Return Contents.Length - 1
    End Function

    ''' <summary>
    ''' Finds the end of the right operand of an &amp; operator, scanning from i. It stops before an
    ''' unmatched right parenthesis or, at depth 0, before a logical keyword, equals, relational
    ''' operator or another &amp;. It sets parensNeeded when a + or - appears at depth 0, so the
    ''' caller groups that arithmetic as one unit.
    ''' </summary>
    Private Function EndOfConcatenation(ByVal i As Integer, ByRef parensNeeded As Boolean) As Integer
        parensNeeded = False
        Dim Parens As Integer = 0
        Dim j As Integer
        For j = i To Contents.Length - 1
            Dim t As Token = Token(j)
            If (t.IsLeftParenToken) Then
                Parens += 1
            ElseIf (t.IsRightParenToken) Then
                Parens -= 1
                If Parens < 0 Then
                    Return j - 1
                End If
            End If
            If (t.IsLogicalToken AndAlso Parens = 0) Then
                Return j - 1
            End If
            If (t.IsEqualsToken AndAlso Parens = 0) Then
                Return j - 1
            End If
            If (t.IsRelationalOperatorToken AndAlso Parens = 0) Then
                Return j - 1
            End If
            If (t.IsConcatenationToken AndAlso Parens = 0) Then
                Return j - 1
            End If
            ' Additive operators inside parentheses are already grouped, so only depth-0 ones ask
            ' for extra parentheses.
            If (t.IsAdditionToken OrElse t.IsSubtractionToken) Then
                If (Parens = 0) Then
                    parensNeeded = True
                End If
            End If
        Next
        Return Contents.Length - 1
    End Function

    ''' <summary>
    ''' Builds a new list on every call, so it reflects the current ApplicationSettings and project.
    ''' ConvertBuiltInStatement tries the entries in list order and takes the first match, so the
    ''' order here decides which converter wins when more than one could match.
    ''' </summary>
    Private Function BuiltInStatements() As ArrayList
        Dim builtInStatementArrayList As ArrayList = New ArrayList()
        Try
            With builtInStatementArrayList
                ' Array creation, type conversion and CStr converters are added regardless of
                ' settings; the rest depend on their ApplicationSettings switch.
                .Add(New ArrayCreationStatement)
                .Add(New TypeConversionStatement)

                If (ApplicationSettings.ConvertIsNothing) Then
                    .Add(New IsNothingStatement)
                End If

                If (ApplicationSettings.ConvertChrFunction) Then
                    .Add(New ChrFunction())
                End If
                If (ApplicationSettings.ConvertLenFunction) Then
                    .Add(New LenFunction)
                End If
                If (ApplicationSettings.ConvertUCaseFunction) Then
                    .Add(New UCaseFunction)
                End If
                If (ApplicationSettings.ConvertLCaseFunction) Then
                    .Add(New LCaseFunction)
                End If
                .Add(New CStrFunction)
                If (ApplicationSettings.ConvertLeftFunction) Then
                    .Add(New LeftFunction)
                End If
                If (ApplicationSettings.ConvertRightFunction) Then
                    .Add(New RightFunction)
                End If
                If (ApplicationSettings.ConvertRTrimFunction) Then
                    .Add(New RTrimFunction)
                End If
                If (ApplicationSettings.ConvertLTrimFunction) Then
                    .Add(New LTrimFunction)
                End If
                If (ApplicationSettings.ConvertTrimFunction) Then
                    .Add(New TrimFunction)
                End If
                If (ApplicationSettings.ConvertMidFunction) Then
                    .Add(New MidFunction)
                End If
                If (ApplicationSettings.ConvertReplaceFunction) Then
                    .Add(New ReplaceFunction)
                End If
                If (ApplicationSettings.ConvertSplitFunction) Then
                    .Add(New SplitFunction)
                End If
                If (ApplicationSettings.ConvertJoinFunction) Then
                    .Add(New JoinFunction)
                End If
                If (ApplicationSettings.ConvertMsgBoxFunction) Then
                    .Add(New MsgBoxFunction)
                End If
                If (ApplicationSettings.ConvertUBoundFunction) Then
                    .Add(New UBoundFunction)
                End If
                If (ApplicationSettings.ConvertLBoundFunction) Then
                    .Add(New LBoundFunction)
                End If
                If (ApplicationSettings.ConvertIIFFunction) Then
                    .Add(New IIFFunction)
                End If

                If (ApplicationSettings.ConvertInStrFunction) Then
                    .Add(New InStrFunction)
                End If
                If (ApplicationSettings.ConvertFormatCurrencyFunction) Then
                    .Add(New FormatCurrencyFunction)
                End If
                ' The IF converter is added only when a current project exists and has
                ' IsVS2008OrGreater set.
                If (Not (CurrentProject Is Nothing)) Then
                    If (CurrentProject.IsVS2008OrGreater) Then
                        .Add(New IFFunction)
                    End If
                End If
            End With
            Return builtInStatementArrayList
        Catch ex As Exception
            HandleException(ex)
            Return builtInStatementArrayList
        End Try
    End Function

    ''' <summary>
    ''' Chooses the text around an operand for a C-style cast. Operands that need grouping get "(" +
    ''' type + ") (" and ")", while others get "(" + type + ") " and an empty suffix. For type int,
    ''' a + b becomes (int) (a + b) and x becomes (int) x.
    ''' </summary>
    Private Sub CastType(ByVal tc As StatementTokenCollection, ByVal type As String, ByRef before As String, ByRef after As String)
        If tc.NeedsParenthesisToCast() Then
            before = "(" + type + ") ("
            after = ")"
        Else
            before = "(" + type + ") "
            after = ""
        End If
    End Sub

    ''' <summary>
    ''' Runs only when ApplicationSettings.ReferenceEquals is on. It wraps both operands of each Is
    ''' operator that already renders as "," in ReferenceEquals( ... ).
    ''' </summary>
    Private Sub ChangeIsToReferenceEquals(ByRef manualStringsBefore As String(), ByRef manualStringsAfter As String())
        If Not ApplicationSettings.ReferenceEquals Then Return

        Dim i As Integer
        For i = 0 To Contents.Length - 1
            Dim t As Token = Contents(i)
            ' The "," translation test limits this to Is tokens that render as a comma, which lets
            ' the two operands read as the arguments of ReferenceEquals.
            If t.IsIsToken AndAlso t.ToTargetLanguage() = "," Then
                Dim firstExpressionStart As Integer = StartOfLeftExpression(i)
                Dim secondExpressionEnd As Integer = EndOfRightExpression(i)

                ' The operands come from the shared scanners, and either can be empty, for example
                ' at the edge of the collection; that is why the count check follows.
                Dim secondTC As StatementTokenCollection = New StatementTokenCollection(Me, i + 1, secondExpressionEnd)
                Dim firstTC As StatementTokenCollection = New StatementTokenCollection(Me, firstExpressionStart, i - 1)

                ' Slots are offset by this collection's first logical index, as in
                ' UpdateManualStrings. Plain assignment here replaces any prefix or suffix that an
                ' earlier pass put in those slots.
                If (Not firstTC.ContentsCount = 0) AndAlso (Not secondTC.ContentsCount = 0) Then
                    Dim logicalLineStart As Integer = 0
                    If Not FirstLogicalToken Is Nothing Then
                        logicalLineStart = FirstLogicalToken.LogicalLineIndex
                    End If

                    manualStringsBefore(firstTC.FirstLogicalToken.LogicalLineIndex - logicalLineStart) = "ReferenceEquals("
                    manualStringsAfter(secondTC.LastLogicalToken.LogicalLineIndex - logicalLineStart) = ")"
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reports whether an operand's type counts as inferred for conversion purposes. A lone
    ''' identifier that names a variable declared with an inferred type and an empty initializer is
    ''' treated as not inferred, so such variables still get the object conversions below.
    ''' </summary>
    Private Function ModifiedIsInferredType(ByVal tc As StatementTokenCollection) As Boolean
        Dim isInferredType As Boolean = tc.IsInferredType
        If isInferredType AndAlso tc.ContentsCount = 1 AndAlso tc(0).IsIdentifierReferenceToken Then
            Dim definition As IIdentifierDefinition = tc(0).AsIdentifierReferenceToken().Definition()
            If definition IsNot Nothing AndAlso definition.IsVariableNameToken Then
                Dim varDef As VariableConstantDefinition = CType(definition, VariableNameToken).Definition()
                ' Value must be non-Nothing but hold zero tokens, meaning the declaration has an
                ' initializer collection with nothing in it.
                If varDef.IsInferredType AndAlso varDef.Value IsNot Nothing AndAlso varDef.Value.ContentsCount = 0 Then

                    isInferredType = False
                End If
            End If
        End If
        Return isInferredType
    End Function

    ''' <summary>
    ''' For each arithmetic, comparison, concatenation, modulus, Xor or equality operator, isolates
    ''' both operands, resolves their target types, and writes cast or conversion text around one or
    ''' both operands. A Continue For after a rule is applied stops any later rule from acting on
    ''' the same operator. Exceptions are swallowed through HandleException, which leaves the
    ''' strings written so far.
    ''' </summary>
    Private Sub ApplyTypeConversions(ByRef manualStringsBefore As String(), ByRef manualStringsAfter As String())
        Try

            ' Designer lines whose text contains AnchorStyles get no conversions at all.
            If Not Me.FirstLogicalToken Is Nothing AndAlso Not Me.FirstLogicalToken.LogicalLine Is Nothing AndAlso Not Me.FirstLogicalToken.LogicalLine.Text Is Nothing AndAlso Me.FirstLogicalToken.LogicalLine.IsInDesigner() AndAlso Me.FirstLogicalToken.LogicalLine.Text.Contains("AnchorStyles") Then
                Return
            End If

            ' True inside an initializer list that opens with an array start right after a With
            ' token. In that list every = is processed as an operator, and several rules below
            ' skip casting.
            Dim inInitializationList As Boolean = False
            Dim i As Integer
            For i = 0 To Contents.Length - 1
                Dim t As Token = Contents(i)

                ' The flag is cleared at the first array end token that follows. Nested braces are
                ' not counted, so an inner closing brace ends the state early.
                If (t.IsArrayStartToken AndAlso t.PrevLogicalToken IsNot Nothing AndAlso t.PrevLogicalToken.IsWithToken) Then
                    inInitializationList = True
                ElseIf (t.IsArrayEndToken) Then
                    If (inInitializationList) Then
                        inInitializationList = False
                    End If
                End If

                ' Plain = counts only when its EqualsType is Equality or when it sits inside an
                ' initializer list, so an ordinary assignment is never converted here.
                If (t.IsMultiplicationToken OrElse t.IsAdditionToken OrElse t.IsSubtractionToken OrElse t.IsDivisionToken OrElse (t.IsEqualsToken AndAlso ((CType(t, EqualsToken)).EqualsType = EqualsTypeEnum.Equality OrElse inInitializationList = True)) OrElse t.IsConcatenationToken OrElse t.IsModulusToken OrElse t.IsXorToken OrElse t.IsGreaterOrLessThanToken OrElse t.IsNotEqualToken) Then

                    ' Operands are split with the same left and right scanners the other passes
                    ' use, so all passes agree on operand bounds.
                    Dim firstExpressionStart As Integer = StartOfLeftExpression(i)
                    Dim secondExpressionEnd As Integer = EndOfRightExpression(i)

                    Dim firstTC As StatementTokenCollection = New StatementTokenCollection(Me, firstExpressionStart, i - 1)
                    Dim secondTC As StatementTokenCollection = New StatementTokenCollection(Me, i + 1, secondExpressionEnd)

                    ' Inferred status is fixed before the types are looked up, and it controls the
                    ' object-conversion branches further down.
                    Dim firstIsInferredType As Boolean = ModifiedIsInferredType(firstTC)
                    Dim secondIsInferredType As Boolean = ModifiedIsInferredType(secondTC)

                    ' An empty operand, such as a leading sign with nothing to its left, means
                    ' there is no binary operation to convert.
                    If (Not firstTC.ContentsCount = 0) AndAlso (Not secondTC.ContentsCount = 0) Then

                        Dim needsParensFirst As Boolean = False
                        Dim needsParensSecond As Boolean = False
                        Dim firstType As String = firstTC.TypeToTargetType(needsParensFirst)
                        Dim secondType As String = secondTC.TypeToTargetType(needsParensSecond)
                        Dim before As String = ""
                        Dim after As String = ""
                        ' If either operand's type lookup reports that parentheses are needed, the
                        ' operator is left as is.
                        If (Not needsParensFirst AndAlso Not needsParensSecond) Then
                            'Resolve inferred "object" types from FOR loops.
                            If firstTC.ContentsCount = 1 AndAlso IsObjectType(firstType) AndAlso firstTC(0).IsIdentifierReferenceToken() Then
                                ' Only a single-token operand typed object whose definition is
                                ' itself an identifier reference on a For line is affected. Its
                                ' type is replaced with the one ForLine.ImpliedTypeOfForVariable
                                ' reports.
                                Dim definition As IIdentifierDefinition = firstTC(0).AsIdentifierReferenceToken().Definition()
                                If (Not definition Is Nothing AndAlso definition.IsTokenDefinition() AndAlso (CType(definition, Token).IsIdentifierReferenceToken())) Then
                                    Dim tokenIdentifierReference As IdentifierReferenceToken = CType(definition, IdentifierReferenceToken)
                                    If (Not tokenIdentifierReference.LogicalLine Is Nothing AndAlso tokenIdentifierReference.LogicalLine.IsForLine()) Then
                                        Dim typeDefinition As IIdentifierDefinition = CType(tokenIdentifierReference.LogicalLine, ForLine).ImpliedTypeOfForVariable()
                                        If (Not typeDefinition Is Nothing) Then
                                            firstType = typeDefinition.ToTargetLanguage()
                                        End If
                                    End If
                                End If
                            End If
                            If secondTC.ContentsCount = 1 AndAlso IsObjectType(secondType) AndAlso secondTC(0).IsIdentifierReferenceToken() Then
                                Dim definition As IIdentifierDefinition = secondTC(0).AsIdentifierReferenceToken().Definition()
                                If (Not definition Is Nothing AndAlso definition.IsTokenDefinition() AndAlso (CType(definition, Token).IsIdentifierReferenceToken())) Then
                                    Dim tokenIdentifierReference As IdentifierReferenceToken = CType(definition, IdentifierReferenceToken)
                                    If (Not tokenIdentifierReference.LogicalLine Is Nothing AndAlso tokenIdentifierReference.LogicalLine.IsForLine()) Then
                                        Dim typeDefinition As IIdentifierDefinition = CType(tokenIdentifierReference.LogicalLine, ForLine).ImpliedTypeOfForVariable()
                                        If (Not typeDefinition Is Nothing) Then
                                            secondType = typeDefinition.ToTargetLanguage()
                                        End If
                                    End If
                                End If
                            End If

                            ' Types that differ only by a namespace prefix count as the same. With
                            ' firstType System.Int32 and secondType Int32, the first Like succeeds
                            ' and no conversion is applied.
                            If ((Not firstType Like ("*." + secondType))) AndAlso ((Not secondType Like ("*." + firstType))) Then

                                ' For = and <>, an object operand is cast to the type of its
                                ' string, int or DateTime partner, and the cast goes on whichever
                                ' side is object.
                                If t.IsEqualsToken() OrElse t.IsNotEqualToken() Then
                                    If IsObjectType(firstType) AndAlso Not inInitializationList Then
                                        If IsStringType(secondType) Then
                                            CastType(firstTC, "string", before, after)
                                            UpdateManualStrings(manualStringsBefore, manualStringsAfter, firstTC, before, after)
                                            Continue For
                                        ElseIf IsIntegerType(secondType) Then
                                            CastType(firstTC, "int", before, after)
                                            UpdateManualStrings(manualStringsBefore, manualStringsAfter, firstTC, before, after)
                                            Continue For
                                        ElseIf IsDateType(secondType) Then
                                            CastType(firstTC, "DateTime", before, after)
                                            UpdateManualStrings(manualStringsBefore, manualStringsAfter, firstTC, before, after)
                                            Continue For
                                        End If
                                    ElseIf IsObjectType(secondType) Then
                                        If IsStringType(firstType) Then
                                            CastType(secondTC, "string", before, after)
                                            UpdateManualStrings(manualStringsBefore, manualStringsAfter, secondTC, before, after)
                                            Continue For
                                        ElseIf IsIntegerType(firstType) Then
                                            CastType(secondTC, "int", before, after)
                                            UpdateManualStrings(manualStringsBefore, manualStringsAfter, secondTC, before, after)
                                            Continue For
                                        ElseIf IsDateType(firstType) Then
                                            CastType(secondTC, "DateTime", before, after)
                                            UpdateManualStrings(manualStringsBefore, manualStringsAfter, secondTC, before, after)
                                            Continue For
                                        End If
                                    ElseIf IsCharType(firstType) Then
                                        If IsStringType(secondType) Then

                                            ' Unlike the mirrored branch below, this char.Parse
                                            ' wrap is applied even inside an initializer list.
                                            If secondTC.ContentsCount <> 1 OrElse secondTC.Contents(0).IsStringToken = False Then
                                                before = "char.Parse("
                                                after = ")"
                                                UpdateManualStrings(manualStringsBefore, manualStringsAfter, secondTC, before, after)
                                                Continue For
                                            ElseIf secondTC.ContentsCount = 1 AndAlso secondTC.Contents(0).IsStringToken Then
                                                If Not CType(secondTC.Contents(0), StringToken).OutputAsChar() AndAlso Not inInitializationList Then
                                                    before = "System.Convert.ToString("
                                                    after = ")"
                                                    UpdateManualStrings(manualStringsBefore, manualStringsAfter, firstTC, before, after)
                                                    Continue For
                                                End If
                                            End If
                                        End If
                                    ElseIf IsCharType(secondType) Then
                                        If IsStringType(firstType) Then
                                            If firstTC.ContentsCount <> 1 OrElse firstTC.Contents(0).IsStringToken = False Then
                                                If Not inInitializationList Then
                                                    before = "char.Parse("
                                                    after = ")"
                                                    UpdateManualStrings(manualStringsBefore, manualStringsAfter, firstTC, before, after)
                                                    Continue For
                                                End If
                                            End If
                                            If firstTC.ContentsCount = 1 AndAlso firstTC.Contents(0).IsStringToken AndAlso Not inInitializationList Then
                                                If Not CType(firstTC.Contents(0), StringToken).OutputAsChar() Then
                                                    before = "System.Convert.ToString("
                                                    after = ")"
                                                    UpdateManualStrings(manualStringsBefore, manualStringsAfter, secondTC, before, after)
                                                    Continue For
                                                End If
                                            End If
                                        End If

                                    ElseIf IsStringType(firstType) AndAlso IsIntegerType(secondType) AndAlso t.IsEqualsToken AndAlso CType(t, EqualsToken).EqualsType = EqualsTypeEnum.Equality Then
                                        ' For string = integer equality, a lone numeric literal is
                                        ' quoted, so 5 becomes "5". Any other integer operand is
                                        ' wrapped in System.Convert.ToString.
                                        If (secondTC.ContentsCount = 1 AndAlso secondTC.Contents(0).IsNumericToken) Then
                                            UpdateManualStrings(manualStringsBefore, manualStringsAfter, secondTC, Chr(34), Chr(34))
                                            Continue For
                                        Else
                                            ' There is no Continue For after this wrap, so the
                                            ' enum checks at the end of the loop body still run
                                            ' for this operator.
                                            before = "System.Convert.ToString("
                                            after = ")"
                                            UpdateManualStrings(manualStringsBefore, manualStringsAfter, secondTC, before, after)
                                        End If
                                    End If
                                End If

                                ' The rules below cover every selected operator except =, since
                                ' equality was handled above.
                                If (Not t.IsEqualsToken) Then
                                    ' For &, a non-string right operand is turned into a string.
                                    ' Enum members become ((int) x).ToString(), text that already
                                    ' looks like a string literal is left alone, and anything else
                                    ' goes through System.Convert.ToString. Only the right operand
                                    ' is examined here.
                                    If (t.IsConcatenationToken) Then
                                        If IsStringType(secondType) = False Then
                                            If secondTC.ReferencesEnumMemberNameToken() Then
                                                UpdateManualStrings(manualStringsBefore, manualStringsAfter, secondTC, "((int) ", ").ToString()")
                                            Else
                                                ' Either way Continue For follows, so the left
                                                ' operand of & is never converted by this pass.
                                                If (IsStringLiteral(secondTC.ToTargetLanguage())) Then Continue For
                                                UpdateManualStrings(manualStringsBefore, manualStringsAfter, secondTC, "System.Convert.ToString(", ")")
                                            End If
                                            Continue For
                                        End If
                                    ElseIf (t.IsLogicalToken) Then
                                        ' For logical operators, a lone enum operand is cast to
                                        ' int. When both sides are enums nothing is added, and
                                        ' when no cast is added the enum checks at the end still
                                        ' run.
                                        Dim addedCast As Boolean = False
                                        ' This branch is left empty on purpose: two enum operands
                                        ' are combined as they are.
                                        If (secondTC.Type.IsEnum AndAlso firstTC.Type.IsEnum) Then
                                        ElseIf secondTC.Type.IsEnum Then
                                            CastType(secondTC, "int", before, after)
                                            addedCast = True
                                            UpdateManualStrings(manualStringsBefore, manualStringsAfter, secondTC, before, after)
                                        ElseIf firstTC.Type.IsEnum AndAlso Not inInitializationList Then
                                            CastType(firstTC, "int", before, after)
                                            addedCast = True
                                            UpdateManualStrings(manualStringsBefore, manualStringsAfter, firstTC, before, after)
                                        End If
                                        If addedCast Then Continue For

                                    ElseIf Not secondIsInferredType AndAlso IsObjectType(secondType) Then
                                        If IsIntegerType(firstType) Then
                                            UpdateManualStrings(manualStringsBefore, manualStringsAfter, secondTC, "System.Convert.ToInt32(", ")")
                                            Continue For
                                        ElseIf IsDoubleType(firstType) Then
                                            UpdateManualStrings(manualStringsBefore, manualStringsAfter, secondTC, "System.Convert.ToDouble(", ")")
                                            Continue For
                                        ElseIf IsDateType(firstType) Then
                                            CastType(secondTC, "DateTime", before, after)
                                            UpdateManualStrings(manualStringsBefore, manualStringsAfter, secondTC, before, after)
                                            Continue For
                                        ElseIf Not firstIsInferredType AndAlso IsObjectType(firstType) AndAlso Not inInitializationList Then
                                            If t.IsXorToken() Then
                                                UpdateManualStrings(manualStringsBefore, manualStringsAfter, firstTC, "System.Convert.ToInt32(", ")")
                                                UpdateManualStrings(manualStringsBefore, manualStringsAfter, secondTC, "System.Convert.ToInt32(", ")")
                                            Else
                                                UpdateManualStrings(manualStringsBefore, manualStringsAfter, firstTC, "System.Convert.ToDouble(", ")")
                                                UpdateManualStrings(manualStringsBefore, manualStringsAfter, secondTC, "System.Convert.ToDouble(", ")")
                                            End If
                                        End If
                                    ElseIf Not firstIsInferredType AndAlso IsObjectType(firstType) AndAlso Not inInitializationList Then
                                        ' The mirror case: a non-inferred object left operand is
                                        ' converted to the right operand's int, DateTime, double
                                        ' or single type, or both go to double when the right is
                                        ' also object.
                                        If IsIntegerType(secondType) Then
                                            UpdateManualStrings(manualStringsBefore, manualStringsAfter, firstTC, "System.Convert.ToInt32(", ")")
                                            Continue For
                                        ElseIf (IsDateType(secondType)) Then
                                            CastType(firstTC, "DateTime", before, after)
                                            UpdateManualStrings(manualStringsBefore, manualStringsAfter, firstTC, before, after)
                                            Continue For
                                        ElseIf (IsDoubleType(secondType)) Then
                                            UpdateManualStrings(manualStringsBefore, manualStringsAfter, firstTC, "System.Convert.ToDouble(", ")")
                                            Continue For
                                        ElseIf (IsFloatingPointType(secondType)) Then
                                            UpdateManualStrings(manualStringsBefore, manualStringsAfter, firstTC, "System.Convert.ToSingle(", ")")
                                            Continue For
                                        ElseIf (Not secondIsInferredType AndAlso IsObjectType(secondType)) Then
                                            UpdateManualStrings(manualStringsBefore, manualStringsAfter, firstTC, "System.Convert.ToDouble(", ")")
                                            UpdateManualStrings(manualStringsBefore, manualStringsAfter, secondTC, "System.Convert.ToDouble(", ")")
                                        End If
                                    Else
                                        ' For the remaining type pairs: single mixed with decimal
                                        ' casts the decimal side to float, and strings used in
                                        ' arithmetic are parsed as double.
                                        If IsSingleType(secondType) AndAlso Not inInitializationList Then
                                            If IsDecimalType(firstType) Then
                                                CastType(firstTC, "float", before, after)
                                                UpdateManualStrings(manualStringsBefore, manualStringsAfter, firstTC, before, after)
                                                Continue For
                                            End If
                                        ElseIf (IsSingleType(firstType)) Then
                                            If IsDecimalType(secondType) Then
                                                CastType(secondTC, "float", before, after)
                                                UpdateManualStrings(manualStringsBefore, manualStringsAfter, secondTC, before, after)
                                                Continue For
                                            End If
                                        ElseIf (IsStringType(secondType)) Then
                                            ' Both operands are strings under an operator other
                                            ' than +, <>, a comparison or initializer =, for
                                            ' example - or *. Both are parsed with double.Parse.
                                            If IsStringType(firstType) AndAlso Not t.IsAdditionToken AndAlso Not t.IsNotEqualToken AndAlso Not t.IsGreaterOrLessThanToken AndAlso Not inInitializationList Then
                                                UpdateManualStrings(manualStringsBefore, manualStringsAfter, secondTC, "double.Parse(", ")")
                                                UpdateManualStrings(manualStringsBefore, manualStringsAfter, firstTC, "double.Parse(", ")")
                                                Continue For
                                            ElseIf (IsNumericType(firstType)) Then
                                                UpdateManualStrings(manualStringsBefore, manualStringsAfter, secondTC, "double.Parse(", ")")
                                                Continue For
                                            End If

                                        ElseIf (IsStringType(firstType)) Then
                                            If (IsNumericType(secondType) AndAlso Not inInitializationList) Then
                                                UpdateManualStrings(manualStringsBefore, manualStringsAfter, firstTC, "double.Parse(", ")")
                                                Continue For
                                            ElseIf (IsCharType(secondType)) Then
                                                UpdateManualStrings(manualStringsBefore, manualStringsAfter, secondTC, "System.Convert.ToString(", ")")
                                                Continue For
                                            End If
                                        ElseIf (IsIntegerType(firstType) AndAlso IsIntegerType(secondType) AndAlso t.IsDivisionToken) Then
                                            ' In the source language / always gives a floating
                                            ' result, so casting the left integer to double keeps
                                            ' 7 / 2 at 3.5 instead of integer division's 3.
                                            UpdateManualStrings(manualStringsBefore, manualStringsAfter, firstTC, "(double) ", "")
                                            Continue For
                                        ElseIf (IsDecimalType(firstType) AndAlso IsDoubleType(secondType)) Then
                                            ' Decimal mixed with double gets a double cast on the
                                            ' decimal side, so both sides have the same numeric
                                            ' type.
                                            UpdateManualStrings(manualStringsBefore, manualStringsAfter, firstTC, "(double) ", "")
                                            Continue For
                                        End If
                                    End If
                                End If

                                ' Reached only when no earlier rule used Continue For. A
                                ' single-token operand that references an enum gets an "(int) "
                                ' prefix, the left side first, and for = only when the other side
                                ' is an integer.
                                If (Not t.IsEqualsToken) Then
                                    ' FirstLogicalToken here is the operand collection's own, so
                                    ' the test looks at its one token.
                                    If (firstTC.ContentsCount = 1 AndAlso firstTC.FirstLogicalToken.ReferencesEnumToken) Then
                                        before = "(int) "
                                        UpdateManualStrings(manualStringsBefore, manualStringsAfter, firstTC, before, after)
                                    ElseIf (secondTC.ContentsCount = 1 AndAlso secondTC.FirstLogicalToken.ReferencesEnumToken) Then
                                        before = "(int) "
                                        UpdateManualStrings(manualStringsBefore, manualStringsAfter, secondTC, before, after)
                                    End If
                                ElseIf firstTC.ContentsCount = 1 AndAlso firstTC.FirstLogicalToken.ReferencesEnumToken AndAlso IsIntegerType(secondType) AndAlso Not inInitializationList Then
                                    ' For =, the left enum is skipped inside initializer lists,
                                    ' but the right-side case that follows has no such check.
                                    before = "(int) "
                                    UpdateManualStrings(manualStringsBefore, manualStringsAfter, firstTC, before, after)
                                ElseIf secondTC.ContentsCount = 1 AndAlso secondTC.FirstLogicalToken.ReferencesEnumToken() AndAlso IsIntegerType(firstType) Then
                                    before = "(int) "
                                    UpdateManualStrings(manualStringsBefore, manualStringsAfter, secondTC, before, after)
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds before to the prefix slot of tc's first logical token and after to the suffix slot of
    ''' its last one. Slots are found by subtracting this collection's first logical index from each
    ''' token's LogicalLineIndex. A prefix that already starts with before is left alone unless
    ''' forceUpdate is set, so the same conversion is not applied twice.
    ''' </summary>
    Private Sub UpdateManualStrings(ByRef manualStringsBefore As String(), ByRef manualStringsAfter As String(), _
       ByVal tc As StatementTokenCollection, ByVal before As String, ByVal after As String, Optional ByVal forceUpdate As Boolean = False)

        ' The offset is 0 when this collection has no first logical token, in which case
        ' LogicalLineIndex is used directly as the slot.
        Dim logicalLineStart As Integer = 0
        If Not FirstLogicalToken Is Nothing Then
            logicalLineStart = FirstLogicalToken.LogicalLineIndex
        End If

        ' A negative offset means tc starts before this collection's first logical token, and
        ' nothing is written.
        If (tc.FirstLogicalToken.LogicalLineIndex - logicalLineStart >= 0) Then
            ' Like treats a Nothing slot as empty text, so an empty slot always passes this test.
            If (Not (manualStringsBefore(tc.FirstLogicalToken.LogicalLineIndex - logicalLineStart) Like ((before + "*")))) OrElse forceUpdate Then
                ' A bare "(" and ")" pair, such as the grouping from
                ' AddParensForStringConcatenation, is replaced by a call-style pair instead of
                ' being nested. With "(" and ")" present and before "double.Parse(", the slots
                ' become "double.Parse(" and ")" rather than "(double.Parse(" and "))".
                If manualStringsBefore(tc.FirstLogicalToken.LogicalLineIndex - logicalLineStart) = "(" AndAlso manualStringsAfter(tc.LastLogicalToken.LogicalLineIndex - logicalLineStart) = ")" AndAlso before Like "*(" AndAlso after = ")" Then
                    manualStringsBefore(tc.FirstLogicalToken.LogicalLineIndex - logicalLineStart) = before
                    manualStringsAfter(tc.LastLogicalToken.LogicalLineIndex - logicalLineStart) = after
                Else
                    ' In every other case the text is appended, so the newest wrap lands inside
                    ' earlier prefixes and outside earlier suffixes.
                    manualStringsBefore(tc.FirstLogicalToken.LogicalLineIndex - logicalLineStart) &= before
                    manualStringsAfter(tc.LastLogicalToken.LogicalLineIndex - logicalLineStart) &= after
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Reports whether a cast must wrap this collection in parentheses. A single token never needs
    ''' them. A call such as Foo(a, b), where the parenthesis after the first logical token closes
    ''' at the last logical token, needs none either. Anything else, such as a + b, returns True.
    ''' </summary>
    Public Function NeedsParenthesisToCast() As Boolean
        If (ContentsCount < 2) Then Return False
        Dim ft As Token = Me.FirstLogicalToken
        ' The check needs a token right after the first logical token, and that token must be a
        ' left parenthesis.
        If Not ft Is Nothing AndAlso Not ft.NextLogicalToken Is Nothing AndAlso ft.NextLogicalToken.IsLeftParenToken Then
            Dim rightParen As RightParenToken = CType(ft.NextLogicalToken, LeftParenToken).MatchingRightParenToken

            ' Reference identity makes sure the closing parenthesis is the collection's last
            ' logical token, so Foo(a) + 1 still needs parentheses.
            If Not rightParen Is Nothing AndAlso rightParen Is Me.LastLogicalToken Then
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' For each logical operator, adds a comparison with zero to a numeric operand, as the target
    ''' language expects boolean operands. With x0 op1 y2 and both numeric, slot 1 gets the prefix
    ''' "!= 0 " and slot 2 gets the suffix " != 0", giving x != 0 op y != 0.
    ''' </summary>
    Private Sub AddNotEqualZeroToNonBoolExpressions(ByRef manualStringsBefore As String(), ByRef manualStringsAfter As String())
        Try
            ' The constant is also the search key for the duplicate check, so chained operators
            ' never add it twice to the same slot.
            Dim notEqualsZero As String = "!= 0"
            Dim i As Integer
            For i = 0 To Contents.Length - 1
                Dim t As Token = Contents(i)
                ' Only KeywordToken instances whose IsLogicalOperator is set are considered.
                If t.IsKeywordToken AndAlso CType(t, KeywordToken).IsLogicalOperator Then
                    Dim firstExpressionStart As Integer = StartOfLeftExpression(i)
                    Dim secondExpressionEnd As Integer = EndOfRightExpression(i)

                    Dim firstTC As StatementTokenCollection = New StatementTokenCollection(Me, firstExpressionStart, i - 1)
                    Dim secondTC As StatementTokenCollection = New StatementTokenCollection(Me, i + 1, secondExpressionEnd)

                    Dim needsParensFirst As Boolean = False
                    Dim needsParensSecond As Boolean = False
                    Dim firstType As String = firstTC.TypeToTargetType(needsParensFirst)
                    Dim secondType As String = secondTC.TypeToTargetType(needsParensSecond)
                    ' The left comparison goes into the operator's own prefix slot, so it appears
                    ' just before the operator text. These slots are raw Contents positions, not
                    ' the offset form that UpdateManualStrings uses.
                    If IsNumericType(firstType) AndAlso Not needsParensFirst Then
                        ' The Like check skips the slot when an earlier operator already added the
                        ' comparison, for example when an operand lies between two logical
                        ' operators.
                        If (manualStringsBefore(i) Is Nothing OrElse (Not (manualStringsBefore(i) Like ("*" + notEqualsZero + "*")))) Then
                            manualStringsBefore(i) &= notEqualsZero + " "
                        End If
                    End If
                    ' The right comparison is appended after the last token of the right operand.
                    If IsNumericType(secondType) AndAlso Not needsParensSecond Then
                        If (manualStringsAfter(secondExpressionEnd) Is Nothing OrElse (Not (manualStringsAfter(secondExpressionEnd) Like ("*" + notEqualsZero + "*")))) Then
                            manualStringsAfter(secondExpressionEnd) &= " " + notEqualsZero
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a C-style cast in front of beforeIndex, and when needsParens is set it also opens a
    ''' group that closes at afterIndex. A prefix that already begins with the same cast is left
    ''' alone, which avoids (int) (int) x.
    ''' </summary>
    Private Sub AddCastToManualStrings(ByVal castType As String, ByVal needsParens As Boolean, ByVal beforeIndex As Integer, ByVal afterIndex As Integer, _
                                       ByRef manualStringsBefore As String(), ByRef manualStringsAfter As String())
        Dim cast As String = "(" + castType + ")"
        ' The Like pattern is cast + "*", so only a cast at the very start of the slot counts as a
        ' duplicate.
        If (Not (manualStringsBefore(beforeIndex) Like cast + "*")) Then
            ' With needsParens the cast becomes "(int) (" ... ")", and without it just "(int) ".
            If needsParens Then
                manualStringsBefore(beforeIndex) &= cast + " ("
                manualStringsAfter(afterIndex) &= ")"
            Else
                manualStringsBefore(beforeIndex) &= cast + " "
            End If


        End If
    End Sub


    ''' <summary>
    ''' Casts operands that reference enums on either side of a bitwise operator, so they combine as
    ''' integers. Enum member lines, expressions made only of enums and bitwise operators, and
    ''' attribute-only collections are left alone.
    ''' </summary>
    Private Sub AddCastToIntForBitwiseEnums(ByRef manualStringsBefore As String(), ByRef manualStringsAfter As String())
        Try
            ' Enum member declarations are left as written.
            If Not LogicalLine() Is Nothing AndAlso LogicalLine().IsEnumMemberLine Then Return

            ' AndAlso binds tighter than OrElse, so this returns either for a pure
            ' enum-and-operator expression or when the collection starts with an attribute and has
            ' no logical token.
            If IsBitwiseEnumExpression() OrElse Not FirstToken Is Nothing AndAlso FirstToken.IsAttributeStartToken AndAlso FirstLogicalToken Is Nothing Then Return

            Dim i As Integer
            For i = 0 To Contents.Length - 1
                Dim t As Token = Contents(i)
                ' The Nothing check matters because Contents can hold Nothing after some
                ' constructions.
                If t IsNot Nothing AndAlso t.IsKeywordToken AndAlso (CType(t, KeywordToken)).IsBitwiseOperator Then
                    Dim nextToken As Token = t.NextLogicalToken
                    ' The right operand is cast only when the token right after the operator
                    ' references an enum.
                    If nextToken IsNot Nothing AndAlso nextToken.ReferencesEnumToken Then
                        ' The right operand's end is expressed as a LogicalLineIndex, and the
                        ' right collection is taken from the whole logical line's tokens using
                        ' that index.
                        Dim rightSide As Integer = Token(EndOfRightExpression(i)).LogicalLineIndex
                        Dim rightTC As New StatementTokenCollection(DirectCast(LogicalLine().Tokens, TokenCollection), t.LogicalLineIndex + 1, rightSide)

                        ' Boolean operands are skipped, so flag tests that already yield a boolean
                        ' are not cast.
                        If Not IsBooleanType(rightTC.TypeToTargetType) Then
                            AddCastToManualStrings(GetBitwiseEnumCastType(i), rightTC.NeedsParenthesisToCast, i + 1, rightSide, manualStringsBefore, manualStringsAfter)
                        End If
                    End If
                    Dim prevToken As Token = t.PrevLogicalToken()
                    ' The left side always uses int, whereas the right side's cast type comes from
                    ' GetBitwiseEnumCastType.
                    If prevToken IsNot Nothing AndAlso prevToken.ReferencesEnumToken AndAlso Not LogicalLine() Is Nothing Then
                        Dim leftsideStart As Integer = StartOfLeftExpression(i)
                        Dim leftTC As New StatementTokenCollection(DirectCast(LogicalLine().Tokens, TokenCollection), leftsideStart, t.LogicalLineIndex - 1)

                        If Not IsBooleanType(leftTC.TypeToTargetType) Then
                            ' AddCastToManualStrings skips this when the left start already
                            ' carries the same cast.
                            AddCastToManualStrings("int", leftTC.NeedsParenthesisToCast, leftsideStart, i - 1, manualStringsBefore, manualStringsAfter)
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' True when every non-Nothing token is either a bitwise operator or references an enum, as in
    ''' Color.Red Or Color.Blue. An empty collection also gives True.
    ''' </summary>
    Private Function IsBitwiseEnumExpression() As Boolean

        For i As Integer = 0 To Contents.Length - 1
            Dim t As Token = Contents(i)

            ' Nothing entries are skipped rather than counted as a non-enum token.
            If Not t Is Nothing Then
                If t.IsKeywordToken AndAlso (CType(t, KeywordToken)).IsBitwiseOperator Then
                    Continue For
                End If
                If t.ReferencesEnumToken Then
                    Continue For
                Else
                    Return False
                End If
            End If
        Next
        ' Reached only when no token broke the pattern.
        Return True
    End Function

    ''' <summary>
    ''' Picks the integer cast type for an enum on the right of a bitwise operator from the
    ''' identifier on its left. A left variable typed long gives "long", while types outside the
    ''' listed integral names fall back to "int".
    ''' </summary>
    Private Function GetBitwiseEnumCastType(ByVal i As Integer) As String
        ' Starting at the operator, this skips back over the operator and any adjacent bitwise
        ' operators. For a0 Or1 b2 called with 1, it stops at 0.
        While i >= 0 AndAlso Item(i).IsKeywordToken AndAlso (CType(Item(i), KeywordToken)).IsBitwiseOperator()
            i -= 1
        End While
        ' A left token that is not an identifier reference, such as a closing parenthesis, falls
        ' through to "int".
        Dim Name As Token = Item(i)
        If Name.IsIdentifierReferenceToken() Then
            Dim t As IIdentifierDefinition = CType(Name, IdentifierReferenceToken).Definition
            If t IsNot Nothing AndAlso t.Type IsNot Nothing Then
                ' Only these target-language integral names are kept. Others, such as short or
                ' byte, give "int".
                Select Case t.Type.ToTargetLanguage()
                    Case "int", "uint", "ushort", "ulong", "long"
                        Return t.Type.ToTargetLanguage()
                    Case Else
                        Return "int"
                End Select
            End If
        End If
        Return "int"
    End Function

    ''' <summary>
    ''' Wraps the right operand of each &amp; in parentheses when it contains a depth-0 + or -. For
    ''' s0 &amp;1 a2 +3 b4, slot 2 gets "(" and slot 4 gets ")", giving s &amp; (a + b).
    ''' </summary>
    Public Sub AddParensForStringConcatenation(ByRef manualStringsBefore As String(), ByRef manualStringsAfter As String())
        Try
            Dim i As Integer
            For i = 0 To Contents.Length - 1
                Dim t As Token = Contents(i)

                Dim parensNeeded As Boolean = False
                ' The right operand always starts right after the & token.
                If t.IsConcatenationToken Then
                    Dim rightExpressionStart As Integer = i + 1
                    Dim rightExpressionEnd As Integer = EndOfConcatenation(rightExpressionStart, parensNeeded)
                    ' These bare parentheses can later be replaced by a call-style wrap through
                    ' UpdateManualStrings, which swaps "(" and ")" for the new pair instead of
                    ' nesting.
                    If parensNeeded Then
                        manualStringsBefore(rightExpressionStart) &= "("
                        manualStringsAfter(rightExpressionEnd) &= ")"
                    End If
                End If
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles one- and two-token collections made of modifiers and literals by direct translation,
    ''' before any of the more costly passes run. It returns True with result set when a case
    ''' matches, and False so the caller goes on with full processing.
    ''' </summary>
    Private Function ConvertCommonCases(ByRef result As String) As Boolean
        Dim count As Integer = Me.ContentsCount
        Dim leadToken As Token = Me.Token(0)
        ' Collections of three or more tokens never match here.
        Select Case count
            Case 1
                If leadToken.IsPublicToken Then
                    result = "public"
                    Return True
                ElseIf leadToken.IsPrivateToken Then
                    result = "private"
                    Return True
                ElseIf leadToken.IsFalseToken Then
                    result = "false"
                    Return True
                ElseIf leadToken.IsTrueToken Then
                    result = "true"
                    Return True
                ElseIf leadToken.IsNothingToken Then
                    result = leadToken.ToTargetLanguage()
                    Return True
                ElseIf (leadToken.IsIntegerTypeToken) Then
                    ' Only a single-digit integer literal is passed through unchanged. A value
                    ' such as 10 returns False and gets full translation.
                    Select Case leadToken.Value
                        Case ("0"), ("1"), ("2"), ("3"), ("4"), ("5"), ("6"), ("7"), ("8"), ("9")
                            result = leadToken.Value
                            Return True
                        Case Else
                            Return False
                    End Select
                ElseIf leadToken.IsFriendToken Then
                    result = "internal"
                    Return True
                ElseIf leadToken.IsMeToken Then
                    result = "this"
                    Return True
                End If
            ' Two-token modifier pairs: Overloads and WithEvents are dropped after an access word,
            ' Shared becomes static, and Protected Overrides becomes "protected override". Pairs
            ' not listed return False.
            Case 2
                Dim followingToken As Token = Me.Token(1)
                If (leadToken.IsPublicToken) Then
                    ' Overloads and WithEvents have no output of their own, so only the access
                    ' keyword is kept.
                    If ((followingToken.IsOverloadsToken) OrElse (followingToken.IsWithEventsToken)) Then
                        result = "public"
                        Return True
                    ElseIf (followingToken.IsSharedToken) Then
                        result = "public static"
                        Return True
                    End If
                ElseIf (leadToken.IsPrivateToken) Then
                    If ((followingToken.IsOverloadsToken) OrElse (followingToken.IsWithEventsToken)) Then
                        result = "private"
                        Return True
                    ElseIf (followingToken.IsSharedToken) Then
                        result = "private static"
                        Return True
                    End If
                ElseIf leadToken.IsFriendToken Then
                    If ((followingToken.IsOverloadsToken) OrElse (followingToken.IsWithEventsToken)) Then
                        result = "internal"
                        Return True
                    End If

                ElseIf leadToken.IsProtectedToken AndAlso followingToken.IsOverridesToken Then
                    result = "protected override"
                    Return True
                End If
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Rewrites each ordering comparison between a string and a string or char as
    ''' string.Compare(left, right) followed by the operator's condition. The left operand gets the
    ''' "string.Compare(" prefix, and the right gets ") " plus StringCompareCondition.
    ''' </summary>
    Private Sub ProcessStringComparisons(ByRef manualStringsBefore As String(), ByRef manualStringsAfter As String())
        Dim i As Integer
        For i = 0 To Contents.Length - 1
            Dim currentToken As Token = Contents(i)
            ' Only GreaterOrLessThanToken operators are considered here; = and <> are handled
            ' elsewhere.
            If currentToken.IsGreaterOrLessThanToken() Then
                Dim t As GreaterOrLessThanToken = CType(currentToken, GreaterOrLessThanToken)
                Dim firstExpressionStart As Integer = StartOfLeftExpression(i)
                Dim secondExpressionEnd As Integer = EndOfRightExpression(i)

                Dim firstTC As StatementTokenCollection = New StatementTokenCollection(Me, firstExpressionStart, i - 1)
                Dim secondTC As StatementTokenCollection = New StatementTokenCollection(Me, i + 1, secondExpressionEnd)

                Dim firstIsInferredType As Boolean = ModifiedIsInferredType(firstTC)
                Dim secondIsInferredType As Boolean = ModifiedIsInferredType(secondTC)

                If (Not firstTC.ContentsCount = 0) AndAlso (Not secondTC.ContentsCount = 0) Then
                    Dim needsParensFirst As Boolean = False
                    Dim needsParensSecond As Boolean = False
                    Dim firstType As String = firstTC.TypeToTargetType(needsParensFirst)
                    Dim secondType As String = secondTC.TypeToTargetType(needsParensSecond)
                    ' At least one side must be string and the other string or char, so char
                    ' compared with char is left alone.
                    If (
                            ((firstType = "string") AndAlso ((secondType = "string") OrElse (secondType = "char"))) _
                            OrElse _
                            ((secondType = "string") AndAlso ((firstType = "string") OrElse (firstType = "char")))) Then
                        ' forceUpdate makes these wraps go in even when the slots already start
                        ' with the same text.
                        UpdateManualStrings(manualStringsBefore, manualStringsAfter, firstTC, "string.Compare(", "", True)
                        ' An empty before means this call only appends the closing suffix on the
                        ' right operand.
                        UpdateManualStrings(manualStringsBefore, manualStringsAfter, secondTC, "", ") " + t.StringCompareCondition(), True)
                        ' The operator token is flagged here so that it knows it is part of a
                        ' string comparison.
                        t.ForStringComparison = True
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Produces target-language text by running the prefix and suffix passes and then emitting
    ''' tokens one by one. Handlers may move pos past tokens they have already emitted. Output
    ''' longer than MaxTargetLineLength is split into chunks joined with CRLF, and the joined text
    ''' goes through CheapFixesToTargetLanguage before it is returned.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim count As Integer = Me.ContentsCount
        ' An empty collection produces an empty string.
        If (count = 0) Then Return ""

        Dim result As String = ""
        ' Modifier and literal shortcuts for one or two tokens return before any pass runs.
        If ConvertCommonCases(result) Then
            Return result
        End If

        Dim t As Token
        Dim pos As Integer
        Dim sb As New System.Text.StringBuilder
        Dim typeOfStatement As New TypeOfStatement
        Dim sb2 As New System.Text.StringBuilder
        Dim manualStringsBefore As String()
        Dim manualStringsAfter As String()

        If (count = 1) Then
            Dim onlyToken As Token = Me.Token(0)
            If (onlyToken.IsPublicToken) Then
                Return "public"
            ElseIf (onlyToken.IsPrivateToken) Then
                Return "private"
            ElseIf (onlyToken.IsFalseToken) Then
                Return "false"
            ElseIf (onlyToken.IsTrueToken) Then
                Return "true"
            ElseIf (onlyToken.IsNothingToken) Then
                Return "null"
            End If
        End If

        ' Upper bound Contents.Length gives one slot per token plus one spare. Every slot starts
        ' as Nothing, which appends to a StringBuilder as empty text.
        ReDim manualStringsBefore(Contents.Length)

        ' The suffix array is sized the same way and is indexed by the same positions.
        ReDim manualStringsAfter(Contents.Length)

        ' The passes run in a fixed order that later ones depend on. UpdateManualStrings may
        ' replace a bare pair from the concatenation pass, ProcessStringComparisons forces its
        ' wraps on top of the type conversions, and CheckManualStrings later removes Convert calls
        ' that turn out to be redundant.
        If (count > 1) Then
            ConvertLikeStatements(manualStringsBefore, manualStringsAfter)
            AddParensForStringConcatenation(manualStringsBefore, manualStringsAfter)
            AddCastToIntForBitwiseEnums(manualStringsBefore, manualStringsAfter)
            AddNotEqualZeroToNonBoolExpressions(manualStringsBefore, manualStringsAfter)
            ApplyTypeConversions(manualStringsBefore, manualStringsAfter)
            ProcessStringComparisons(manualStringsBefore, manualStringsAfter)
            ChangeIsToReferenceEquals(manualStringsBefore, manualStringsAfter)
            ' Exponent rewriting runs after all other passes and only for tokens whose
            ' ConvertToMathPow is set.
            For pos = 0 To Contents.Length - 1
                Dim t2 As Token = Contents(pos)
                If t2.IsExponentiationToken() AndAlso CType(t2, ExponentiationToken).ConvertToMathPow() Then
                    ConvertExponents(pos, manualStringsBefore, manualStringsAfter)
                End If
            Next
        End If

        ' The main emission loop. Handlers that consume several tokens move pos to the last token
        ' they used, and Continue For means the handler has already written that output.
        For pos = 0 To Contents.Length - 1
            ' this can happen if we have an unconverted declaration with an array, as can happen 
            ' if an inline initialization is synthesized in an inferred declaration statement.
            If (Contents(pos) IsNot Nothing) Then
                t = Me.Token(pos)
                ' When the current chunk is longer than MaxTargetLineLength and this token's line
                ' is not one followed by a brace, the chunk moves to sb2 and a new one starts.
                ' Chunks are joined with CRLF.
                If (sb.Length > MaxTargetLineLength AndAlso t.LogicalLine.ShouldHaveBraceAfterLine = False) Then

                    If (sb2.Length > 0) Then sb2.Append(vbCrLf)
                    sb2.Append(sb)
                    sb = New System.Text.StringBuilder
                End If

                ' A left parenthesis gets only the ElementAt check below before the default
                ' output. Without a project that has IsVS2008OrGreater set, it goes straight to
                ' the default output.
                If (t.IsLeftParenToken) Then
                    If CurrentProject Is Nothing OrElse CurrentProject.IsVS2008OrGreater() = False Then GoTo Handle_DefaultToken

                    ' An index right after a parenthesized group that begins with From is indexing
                    ' into a query result, so ".ElementAt" is set as this parenthesis's prefix.
                    If (t.PrevLogicalToken IsNot Nothing AndAlso t.PrevLogicalToken.IsRightParenToken) Then

                        Dim matchingParen As LeftParenToken = CType(t.PrevLogicalToken, RightParenToken).MatchingLeftParenToken()
                        If matchingParen IsNot Nothing AndAlso matchingParen.NextLogicalToken IsNot Nothing AndAlso matchingParen.NextLogicalToken.IsFromToken() Then
                            matchingParen = CType(t, LeftParenToken)
                            manualStringsBefore(pos) = ".ElementAt"
                        End If
                    End If


                Else
                    ' Tokens flagged with GotoConvertToken skip all special handling.
                    If (t.GotoConvertToken) Then GoTo Handle_DefaultToken
                    If count > 1 Then
                        ' A matched TypeOf statement is emitted whole and pos moves to its ending
                        ' position. The rest of the loop body still runs afterward.
                        If (t.IsTypeOfToken AndAlso typeOfStatement.Match(Me, pos)) Then
                            sb.Append(manualStringsBefore(pos))
                            sb.Append(typeOfStatement.ToTargetLanguage())
                            sb.Append(manualStringsAfter(pos))
                            pos = typeOfStatement.EndingPos
                        End If
                        ' Built-in functions such as Len or Mid are replaced by their converter's
                        ' output, and pos moves to the end of the call.
                        If ConvertBuiltInStatement(sb, pos, manualStringsBefore, manualStringsAfter) Then Continue For

                        Dim nextLogicalToken As Token = t.NextLogicalToken
                        ' Not and Nothing patterns are emitted as != comparisons, and the tokens
                        ' they use are skipped.
                        If ProcessNotAndNothing(t, sb, pos, manualStringsBefore, manualStringsAfter, nextLogicalToken) Then Continue For

                        ' These calls change tokens in place so that their own translation below
                        ' renders differently, for example parentheses turned into brackets.
                        If (t.IsGetTypeToken) Then
                            CType(t, GetTypeToken).FixParensInArgument()
                        End If

                        If (t.IsOfToken) Then
                            ChangeParenthesisToBracketsAfterOf(CType(t, OfToken))
                        End If

                        If (t.IsIdentifierReferenceToken() AndAlso (Not t.IsBuiltInFunctionToken())) Then
                            CType(t, IdentifierReferenceToken).ChangeSecondParenthesisToBrackets()
                        End If

                        ' A conversion function followed by an argument list is emitted in
                        ' converted form, and pos moves to its closing parenthesis.
                        If t.IsBuiltInConversionFunctionToken Then
                            If ProcessBuiltInFunctions(t, sb, pos, nextLogicalToken, manualStringsBefore, manualStringsAfter) Then
                                If NeedsTrailingSpace(pos) Then sb.Append(" ")
                                Continue For
                            End If
                        End If
                    End If

                    'lambda case... Sub (x As Integer) x.ToString
                    If (count > 1) Then
                        ' Lambda headers emit their parameter list and "=>", and a statement-style
                        ' body is wrapped in braces.
                        If (t.IsLambdaRoutineToken) Then
                            ProcessLambdaVariables(t, sb, pos)
                            ProcessStatementLambdas(manualStringsBefore, manualStringsAfter, pos)
                            Continue For
                        End If
                    End If
                End If

                ' For a lone left parenthesis this runs even in a single-token collection, while
                ' other tokens need more than one token in the collection.
                If (t.IsElementAtOrDefault AndAlso (t.IsLeftParenToken OrElse count > 1)) Then
                    sb.Append(".ElementAtOrDefault")
                End If

                ' A LINQ start token skips its own default text and the lambda handling. Its query
                ' is emitted after the comparison shortcut further down.
                If (t.IsLinqExpressionStartingToken) Then GoTo Handle_LinqExpression
                If count > 1 Then
                    If (t.IsArrayStartToken) Then


                        Dim newArrayCount As Integer = 0
                        ' An array literal gets a typed-less new [] header with one comma per
                        ' extra dimension, so a newArrayCount of 3 writes "new [,,] ".
                        If CType(t, ArrayStartToken).Is2010ArrayLiteral(newArrayCount) Then
                            ' add brackets to the inner arrays
                            sb.Append("new [")
                            Dim k As Integer
                            For k = 1 To (newArrayCount - 1)
                                sb.Append(",")
                            Next

                            sb.Append("] ")
                        End If

                    End If
                End If
                If count > 1 Then
                    ' Not may need its operand grouped. The parentheses go into the manual strings
                    ' of the tokens that follow.
                    If (t.IsNotToken()) Then
                        AddParensAfterNotToken(pos, manualStringsBefore, manualStringsAfter)
                    End If

                End If

                ' Comparisons of a variable with "" or Nothing become string.IsNullOrEmpty calls,
                ' but only when the project has IsVS2005OrGreater set.
                If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2005OrGreater Then
                    If ConvertStringIsNullOrEmpty(t, sb, pos, manualStringsBefore, manualStringsAfter) Then Continue For
                End If

                If (t.IsIdentifierReferenceToken) Then
                    t.AsIdentifierReferenceToken().RemoveDefaultPropertyReference()
                End If
' Default output: prefix, token text, then suffix. CheckManualStrings runs first so that a
' redundant Convert wrap can be dropped before the prefix is appended.
Handle_DefaultToken:

                Me.CheckManualStrings(pos, manualStringsBefore, manualStringsAfter)
                sb.Append(manualStringsBefore(pos))

                Dim tempTString As String = t.ToTargetLanguage()

                ' An implicit line continuation in the source keeps its line break in the output,
                ' placed before the token text.
                If t.FirstTokenAfterImplicitLineContinuation Then
                    sb.Append(vbCrLf)
                End If

                sb.Append(tempTString)

                sb.Append(manualStringsAfter(pos))

                ' A closing parenthesis around a generic type argument may need an empty call "()"
                ' after it.
                If (t.IsRightParenToken AndAlso Me.ShouldAddParensAfterRightParenToken(CType(t, RightParenToken))) Then
                    sb.Append("()")
                End If

                If t.IsRightParenToken Then
                    AddParensAfterGenericArgument(CType(t, RightParenToken), sb)
                End If

                ' Indexing a variable whose initializer starts with From is indexing a query
                ' result. Its parentheses are taken out of array mode and ".ElementAt" is emitted
                ' before them.
                If t.IsIdentifierReferenceToken AndAlso Not t.NextLogicalToken Is Nothing AndAlso t.NextLogicalToken.IsLeftParenToken Then
                    Dim leftParen As LeftParenToken = CType(t.NextLogicalToken, LeftParenToken)
                    If leftParen.ForArray Then
                        Dim idToken As IdentifierReferenceToken = CType(t, IdentifierReferenceToken)
                        If Not idToken.Definition Is Nothing Then
                            Dim idDef As IIdentifierDefinition = idToken.Definition
                            If Not idDef Is Nothing AndAlso idDef.IsVariableNameToken Then
                                Dim varDef As VariableConstantDefinition = CType(idDef, VariableNameToken).Definition
                                If Not varDef Is Nothing AndAlso Not varDef.Value Is Nothing AndAlso varDef.Value.ContentsCount > 0 AndAlso varDef.Value.Contents(0).IsFromToken Then
                                    leftParen.ForArray = False

                                    Dim matchingRightParen As RightParenToken = leftParen.MatchingRightParenToken
                                    If Not matchingRightParen Is Nothing Then
                                        matchingRightParen.ForArray = False
                                    End If
                                    sb.Append(".ElementAt")
                                End If
                            End If
                        End If
                    End If
                End If


                ' No space is added after tokens that render as nothing.
                If tempTString.Length > 0 AndAlso NeedsTrailingSpace(pos) Then sb.Append(" ")
Handle_LinqExpression:
                ' Runs for every token, LINQ starts included, so chained comparisons get their &&
                ' join.
                sb.Append(Me.ComparisonShortcut(pos))

                ' A call's argument list is emitted in one piece, and pos moves to just before the
                ' closing parenthesis.
                If (AddFunctionArguments(t, sb, pos)) Then Continue For
                ' When a token skips its next two parenthesis tokens, their manual strings are
                ' still emitted, but their own text is not.
                If (Not (Me.IsGenericTypeTokenCollection) AndAlso t.SkipNextTwoParenthesisTokens()) Then
                    sb.Append(manualStringsBefore(pos + 1))
                    sb.Append(manualStringsAfter(pos + 1))
                    sb.Append(manualStringsBefore(pos + 2))
                    sb.Append(manualStringsAfter(pos + 2))
                    pos += 2
                End If

                ' An empty argument list is added after New when the token asks for one, and also
                ' after generic New expressions when the collection starts with New.
                If t.AddParenthesisAfterNew Then
                    sb.Append("()")
                End If

                If Not Me.FirstLogicalToken Is Nothing AndAlso Me.FirstLogicalToken.IsNewToken AndAlso t.AddParenthesisAfterNewGeneric Then
                    sb.Append("()")
                End If

                ' These calls run after the token's text has been emitted and change token state
                ' only.
                t.ProcessNewWithArrayInitializer()
                t.ProcessMeWithParenthesis()

                If count > 1 Then
                    If (t.IsIdentifierReferenceToken()) Then
                        Dim idToken As IdentifierReferenceToken = CType(t, IdentifierReferenceToken)
                        idToken.FixDefaultPropertyReference()
                        idToken.FixFunctionReturningArray()

                    End If
                End If

                ' The query text is appended, and pos skips the tokens the query covers.
                If (count > 1) AndAlso t.IsLinqExpressionStartingToken Then
                    Dim start As LinqExpressionStartingToken = CType(t, LinqExpressionStartingToken)
                    If (Not (start Is Nothing)) Then
                        If (Not (start.LinqQueryExpression Is Nothing)) Then
                            sb.Append(start.LinqQueryExpression.ToTargetLanguage())
                        End If
                        pos += start.TokenCount
                    End If
                End If
            End If
        Next

        ' The last chunk is flushed, with CRLF between it and earlier chunks.
        If sb.Length > 0 Then
            If sb2.Length > 0 Then
                sb2.Append(vbCrLf)
            End If
            sb2.Append(sb)
        End If
        Dim txt As String = sb2.ToString().TrimEnd()

        ' A trailing "[]" becomes "()", so Foo[] turns into Foo(). Collections that start with
        ' TryCast or TypeOf keep the brackets, since there they belong to a type.
        If txt.Length > 1 AndAlso Right(txt, 2) = "[]" AndAlso
           Not Me.FirstLogicalToken.IsTryCastToken AndAlso
           Not Me.FirstLogicalToken.IsTypeOfToken() Then
            txt = Left(txt, txt.Length - 2) + "()"
        End If
        ' The text gets a last round of spacing and GetType fixes.
        Return CheapFixesToTargetLanguage(txt)
    End Function

    ''' <summary>
    ''' Decides whether "()" follows a closing parenthesis around generic type arguments, so the
    ''' generic reference becomes a call. Nullable(Of T) never gets one, and any exception gives
    ''' False.
    ''' </summary>
    Private Function ShouldAddParensAfterRightParenToken(ByVal t As RightParenToken) As Boolean
        Try
            Dim nextToken As Token = t.NextLogicalToken
            Dim matchingLeftParen As LeftParenToken = t.MatchingLeftParenToken

            If (matchingLeftParen Is Nothing) Then Return False
            Dim prevToken As Token = matchingLeftParen.PrevLogicalToken
            ' Nullable generic types are never turned into calls.
            If prevToken IsNot Nothing AndAlso prevToken.ToTargetLanguage = "Nullable" Then Return False

            ' Only parentheses that IsAroundGenericType marks as enclosing a generic type are
            ' considered.
            If t.IsRightParenToken AndAlso t.IsAroundGenericType Then

                If Not nextToken Is Nothing Then
                    Dim firstLogical As Token = Me.FirstLogicalToken
                    If Not firstLogical Is Nothing AndAlso nextToken.IsIdentifierReferenceToken Then

                        ' No call parentheses are added when the token two places before the first
                        ' logical token is As or New, that is, in a type position.
                        If firstLogical.PrevSecondLogicalToken Is Nothing OrElse (Not firstLogical.PrevSecondLogicalToken.IsAsToken AndAlso Not firstLogical.PrevSecondLogicalToken.IsNewToken) Then
                            ' Left sides of assignments are left alone.
                            If Not t.IsInLeftSideOfAssignment() Then
                                ' When the second term of the following identifier is a shared
                                ' member, the branch is left empty and no parentheses are added.
                                ' Otherwise it returns True.
                                If nextToken.AsIdentifierReferenceToken.Terms.ContentsCount > 1 AndAlso Not nextToken.AsIdentifierReferenceToken.Terms(1).Definition Is Nothing AndAlso nextToken.AsIdentifierReferenceToken.Terms(1).Definition.IsShared Then

                                Else
                                    Return True
                                End If
                            End If
                        End If
                    End If

                    Dim parenLine As LogicalLine = t.LogicalLine()
                    ' A following ")" counts only outside declaration, aggregate, event and
                    ' delegate lines, and only when the collection does not start with New.
                    If Not firstLogical Is Nothing AndAlso nextToken.IsRightParenToken AndAlso Not parenLine.IsVariableConstantDeclarationLine AndAlso Not parenLine.IsAggregateLogicalLine AndAlso Not parenLine.IsEventLine AndAlso Not parenLine.IsDelegateLine Then
                        If firstLogical.IsNewToken Then Return False
                        ' If another argument list already follows, no empty "()" is needed.
                        If nextToken.NextLogicalToken Is Nothing OrElse Not nextToken.NextLogicalToken.IsLeftParenToken Then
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
    ''' Appends "()" after the closing parenthesis of an (Of ...) list when the identifier before it
    ''' names a generic method and no argument list follows. For example, Foo(Of T) used alone
    ''' becomes a call with no arguments.
    ''' </summary>
    Private Sub AddParensAfterGenericArgument(ByVal rp As RightParenToken, ByVal s As System.Text.StringBuilder)
        Dim leftParen As LeftParenToken = rp.MatchingLeftParenToken()
        If Not leftParen Is Nothing Then
            Dim new1 As Token = leftParen.NextLogicalToken()
            ' The first token inside the parentheses must be Of, which marks a type argument list
            ' rather than a call.
            If Not new1 Is Nothing AndAlso new1.IsOfToken Then
                Dim typeName As Token = leftParen.PrevLogicalToken
                If Not typeName Is Nothing AndAlso typeName.IsIdentifierReferenceToken Then
                    Dim tokenIdentifierReference As IdentifierReferenceToken = typeName.AsIdentifierReferenceToken()
                    Dim identifierDefinition As IIdentifierDefinition = tokenIdentifierReference.Definition()
                    ' IsGenericMethodWithType on the identifier's last term decides whether the
                    ' name refers to a generic method.
                    If identifierDefinition IsNot Nothing AndAlso tokenIdentifierReference.LastTerm.IsGenericMethodWithType(identifierDefinition) Then
                        new1 = rp.NextLogicalToken
                        ' An existing argument list after the type arguments already makes a call.
                        If new1 Is Nothing OrElse Not new1.IsLeftParenToken Then
                            s.Append("()")
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Drops a System.Convert.* wrap that starts at token i when the wrapped range already has the
    ''' target type. For a prefix System.Convert.ToInt32( around an operand whose type EqualTypes
    ''' matches INT32, both the prefix and its matching suffix are cleared.
    ''' </summary>
    Private Sub CheckManualStrings(ByVal i As Integer, ByRef manualStringsBefore As String(), ByRef manualStringsAfter As String())
        Try
            If (manualStringsBefore(i) Is Nothing) Then Return
            ' Only prefixes that start with System.Convert. are checked.
            If (Not (manualStringsBefore(i) Like "System.Convert.*")) Then Return
            Dim parens As Integer = 0
            Dim k As Integer
            ' The matching suffix is found by counting prefixes that end in "(" against suffixes
            ' that end in ")", starting at i.
            For k = i To ContentsCount - 1
                If (manualStringsBefore(k) IsNot Nothing AndAlso (manualStringsBefore(k) Like "*(")) Then
                    parens += 1
                End If
                If (manualStringsAfter(k) IsNot Nothing AndAlso (manualStringsAfter(k) Like "*)")) Then
                    parens -= 1
                    If (parens = 0) Then


                        ' The collection covers tokens i through k, the exact range the conversion
                        ' wraps.
                        Dim tc As StatementTokenCollection = New StatementTokenCollection(Me, i, k)
                        Dim needsParens As Boolean = False
                        Dim tcType As String = tc.TypeToTargetType(needsParens).ToUpper
                        ' The type name is taken from the prefix text: System.Convert.ToInt32(
                        ' becomes INT32. Both sides are upper-cased before comparison.
                        Dim convertedType As String = Replace(Replace(manualStringsBefore(i), "System.Convert.To", ""), "(", "").ToUpper
                        ' EqualTypes decides whether the two type names count as the same.
                        If (EqualTypes(tcType, convertedType)) Then
                            manualStringsBefore(i) = Nothing
                            manualStringsAfter(k) = Nothing
                        End If
                        ' Only the first balanced wrap is examined, whether or not it was removed.
                        Return
                    End If
                End If
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Puts parentheses around the operand of Not when that operand holds tighter operators at
    ''' depth 0, so Not applies to the whole operand. The operand ends before an unmatched right
    ''' parenthesis or before an operator with precedence between 10 and 99 at depth 0, and
    ''' otherwise runs to the end.
    ''' </summary>
    Private Sub AddParensAfterNotToken(ByVal i As Integer, ByRef manualStringsBefore As String(), ByRef manualStringsAfter As String())
        Dim parens As Integer = 0
        Dim callLikeOperators As Boolean = False
        Dim lastIndex As Integer
        Dim j As Integer
        For j = i + 1 To ContentsCount - 1
            lastIndex = j
            Dim t As Token = Token(j)
            If (t.IsLeftParenToken) Then
                parens += 1
            ElseIf (t.IsRightParenToken) Then
                parens -= 1
                If parens < 0 Then
                    lastIndex -= 1
                    Exit For
                End If
            ElseIf (t.OperatorPrecedence < 10) AndAlso (parens = 0) Then
                ' Operators with precedence below 10 at depth 0 stay inside the operand and
                ' trigger the parentheses.
                callLikeOperators = True
            ElseIf (t.OperatorPrecedence > 10) AndAlso (t.OperatorPrecedence < 99) AndAlso (parens = 0) Then
                ' A looser operator ends the operand before itself and is not wrapped.
                lastIndex -= 1
                Exit For
            End If
        Next
        ' With no tighter operator, or with Not as the last token, nothing is added.
        If callLikeOperators Then
            manualStringsBefore(i + 1) &= "("
            manualStringsAfter(lastIndex) &= ")"
        End If
    End Sub

    ''' <summary>
    ''' Walks the logical tokens after an Of token and sets ForArray on each parenthesis until the
    ''' right parenthesis that closes the (Of ...) list, which is left unchanged. The walk follows
    ''' NextLogicalToken, so it can reach tokens outside this collection.
    ''' </summary>
    Private Sub ChangeParenthesisToBracketsAfterOf(ByVal ot As OfToken)
        Dim t As Token = ot
        Dim parens As Integer = 0
        While (Not t Is Nothing)
            If (t.IsLeftParenToken) Then
                parens += 1
                ' Nested parentheses inside the type arguments are changed too.
                CType(t, LeftParenToken).SetForArrayTrue()
            ElseIf (t.IsRightParenToken) Then
                parens -= 1
                ' Parens drops below zero at the list's own closing parenthesis, where the walk
                ' ends.
                If parens < 0 Then
                    Exit While
                Else
                    CType(t, RightParenToken).SetForArrayTrue()
                End If
            End If
            t = t.NextLogicalToken
        End While
    End Sub

    ''' <summary>
    ''' When the lambda body contains If or Then, it is treated as a statement lambda. The body is
    ''' wrapped in "{" ... ";}", and the If condition is put in parentheses.
    ''' </summary>
    Private Sub ProcessStatementLambdas(ByRef manualStringsBefore As String(), ByRef manualStringsAfter As String(), ByVal i As Integer)
        If (Me.IsStatementLambda(i)) Then
            ' The brace opens at the token after the lambda keyword and closes after the last
            ' token of the collection.
            manualStringsBefore(i + 1) &= "{"
            manualStringsAfter(Me.ContentsCount - 1) &= ";}"
            Dim j As Integer
            For j = i + 1 To Me.ContentsCount - 1
                Dim t As Token = Token(j)
                ' An If opens a parenthesis on the next token, and the matching close goes just
                ' before Then.
                If (t.IsIfToken) Then
                    manualStringsBefore(j + 1) &= "("
                End If
                If (t.IsThenToken) Then
                    manualStringsAfter(j - 1) &= ")"
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' True when any If or Then token appears after position i, up to the end of the collection.
    ''' </summary>
    Private Function IsStatementLambda(ByVal i As Integer) As Boolean
        Dim j As Integer
        For j = i + 1 To Me.ContentsCount - 1
            Dim t As Token = Token(j)
            If (t.IsIfToken) Then Return True
            If (t.IsThenToken) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Emits a lambda's parameter list followed by " =&gt; " and moves i past the parameter
    ''' parentheses. An empty parameter translation ")" is written as "()". With the lambda at
    ''' position 5 and parentheses at logical indexes 6 and 8, i moves to 8, and the loop's Next
    ''' then continues after the ")".
    ''' </summary>
    Private Sub ProcessLambdaVariables(ByVal t As Token, ByVal s As System.Text.StringBuilder, ByRef i As Integer)
        If (t.NextLogicalToken.IsLeftParenToken) Then
            Dim leftParen As LeftParenToken = CType(t.NextLogicalToken, LeftParenToken)
            Dim rightParen As RightParenToken = (leftParen.MatchingRightParenToken)
            If Not rightParen Is Nothing Then
                Dim lambdaCollection As LambdaArgumentDefinitionCollection = New LambdaArgumentDefinitionCollection(leftParen.LogicalLine, leftParen.LogicalLineIndex + 1, rightParen.LogicalLineIndex - 1)
                lambdaCollection.ResolveVariables()
                ' When the argument collection translates to just ")", there are no parameters.
                If (lambdaCollection.ToTargetLanguage() = ")") Then
                    s.Append("()")
                Else
                    s.Append(lambdaCollection.ToTargetLanguage)
                End If
                s.Append(" => ")
                ' The distance between the two parenthesis indexes plus one covers "(" through
                ' ")".
                i += (rightParen.LogicalLineIndex - leftParen.LogicalLineIndex + 1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Converts a built-in conversion function call such as CStr(x). The argument list is built
    ''' from the tokens between the parentheses and i moves to the closing parenthesis. It returns
    ''' True when output was written, and False to leave the token to default handling.
    ''' </summary>
    Private Function ProcessBuiltInFunctions(ByVal t As Token, ByVal s As System.Text.StringBuilder, ByRef i As Integer, ByVal nextLogicalToken As Token, ByRef manualStringsBefore As String(), ByRef manualStringsAfter As String()) As Boolean
        Try
            ' Calls inside attributes and names not followed by "(" are not converted here.
            If Not nextLogicalToken Is Nothing AndAlso nextLogicalToken.IsLeftParenToken AndAlso Not t.IsInAttribute Then
                Dim LinqLambdaStart As LeftParenToken = CType(nextLogicalToken, LeftParenToken)
                Dim LinqLambdaEnd As RightParenToken = LinqLambdaStart.MatchingRightParenToken
                If LinqLambdaEnd Is Nothing Then Return False
                Dim start As Integer = i
                Dim previous As IdentifierReferenceToken = Nothing
                If Not LinqLambdaStart.PrevLogicalToken Is Nothing AndAlso LinqLambdaStart.PrevLogicalToken.IsIdentifierReferenceToken Then
                    previous = CType(LinqLambdaStart.PrevLogicalToken, IdentifierReferenceToken)
                End If

                ' The argument collection is built from the whole logical line, using logical
                ' indexes just inside the parentheses.
                Dim callingArg As CallingArgumentTokenCollection = New CallingArgumentTokenCollection(DirectCast(t.LogicalLine.Tokens, TokenCollection), LinqLambdaStart.LogicalLineIndex + 1, LinqLambdaEnd.LogicalLineIndex - 1, previous, 1)
                ' i moves by the logical-index distance from the function token to its closing
                ' parenthesis.
                i += LinqLambdaStart.MatchingRightParenToken().LogicalLineIndex - t.LogicalLineIndex
                ' When an earlier pass already wrapped this call in a System.Convert prefix, the
                ' conversion function itself is dropped and only the prefix, the argument and one
                ' suffix are emitted. Enum-member arguments do not take this path.
                If manualStringsBefore(start) Like "System.Convert.*" AndAlso Not callingArg.ReferencesEnumMemberNameToken Then
                    s.Append(manualStringsBefore(start))
                    s.Append(callingArg.ToTargetLanguage)
                    If Not manualStringsAfter(i) Is Nothing Then s.Append(manualStringsAfter(i))
                    Return True
                Else
                    Dim needsParens As Boolean = False
                    Dim firstType As String = callingArg.TypeToTargetType(needsParens)
                    ' ConvertToType builds the converted expression from the argument text, the
                    ' function's target type and the argument's own type.
                    Dim to_anomonous_type As String = ConvertToType(callingArg.ToTargetLanguage(), CType(t, BuiltInConversionFunctionToken).TargetType, firstType)
                    If (Me.ContentsCount > i + 1) Then
                        Dim nextToken As Token = Token(i + 1)
                        ' A member access right after the call, shown as an identifier with an
                        ' empty first term, or a following math operator needs the converted
                        ' expression in parentheses.
                        If (nextToken.IsIdentifierReferenceToken AndAlso CType(nextToken, IdentifierReferenceToken).FirstTerm.Name.Length = 0 OrElse nextToken.IsMathematicalOperatorToken) Then
                            to_anomonous_type = "(" & to_anomonous_type & ")"
                        End If
                    End If
                    s.Append(manualStringsBefore(start))
                    s.Append(to_anomonous_type)
                    ' Every suffix from the closing parenthesis's offset through i is appended, so
                    ' closers that earlier passes placed inside the call are not lost.
                    Dim diff As Integer = LinqLambdaEnd.LogicalLineIndex - FirstToken.LogicalLineIndex
                    Dim j As Integer
                    For j = diff To i
                        s.Append(manualStringsAfter(j))
                    Next
                    Return True
                End If
            End If
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rewrites negated Nothing checks and negated equality, and also A Is B = False, as !=
    ''' comparisons. Each rewrite moves i past the tokens it uses. For Not IsNothing(x), i moves by
    ''' 4 onto the closing parenthesis and the output is x != null.
    ''' </summary>
    Private Function ProcessNotAndNothing(ByVal t As Token, ByVal s As System.Text.StringBuilder, ByRef i As Integer, ByVal manualStringsBefore As String(), ByVal manualStringsAfter As String(), ByVal nextLogicalToken As Token) As Boolean
        If (t.IsNotToken) Then
            ' This pattern is converted only when ConvertIsNothing is on. The operand is the third
            ' logical token after Not.
            If (ApplicationSettings.ConvertIsNothing AndAlso t.IsNotIsNothingFunctionPattern) Then
                s.Append(manualStringsBefore(i))
                s.Append(t.NextLogicalToken.NextLogicalToken.NextLogicalToken.ToTargetLanguage + " != null")
                s.Append(manualStringsAfter(i))
                i += 4
                Return True
            ElseIf (t.IsNotIsNothingPattern) Then
                ' Not x Is Nothing becomes x != null, and i moves by 3, past x, Is and Nothing.
                s.Append(manualStringsBefore(i))
                s.Append(t.NextLogicalToken.ToTargetLanguage + " != null")
                s.Append(manualStringsAfter(i))
                i += 3
                Return True
            ElseIf (t.IsNotXEqualYPattern) Then
                ' Not x = y becomes x != y. A space is added when y is New, so the text that
                ' follows does not run into it.
                s.Append(manualStringsBefore(i))
                Dim nextNextNextToken As Token = t.NextLogicalToken.NextLogicalToken.NextLogicalToken
                s.Append(t.NextLogicalToken.ToTargetLanguage + " != " + nextNextNextToken.ToTargetLanguage)
                If (nextNextNextToken.IsNewToken) Then
                    s.Append(" ")
                End If
                s.Append(manualStringsAfter(i))
                i += 3
                Return True
            ElseIf (t.IsParenNotIsNothingPattern) Then
                ' For this pattern the Not token is dropped without output and i is not changed.
                Return True
            End If
        End If
        ' A Is B = False becomes A != B, with t being A, and i moves by 4, past Is, B, = and
        ' False. This applies only when ReferenceEquals conversion is off.
        If (t.IsAIsBEqualsFalsePattern AndAlso Not ApplicationSettings.ReferenceEquals) Then
            s.Append(t.ToTargetLanguage)
            s.Append(" != ")
            s.Append(t.NextLogicalToken.NextLogicalToken.ToTargetLanguage)
            i += 4
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Emits the argument list of a call whose "(" follows an identifier reference, using the
    ''' identifier's resolved calling arguments. i moves to just before the matching ")" so that the
    ''' parenthesis itself is emitted next. With "(" at 3 and ")" at 6, i becomes 5.
    ''' </summary>
    Private Function AddFunctionArguments(ByVal t As Token, ByVal s As System.Text.StringBuilder, ByRef i As Integer) As Boolean
        Try
            If (t.IsLeftParenToken) Then
                Dim rightParen As RightParenToken = CType(t, LeftParenToken).MatchingRightParenToken

                If Not rightParen Is Nothing Then
                    ' Type argument lists that start with Of are not call arguments.
                    If (Not t.NextLogicalToken.IsOfToken) Then
                        Dim tempToken As Token = t.PrevLogicalToken()
                        ' Names inside attributes and built-in functions keep their default
                        ' argument handling.
                        If ((Not tempToken Is Nothing) AndAlso tempToken.IsIdentifierReferenceToken AndAlso Not tempToken.IsInAttribute AndAlso Not tempToken.IsBuiltInFunctionToken()) Then
                            Dim tempIRT As IdentifierReferenceToken = CType(tempToken, IdentifierReferenceToken)
                            ' Calling arguments are resolved on demand when the identifier has not
                            ' resolved them yet.
                            If (tempIRT.CallingArguments Is Nothing) Then
                                tempIRT.ResolveIdentifier(True)
                            End If
                            Dim endWith2Parens As Boolean = False
                            ' With IsVS2010OrGreater set, a BeginInvoke call whose argument is a
                            ' multi-line lambda gets the argument cast to Action and grouped, and
                            ' the extra parenthesis is closed after the arguments.
                            If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2010OrGreater AndAlso tempToken.Value.ToUpper Like "*BEGININVOKE" AndAlso Not t.NextLogicalToken Is Nothing AndAlso t.NextLogicalToken.IsMultiLineLambdaToken Then
                                s.Append("(Action) (")
                                endWith2Parens = True

                            End If
                            s.Append(ModMain.CallingArgumentsToTargetLanguage(tempIRT.CallingArguments, tempIRT.Definition, tempIRT.LogicalLine))

                            If (Not CurrentProject Is Nothing) AndAlso (CurrentProject.IsVS2010OrGreater) Then
                                If endWith2Parens Then s.Append(")")
                            End If

                            ' Subtracting one leaves i before the right parenthesis, so its manual
                            ' strings and text are emitted by the loop.
                            i += (rightParen.LogicalLineIndex - t.LogicalLineIndex - 1)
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
    ''' Expands a chained comparison. When the token after i is a relational operator and an earlier
    ''' relational operator is found walking left, it returns "&amp;&amp; " plus the text of the
    ''' tokens between them. For a0 &lt;1 b2 &lt;3 c4 at i = 2, it returns "&amp;&amp; b ", so the
    ''' output reads a &lt; b &amp;&amp; b &lt; c.
    ''' </summary>
    Private Function ComparisonShortcut(ByVal i As Integer) As String
        Dim j As Integer
        Try
            Dim nextToken As Token = Me.Token(i).NextLogicalToken
            If (nextToken Is Nothing) Then Return ""
            ' Only tokens directly followed by a relational operator can start a second
            ' comparison.
            If Not (nextToken.IsRelationalOperatorToken) Then Return ""
            For j = i - 1 To 0 Step -1
                Dim t As Token = Me.Token(j)
                ' A parenthesized group is skipped as one unit by moving j to its left
                ' parenthesis. The loop step then moves past it.
                If (t.IsRightParenToken) Then
                    Dim leftParen As LeftParenToken = CType(t, RightParenToken).MatchingLeftParenToken
                    If (leftParen Is Nothing) Then Return ""
                    j -= (t.LogicalLineIndex - leftParen.LogicalLineIndex)
                End If
                ' A logical keyword or Not between the two comparisons means they are not chained,
                ' so nothing is added.
                If t.IsLogicalToken Or t.IsNotToken Then
                    Return ""
                End If
                ' The shared operand is rebuilt from the tokens after the earlier operator through
                ' position i.
                If t.IsRelationalOperatorToken Then
                    Dim tc As TokenCollection = New TokenCollection(Me, j + 1, i)
                    Return "&& " + tc.ToTargetLanguage + " "
                End If
            Next
            Return ""
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Wraps each Like expression in StringType.StrLike(left, right, CompareMethod.Binary). The
    ''' bounds come from StartOfLike and EndOfLike. For x0 =1 a2 Like3 b4, slot 2 gets the prefix
    ''' and slot 4 gets the suffix.
    ''' </summary>
    Private Sub ConvertLikeStatements(ByRef manualStringsBefore As String(), ByRef manualStringsAfter As String())
        Try
            Dim i As Integer
            For i = 0 To Contents.Length - 1
                If (Contents(i).IsLikeToken) Then
                    ' The scan starts at the token before Like, so the operator itself is never
                    ' treated as a boundary.
                    Dim startingParenIndex As Integer = StartOfLike(i - 1)
                    Dim endParenIndex As Integer = EndOfLike((i + 1))
                    ' Appending lets these calls nest inside other prefixes that are already in
                    ' the same slots.
                    manualStringsBefore(startingParenIndex) &= "StringType.StrLike("
                    manualStringsAfter(endParenIndex) &= ", CompareMethod.Binary)"
                End If
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Turns an exponent into Math.Pow(base, exponent) by placing the prefix at the base's start
    ''' and ")" at the exponent's end. On enum member lines with two numeric literals, the value is
    ''' folded instead: 2 ^ 3 sets the base to "8", and the operator and the following token become
    ''' blank tokens.
    ''' </summary>
    Private Sub ConvertExponents(ByVal i As Integer, ByRef manualStringsBefore As String(), ByRef manualStringsAfter As String())
        Try
            Dim t As Token = Contents(i)
            If (t.IsExponentiationToken) Then
                ' The base scan starts left of the operator, and the exponent scan starts to its
                ' right.
                Dim startingParenIndex As Integer = StartOfExponentiation((i - 1))
                Dim endParenIndex As Integer = EndOfExponentiation((i + 1))


                ' Enum member values are folded here rather than turned into a method call.
                If t.LogicalLine.IsEnumMemberLine Then
                    Dim baseToken As Token = Token(startingParenIndex)
                    Dim exponentToken As Token = Token(endParenIndex)

                    If baseToken.IsNumericToken AndAlso exponentToken.IsNumericToken Then
                        ' The base is converted through Double and the result through Long, so 2 ^
                        ' 3 gives 8.
                        Dim num As Long = CLng(CDbl(baseToken.Value) ^ CLng(exponentToken.Value))
                        baseToken.Value = CStr(num)
                        exponentToken.Value = "1"

                        ' The operator slot and the slot after it are replaced with blank tokens,
                        ' which leaves only the folded base visible.
                        Contents(i) = New BlankToken(t.LogicalLineTokenCollection, i, False, t.PhysicalLinePos)
                        Contents(i + 1) = New BlankToken(Token(endParenIndex).LogicalLineTokenCollection, i, False, Token(endParenIndex).PhysicalLinePos)
                        Return
                    End If
                End If
                ' Without folding, the Math.Pow text is appended around the two operands.
                manualStringsBefore(startingParenIndex) &= "Math.Pow("
                manualStringsAfter(endParenIndex) &= ")"
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub


    Private Sub InsertManualStringsAroundExpression(ByVal operatorIndex As Integer, ByVal leftString As String, ByVal rightString As String, ByRef manualStringsBefore As String(), ByRef manualStringsAfter As String())
        Dim startingParenIndex As Integer = StartOfLeftExpression((operatorIndex))
        Dim endParenIndex As Integer = EndOfRightExpression((operatorIndex))
        manualStringsBefore(startingParenIndex) &= leftString
        manualStringsAfter(endParenIndex) &= rightString
    End Sub


    ''' <summary>
    ''' Rewrites a comparison of a variable with "" or Nothing as string.IsNullOrEmpty(...), negated
    ''' for &lt;&gt;. The variable may be followed by a parenthesized index and a member access
    ''' starting with ".". It returns False for every other shape and then leaves the tokens
    ''' unchanged.
    ''' </summary>
    Private Function ConvertStringIsNullOrEmpty(ByVal t As Token, ByRef s As System.Text.StringBuilder, ByRef i As Integer, ByRef manualStringsBefore As String(), ByRef manualStringsAfter As String()) As Boolean
        If (Not t.IsIdentifierReferenceToken) Then Return False
        Dim irt As IdentifierReferenceToken = t.AsIdentifierReferenceToken
        If (irt.Definition Is Nothing) Then Return False
        If (Not irt.Definition.IsVariableNameToken) Then Return False
        Dim t2 As Token = t.NextLogicalToken
        If (t2 Is Nothing) Then Return False
        ' After a parenthesized index, the next token must be a member access whose value starts
        ' with "."; anything else stops the rewrite.
        If (t2.IsLeftParenToken) Then
            t2 = (CType(t2, LeftParenToken).MatchingRightParenToken)
            If (t2 Is Nothing) Then Return False
            t2 = t2.NextLogicalToken
            If (t2 Is Nothing) Then Return False
            ' Only one member access is allowed after the index.
            If (t2.IsIdentifierReferenceToken AndAlso t2.Value Like ".*") Then
                t2 = t2.NextLogicalToken
                If (t2 Is Nothing) Then Return False
            Else
                Return False
            End If
        End If
        ' An = counts only when it renders as "==", which excludes assignments.
        If Not ((t2.IsEqualsToken AndAlso t2.ToTargetLanguage() = "==") OrElse t2.IsNotEqualToken) Then Return False
        Dim t3 As Token = t2.NextLogicalToken
        If (t3 Is Nothing) Then Return False
        ' The right side must be an empty string literal or Nothing.
        If (Not t3.IsStringToken AndAlso Not t3.IsNothingToken) Then
            Return False
        ElseIf (t3.IsStringToken) AndAlso (Not CType(t3, StringToken).IsEmptyString) Then
            Return False
        Else

            ' The rewrite also requires the collection to contain some = or <> token.
            Dim hasEquality As Boolean = False
            For Each currentToken As Token In Contents
                If currentToken.IsEqualsToken OrElse currentToken.IsNotEqualToken Then
                    hasEquality = True
                End If
            Next

            If Not hasEquality Then
                Return False
            End If

            ' The operand text is rebuilt from the logical line's tokens, running from the
            ' variable up to just before the operator.
            Dim tempTokenCollection As TokenCollection = New TokenCollection(DirectCast(Me.LogicalLine().Tokens, TokenCollection), t.LogicalLineIndex, t2.LogicalLineIndex - 1)
            If (t2.IsEqualsToken) Then
                s.Append(manualStringsBefore(i))
                s.Append("string.IsNullOrEmpty(" + tempTokenCollection.ToTargetLanguage() + ")")
                ' For a one-token operand, i + 2 is the literal's slot, and its suffix is kept.
                ' The bound check avoids reading past the array.
                If i + 2 <= Me.ContentsCount - 1 Then
                    s.Append(manualStringsAfter(i + 2))
                End If

            Else
                s.Append(manualStringsBefore(i))
                s.Append("!string.IsNullOrEmpty(" + tempTokenCollection.ToTargetLanguage() + ")")
                If i + 2 <= Me.ContentsCount - 1 Then
                    s.Append(manualStringsAfter(i + 2))
                End If

            End If
            ' i moves past the operand and the operator onto the literal, and the loop's Next then
            ' steps past it.
            i += tempTokenCollection.ContentsCount + 1
            Return True

        End If
    End Function

    ''' <summary>
    ''' Replaces a built-in function call starting at i with the output of the first matching
    ''' BuiltInStatement. The name must be in the keyword table, with any "Strings." prefix removed.
    ''' i moves to the statement's EndingPos, and a space follows when the next token needs one.
    ''' </summary>
    Private Function ConvertBuiltInStatement(ByRef s As System.Text.StringBuilder, ByRef i As Integer, ByRef manualStringsBefore As String(), ByRef manualStringsAfter As String()) As Boolean
        Try
            Dim t As Token = Me.Token(i)
            If (t Is Nothing) Then Return False
            Dim value As String = t.Value
            If value Is Nothing Then Return False
            ' Mid(value, 9) drops the eight characters of "Strings.", so Strings.Left is looked up
            ' as LEFT.
            If (value.ToUpper Like "STRINGS.*") Then value = Mid(value, 9)
            If (_builtInKeywords Is Nothing) Then Return False
            ' The table lookup filters out most tokens cheaply before any BuiltInStatement objects
            ' are built.
            If Not _builtInKeywords.Contains(value.ToUpper) Then Return False

            ' BuiltInStatements is rebuilt for each candidate token, and the first entry whose
            ' Match succeeds is used.
            For Each currentBuiltInStatement As BuiltInStatement In Me.BuiltInStatements
                If currentBuiltInStatement.Match(Me, i) Then

                    Dim str As String = currentBuiltInStatement.ToTargetLanguage
                    'This is specifically for chr(34).  Escaped double quotes look really 
                    'messy in C# code.
                    If TypeOf currentBuiltInStatement Is ChrFunction AndAlso (manualStringsBefore(i) = "System.Convert.ToString(") Then
                        ' Replacing single quotes with double quotes turns the character text into
                        ' a string literal, which the System.Convert.ToString prefix receives as a
                        ' string.
                        str = Replace(str, "'", Chr(34))
                        s.Append(manualStringsBefore(i))
                        s.Append(str)
                        s.Append(manualStringsAfter(currentBuiltInStatement.EndingPos))
                    Else
                        s.Append(manualStringsBefore(i))
                        s.Append(str)
                        Dim k As Integer
                        ' The loop runs exactly once, for the suffix at EndingPos.
                        For k = currentBuiltInStatement.EndingPos To currentBuiltInStatement.EndingPos
                            s.Append(manualStringsAfter(k))
                        Next
                    End If

                    ' The loop's Next then continues with the token after the consumed call.
                    i = currentBuiltInStatement.EndingPos

                    ' The spacing decision looks at the token after the call rather than at the
                    ' call's last token.
                    If (i + 1 <= (Me.Contents.Length - 1)) Then
                        If NeedsTrailingSpace(i + 1) Then
                            s.Append(" ")
                        End If
                    End If
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Decides whether a space follows the token at i. No space follows AddressOf, Not, a ")"
    ''' rendered as "&gt;" when IsVS2005OrGreater is set, the last token, or a left parenthesis.
    ''' LINQ keywords always get one. For other tokens the rules below run in order, so Foo followed
    ''' by "(" gives Foo( with no space.
    ''' </summary>
    Public Function NeedsTrailingSpace(ByVal i As Integer) As Boolean

        Try
            Dim t As Token = Me.Contents(i)
            If t.IsAddressOfToken() Then
                Return False
            End If

            If t.IsNotToken Then Return False

            ' A closing parenthesis rendered as ">" ends a type argument list, and no space
            ' follows it.
            If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2005OrGreater AndAlso t.IsRightParenToken AndAlso t.ToTargetLanguage = ">" Then Return False

            If (t.IsLinqKeywordToken) Then Return True

            ' The last token and left parentheses fall to the final False.
            If (i < Me.Contents.Length - 1) AndAlso Not t.IsLeftParenToken Then
                Dim tNext As Token = t.NextLogicalToken
                If (tNext Is Nothing) Then
                    Return True
                End If

                If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2008OrGreater AndAlso t.IsWithToken AndAlso tNext.IsArrayStartToken Then
                    Return False
                End If
                ' No spaces are placed just inside array braces, and with IsVS2008OrGreater set
                ' none goes between With and its brace.
                If t.IsArrayStartToken OrElse tNext.IsArrayEndToken Then
                    Return False
                End If
                ' A call or index parenthesis attaches to the name before it, but an operator
                ' keeps its space before "(".
                If tNext.IsLeftParenToken AndAlso Not t.IsOperatorToken Then
                    Return False
                End If
                If (t.IsAttributeStartToken) Then
                    Return False
                End If
                If (tNext.IsAttributeEndToken) Then
                    Return False
                End If
                ' A space follows unless the next token is ")" or a member access starting with
                ' ".", the current token is Of, or a floating-point token is followed by an
                ' integer token.
                If (Not tNext.IsRightParenToken) AndAlso (Not t.IsFloatingPointToken OrElse Not tNext.IsIntegerToken) AndAlso (Not tNext.Value Like ".*" AndAlso Not t.IsOfToken) Then
                    Return True
                End If
                ' Reached when the rule above declined. A following operator still gets a space
                ' before it.
                If (tNext.IsOperatorToken) Then
                    Return True
                End If
            End If
            ' Exceptions, for example from a Nothing entry, also give False.
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    Private Function ContainsCheapFixes(ByVal s As String) As Boolean
        Dim stringLength As Integer = s.Length
        Dim i As Integer
        For i = 0 To s.Length - 2
            Dim firstChar As Char = s.Chars(i)
            Dim secondChar As Char = s.Chars(i + 1)

            Select Case firstChar
                Case "G"c
                    If (secondChar = "e"c) Then
                        If i + 7 <= stringLength - 1 AndAlso "GetType." = Mid(s, i + 1, 8) Then
                            Return True
                        End If
                    End If

                Case " "c
                    Select Case secondChar
                        Case ","c, "["c, "."c
                            Return True
                        Case " "c
                            If i + 8 <= stringLength - 1 AndAlso "  orderby" = Mid(s, i + 1, 9) Then
                                Return True
                            End If

                            If i + 6 <= stringLength - 1 AndAlso "  where" = Mid(s, i + 1, 7) Then
                                Return True
                            End If
                    End Select
                Case "o"c
                    If (secondChar = "r"c) Then
                        If (i + 8 <= (stringLength - 1) AndAlso (Mid(s, i + 1, 9) = "orderby  ")) Then
                            Return True
                        End If
                    End If

                Case "w"c
                    If (secondChar = "h"c) Then
                        If (i + 6 <= (stringLength - 1) AndAlso (Mid(s, i + 1, 7) = "where  ")) Then
                            Return True
                        End If
                    End If

                Case ","c ' For VB9 code like Dim r = new Random(15,10000) => this was earlier leading to Dim r = new Random(15 , 10000)

                    If (secondChar = " "c) Then
                        If (i + 2 <= (stringLength - 1) AndAlso s.Chars(i + 2) = " "c) Then
                            Return True
                        End If
                    End If
            End Select
        Next
        Return False
    End Function

    ''' <summary>
    ''' Applies text-level cleanups to the finished line: GetType. becomes GetType()., doubled
    ''' spaces around orderby and where are reduced, and stray spaces before ",", "[" and "." are
    ''' removed. For example "Foo (a , b) .Bar" becomes "Foo (a, b).Bar".
    ''' </summary>
    Private Function CheapFixesToTargetLanguage(ByVal s As String) As String
        If (s Is Nothing) Then Return s
        Dim updatedString As String
        ' The GetType fix always runs, before the early return below.
        updatedString = TargetLineReplace(s, "GetType.", "GetType().", 0)
        If (Not CurrentProject Is Nothing) AndAlso (CurrentProject.IsVS2008OrGreater) Then
            ' Query keyword spacing is fixed only when IsVS2008OrGreater is set and the text
            ' contains an o or w at all, which skips most lines cheaply.
            If s.IndexOfAny(New Char() {"o"c, "w"c}) <> -1 Then
                'By default if the query gets dense then we break after each keyword and 
                'need to remove the leading space a statement can start with
                updatedString = TargetLineReplace(updatedString, "  orderby", " orderby", 0)
                updatedString = TargetLineReplace(updatedString, "orderby  ", "orderby ", 0)
                updatedString = TargetLineReplace(updatedString, "where  ", "where ", 0)
                updatedString = TargetLineReplace(updatedString, "  where", " where", 0)
            End If
        End If

        ' Without a comma, period or bracket none of the remaining replacements can apply.
        If updatedString.IndexOfAny(New Char() {","c, "."c, "["c}) = -1 Then
            Return updatedString
        End If

        ' These run in order, so " ," is removed before ",  " is reduced to ", ".
        updatedString = TargetLineReplace(updatedString, " ,", ",", 0)
        updatedString = TargetLineReplace(updatedString, " [", "[", 0)
        updatedString = TargetLineReplace(updatedString, ",  ", ", ", 0)
        updatedString = TargetLineReplace(updatedString, " .", ".", 0)
        If (updatedString Is Nothing) Then
            Return ""
        Else
            Return updatedString
        End If
    End Function

    ''' <summary>
    ''' Collects the identifier reference tokens in order. If an exception occurs, the tokens
    ''' gathered so far are still returned.
    ''' </summary>
    Public Function IdentifierReferenceTokens() As ArrayList
        Dim identifierTokens As ArrayList = New ArrayList()
        Try
            Dim t As Token
            For Each t In Contents
                If (t.IsIdentifierReferenceToken) Then identifierTokens.Add(t)
            Next
            Return identifierTokens
        Catch ex As Exception
            HandleException(ex)
            Return identifierTokens
        End Try
    End Function

    ''' <summary>
    ''' Passes the lambda input variable name on to every IdentifierToken in the collection. Other
    ''' token types are not affected.
    ''' </summary>
    Public Sub ApplyLambdaInputVariable(ByVal varName As String, ByVal currentVariables As LinqCurrentVariables)
        Try
            Dim t As Token
            For Each t In Contents


                If (t.IsIdentifierToken) Then
                    Dim idToken As IdentifierToken = CType(t, IdentifierToken)
                    idToken.ApplyLambdaInputVariable(varName, currentVariables)
                End If
            Next
        Catch ex As Exception

            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks membership by reference identity, so an equal but separate token object does not
    ''' count.
    ''' </summary>
    Public Function ContainsToken(ByVal token As Token) As Boolean

        Try
            Dim t As Token
            For Each t In Contents
                If t Is token Then Return True
            Next
            Return False
        Catch ex As Exception

            HandleException(ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Removes the token at tokenIndex by shifting the later tokens left one slot and then
    ''' shrinking the array by one. The cached LogicalTokenCount and first logical token are not
    ''' refreshed.
    ''' </summary>
    Public Sub Remove(ByVal tokenIndex As Integer)
        Dim i As Integer
        For i = tokenIndex To UBound(Contents) - 1
            Contents(i) = Contents(i + 1)
        Next
        ' Shrinking drops the last slot, which after the shift holds a duplicate of the previous
        ' last token.
        ReDim Preserve Contents(UBound(Contents) - 1)
    End Sub
End Class
