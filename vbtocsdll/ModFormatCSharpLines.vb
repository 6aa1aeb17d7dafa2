''' <summary>
''' Reindents converted C# lines and reshapes their braces, returning the result as one CRLF-joined
''' string. The string-array entry point wraps each line in a TargetLine, links neighbours through
''' SetPrevNext and hands the list to the ArrayList overload. That overload first calls
''' ClassifyTargetLines to pair each closing brace with the line that opened its block, then walks
''' the lines once with a running indent count raised and lowered by braces, case labels,
''' one-statement blocks and ApplicationSettings options. Moving braces or keywords onto a preceding
''' line only queues lines for deletion, and they are unlinked after the walk. SplitTargetLine,
''' helped by FindTokenPositionsInTargetLine and IsLegalLineBreakPos, breaks a line again where the
''' VB source had a line continuation, and indent strings stay cached in IndentStrings and OneIndent
''' until ClearFormatting resets them.
''' </summary>
Public Module ModFormatCSharpLines
    Private IndentStrings As New Hashtable

    ''' <summary>
    ''' Every output line, including the last, is followed by vbCrLf, so a non-empty input always
    ''' ends with a line break, and an empty array gives an empty string. Lines the overload deletes
    ''' while formatting are already gone from targetLines when the text is joined.
    ''' </summary>
    Public Function FormatCSharpLines(lines() As String) As String
        Dim targetLines As New ArrayList

        'convert all of the raw basic code lines received into
        'objects of type BasicTargetLine
        For Each l As String In lines
            ' Each raw line becomes a TargetLine with only its text set; classification and
            ' logical-line data come later from the objects' own members.
            Dim bl As New TargetLine With {.Text = l}
            targetLines.Add(bl)
        Next

        'set target line's prev and next line pointers
        'for easy formatting later
        SetPrevNext(targetLines)

        'classify (in FormatCSharpLines) and fprmat target lines
        FormatCSharpLines(targetLines)

        'piece formatted lines together into one string
        Dim sb As New System.Text.StringBuilder
        For Each l As BasicTargetLine In targetLines
            sb.Append(l.Text)
            sb.Append(vbCrLf)
        Next

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Rewrites each line's Text to its final indentation in a single pass. indents is the nesting
    ''' depth: it is lowered before a line is indented when that line closes a block, and raised
    ''' after it is indented when it opens one, so a raise only affects later lines. Example with
    ''' IndentOpeningClosingBraces off: "if (x)" at 0, "{" at 0 then depth 1, "a();" at 1, "}" drops
    ''' to 0 before indenting.
    ''' </summary>
    Public Sub FormatCSharpLines(ByRef targetLines As ArrayList)
        Try
            'classify all target line objects confirming that
            'match between starting brace lines ( ( and { ) and
            'ending brace lines ( ) } )
            ClassifyTargetLines(targetLines)
            Dim indents As Integer
            Dim lt As String
            Dim blPrev, blNext As BasicTargetLine
            ' Lines cannot be removed from targetLines while the For Each enumerates it, so they
            ' are collected here and removed after the loop.
            Dim storeForDeletion As New ArrayList
            ' Holds loop and if headers whose single body statement has no braces; each entry
            ' stands for one extra indent level that must be undone when that statement ends.
            Dim bracketlessLoopIfStack As New Stack
            Dim llLast As LogicalLine = Nothing
            ' True from the first line of a multi-line string until its last line, so the lines in
            ' between are left untouched.
            Dim lambdaMultiLineStart As Boolean

            For Each bl As BasicTargetLine In targetLines
                ' Starts the list of source line numbers this output line represents; lines merged
                ' into it later append their own numbers.
                bl.LineNumbersBeforeReformat = New ArrayList
                bl.LineNumbersBeforeReformat.Add(bl.LineNumber)
                Dim ll As LogicalLine = CType(bl, TargetLine).LogicalLine
                Dim ltype As TargetLineType = bl.LineClassification
                blNext = bl.NextTargetLine
                lt = Trim(bl.Text)
                lt = StripWhitespace(lt)
                ' The first line of a multi-line string keeps its trailing whitespace, which is
                ' part of the string.
                If bl.IsStartOfMultiLineString Then lt = bl.Text.TrimStart(WhitespaceChars)

                'decrement indents if closing brace started line
                'or if case statement
                If bl.StartsWithClosingBrace _
                        AndAlso bl.EndOfNonIndentedBlock = False _
                        AndAlso bl.EndOfSwitchWithNonIndentedCaseLabels = False Then
                    ' Dedenting before indenting lines the closing brace up with its opener;
                    ' blocks marked as non-indented never raised the depth and so are not lowered
                    ' here.
                    indents -= 1
                End If
                ' Pairs with the raise after a case or default label when IndentCaseContents is
                ' on, so the end of the switch returns to the label's depth.
                If bl.IsEndSelectStatement AndAlso ApplicationSettings.IndentCaseContents Then
                    indents -= 1
                End If

                If Not CurrentProject Is Nothing _
                        AndAlso CurrentProject.IsVS2015OrGreater Then
                    'handle multi line strings as unit
                    If lambdaMultiLineStart Then
                        If bl.IsEndOfMultiLineString Then
                            lambdaMultiLineStart = False
                        End If
                        ' Interior and closing lines of a multi-line string skip every step up to
                        ' doneIndentingThisRound, including the assignment to Text, so their
                        ' original text and whitespace survive; only the string's first line is
                        ' indented.
                        GoTo doneIndentingThisRound
                    ElseIf bl.IsStartOfMultiLineString Then
                        lambdaMultiLineStart = True
                    End If
                End If

                Dim isDead As Boolean = bl.IsDead

                ' Conditional compilation lines keep their trimmed text with no indentation.
                If ltype = TargetLineType.CONDITIONAL_COMPILATION Then GoTo putLineAtCorrectIndent

                If ltype = TargetLineType.LABEL Then
                    Select Case ApplicationSettings.IndentLabels
                        Case IndentLabelsType.Do_Not_Indent
                            'do nothing
                        Case IndentLabelsType.Indent_Normally
                            IndentLine(lt, indents)
                        Case IndentLabelsType.One_Less_Than_Current
                            ' With indents at 0 this passes -1, which IndentLine turns into no
                            ' indentation.
                            IndentLine(lt, indents - 1)
                        Case Else
                            ShouldntGetHere()
                    End Select
                    GoTo putLineAtCorrectIndent
                End If

                ' The first two characters of a dead line are dropped, the rest is indented, and
                ' "//" is put back in front at column zero. Example: "//x = 1;" at depth 2 becomes
                ' "//" followed by two indents and "x = 1;".
                If isDead Then
                    If lt.Length > 2 Then
                        lt = StripWhitespace(Mid(lt, 3))
                    Else
                        lt = ""
                    End If
                    If isDead Then
                        IndentLine(lt, indents)
                    End If
                    lt = "//" & lt
                Else
                    IndentLine(lt, indents)
                End If
putLineAtCorrectIndent:

                'indent lines inside of lambda parens
                If Not ll Is Nothing Then
                    'VB has implied line continuation here
                    If ll.HasImplicitLineContinuation Then
                        ' A line continuing the same logical line as the previous target line gets
                        ' one extra tab, placing VB implicit continuations, such as lines inside
                        ' lambda parentheses, under their first line.
                        Dim tlPrev As TargetLine = CType(bl.PreviousTargetLine, TargetLine)
                        If Not tlPrev Is Nothing _
                                AndAlso Not tlPrev.LogicalLine Is Nothing _
                                AndAlso tlPrev.LogicalLine Is ll Then
                            lt = vbTab & lt
                        End If
                    End If
                End If

                'split lines with VB style implicit line 
                'continuations into two lines
                If ApplicationSettings.HonorVBLineContinuations _
                        AndAlso Not blPrev Is Nothing _
                        AndAlso CType(bl, TargetLine).VbHasLineContinuation _
                        AndAlso ll IsNot llLast Then
                    lt = SplitTargetLine(lt, bl)
                End If

                ' Text is written back before braces or keywords are moved, so anything appended
                ' below lands on already indented text.
                bl.Text = lt

                ' Raised after this line's text is fixed, so the new depth applies from the
                ' following line.
                If ltype = TargetLineType.STARTING_BRACKET _
                        OrElse bl.EndsWithStartingBracket Then
                    If bl.StartOfNonIndentedBlock = False _
                            AndAlso bl.SwitchWithNonIndentedCaseLabels = False Then
                        indents += 1
                    End If
                End If

                If ltype = TargetLineType.CASE_LINE _
                        OrElse ltype = TargetLineType.DEFAULT Then
                    If ApplicationSettings.IndentCaseContents Then indents += 1
                End If

                'adjust indent for '{' starting a line with 
                'IndentOpeningClosingBraces = True
                If ApplicationSettings.IndentOpeningClosingBraces _
                        AndAlso blNext IsNot Nothing _
                        AndAlso blNext.IsStartingBracket Then
                    indents += 1
                End If
                ' Undoes the extra level added for the opening brace once its closing brace has
                ' been indented.
                If ApplicationSettings.IndentOpeningClosingBraces _
                        AndAlso bl.StartsWithClosingBrace Then
                    indents -= 1
                End If

                If bl.IsCaseEndingStatement(ltype) Then
                    If ApplicationSettings.IndentCaseContents Then indents -= 1
                End If

                ' This line is queued for deletion, and the closing line of the block just before
                ' it, reached through EndingLine, is deleted when it is a bare "}", otherwise only
                ' its first character is removed.
                If bl.ShouldRemoveBrackets Then
                    storeForDeletion.Add(bl)
                    Dim blPreceeding As BasicTargetLine = bl.PreviousSignificantTargetLine.EndingLine
                    Dim lineText As String = blPreceeding.Text.Trim()
                    If lineText = "}" Then
                        storeForDeletion.Add(blPreceeding)
                    Else
                        blPreceeding.Text = Mid(lineText, 2)
                    End If

                ElseIf bl.PutOpeningBraceOnPreceedingLine Then
                    Dim blOpenBracePreceeding As BasicTargetLine = blPrev
                    If storeForDeletion.Contains(blOpenBracePreceeding) _
                            Then blOpenBracePreceeding = blPrev.PreviousSignificantTargetLine()
                    If Not blOpenBracePreceeding Is Nothing Then
                        blOpenBracePreceeding.AddToEndBeforeComments("{")
                        blOpenBracePreceeding.LineNumbersBeforeReformat.Add(bl.LineNumber)
                        storeForDeletion.Add(bl)
                    End If

                ElseIf bl.PutKeywordOnPreceedingLine Then
                    Dim blPreeceding As BasicTargetLine = blPrev
                    If storeForDeletion.Contains(blPreeceding) _
                            Then blPreeceding = blPreeceding.PreviousTargetLine()
                    blPreeceding.AddToEndBeforeComments(bl.Text.Trim)
                    blPreeceding.LineNumbersBeforeReformat.Add(bl.LineNumber)
                    storeForDeletion.Add(bl)    'get rid of this line
                End If

                ' For a header whose one-statement body has no braces, the next line is indented
                ' one level deeper and the header is remembered so that level can be dropped when
                ' the statement ends.
                If bl.BracketsNecessaryForOneStatementBlock = False Then
                    If Not blNext Is Nothing AndAlso Not blNext.IsStartingBracket() Then
                        indents += 1
                        bracketlessLoopIfStack.Push(bl)
                    End If
                End If

                ' A body statement ends at a line ending with ";" (comments ignored) or starting
                ' with a closing brace. Before an else, stacked headers are popped one level each
                ' up to and including the nearest if, so the else aligns with its if; otherwise
                ' every stacked level is removed at once. Example: "for (...)" then "if (x)" leave
                ' depth 2, and "a();" with no else after it drops it by 2.
                If bracketlessLoopIfStack.Count > 0 Then
                    If bl.StartsWithClosingBrace() _
                            OrElse Right(bl.TextWithoutComments, 1) = ";" Then
                        If Not blNext Is Nothing _
                                AndAlso blNext.IsElseStatement Then
                            ' If the stack empties before an if turns up, the loop stops and the
                            ' decrement after it still runs.
                            Do
                                Dim blIf As BasicTargetLine = bracketlessLoopIfStack.Pop
                                If blIf.IsIfStatement Then
                                    Exit Do
                                Else
                                    indents -= 1
                                    If bracketlessLoopIfStack.Count = 0 Then Exit Do
                                End If
                            Loop
                            indents -= 1
                        Else 'get rid of all the loops and ifs
                            indents -= bracketlessLoopIfStack.Count
                            bracketlessLoopIfStack = New Stack
                        End If
                    End If
                End If

' Lines inside a multi-line string jump here and still update blPrev and llLast.
doneIndentingThisRound:

                blPrev = bl
                llLast = ll
            Next

            ' Each queued line leaves the list and its neighbours are linked to each other; this
            ' expects every queued line to have a previous line.
            For Each bl As BasicTargetLine In storeForDeletion
                targetLines.Remove(bl)
                bl.PreviousTargetLine.NextTargetLine = bl.NextTargetLine
                If Not bl.NextTargetLine Is Nothing Then
                    bl.NextTargetLine.PreviousTargetLine = bl.PreviousTargetLine
                End If
            Next

        Catch ex As Exception
            ' Any exception goes to HandleException, and the lines keep whatever formatting was
            ' done before it.
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the line with CRLF breaks where the VB logical line had continuations, or the input
    ''' unchanged when no usable break is found. Text before the first break stays in place; each
    ''' later piece starts a new line with the original leading tabs, usually one more tab, and "//
    ''' " when the whole line is commented out. Example: "Call(a, b);" with a break at 9 returns
    ''' "Call(a, " then a new line holding a tab and "b);".
    ''' </summary>
    Private Function SplitTargetLine(lineText As String, t As TargetLine) As String
        'to split a line with a VB line continuation into two or more lines
        Try
            If t Is Nothing Then Return lineText
            If t.LogicalLine Is Nothing Then Return lineText
            Dim l As LogicalLine = t.LogicalLine
            If l Is Nothing Then Return lineText
            If Not l.HasLineContinuation Then Return lineText
            If l.IsExternalMethodLine Then Return lineText

            Dim tabs As String = ""
            Dim i As Integer = 0
            ' The leading tabs are reused for the continuation lines; the last character is never
            ' counted, even if it is a tab.
            Do While i < lineText.Length - 1 AndAlso CType(lineText.Chars(i), String) = vbTab
                i += 1
                tabs &= vbTab
            Loop

            'find break points in target line - a 
            'break point occurs for each token that occurs 
            'after a line continuation
            FindTokenPositionsInTargetLine(lineText, l)

            'store break locations in breakLcns ArrayList
            Dim breakLcns As New ArrayList
            ' Positions are 1-based; a break is kept only when the token was found after a
            ' continuation and the character before it allows a break.
            For Each tk As Token In l.Tokens.Contents
                If tk.FirstTokenAfterLineContinuation _
                        AndAlso tk.TargetLinePos > 0 _
                        AndAlso IsLegalLineBreakPos(tk.TargetLinePos, lineText) Then
                    breakLcns.Add(tk.TargetLinePos)
                End If
            Next

            If breakLcns.Count = 0 Then Return lineText

            Dim preceding, comment As String
            preceding = ""
            comment = ""
            If lineText.Trim Like "//*" Then
                comment = "// "
            End If

            ' A break at position 1 would leave nothing before it, so the line is returned as is.
            If breakLcns(0) > 1 Then
                preceding &= Left(lineText, breakLcns(0) - 1)
            Else
                Return lineText
            End If

            ' Continuation lines get one extra tab, except for class and module lines and abstract
            ' routine lines that carry attributes.
            If Not l.IsClassLine Then
                If l.IsRoutineLineAbstract Then
                    Dim attrs As AttributeTokenCollection = l.Attributes
                    If Not attrs Is Nothing Then
                        If attrs.ContentsCount > 0 Then
                            'skip : line is adjusted by attributes
                        Else
                            tabs &= vbTab
                        End If
                    Else
                        tabs &= vbTab
                    End If
                ElseIf Not l.IsModuleLine Then
                    tabs &= vbTab
                End If
            End If

            ' Each piece runs from one break up to the next; breaks must strictly increase,
            ' otherwise the unsplit line is returned.
            For i = 0 To breakLcns.Count - 2
                If breakLcns(i + 1) - breakLcns(i) <= 0 Then
                    Return lineText
                Else
                    preceding &= vbCrLf & tabs & comment _
                                  & Mid(lineText, breakLcns(i), _
                                        breakLcns(i + 1) - breakLcns(i))
                End If
            Next

            If breakLcns.Count > 0 Then _
                preceding &= vbCrLf & tabs & comment _
                              & Mid(lineText, breakLcns(breakLcns.Count - 1))

            If breakLcns.Count = 0 Then Return lineText

            Return preceding

        Catch ex As Exception
            HandleException(ex)
            Return lineText
        End Try
    End Function

    ''' <summary>
    ''' Gives tokens of the logical line a 1-based TargetLinePos in the C# text, leaving those it
    ''' cannot place at 0. Tokens are searched in order from the last found position, so repeated
    ''' text matches the next occurrence; a failed forward search falls back to a backward search
    ''' before start, then to a search of the whole line.
    ''' </summary>
    Private Sub FindTokenPositionsInTargetLine(lineText As String, l As LogicalLine)
        Try
            Dim start As Integer = 1
            Dim positionsDetected As Integer = 0
            Dim positionFailures As Integer = 0
            For Each tk As Token In l.Tokens.Contents
                If tk.TargetLinePos <= 0 Then
                    Dim pos As Integer = 0

                    Dim tkText As String = tk.ToTargetLanguage("").Trim
                    Dim lt As String = Mid(lineText, start)
                    If tk.IsStringToken Then
                        'string values have their inner text preserved
                        pos = InStr(lt, tkText)
                        ' InStr is relative to the substring from start: found at 3 with start 5
                        ' means absolute position 7.
                        If pos > 0 Then
                            pos = pos + start - 1
                            tk.TargetLinePos = pos
                            start = pos
                            positionsDetected += 1
                        Else
                            positionFailures += 1
                        End If

                    Else
                        pos = ModMain.SearchTargetLineFor(lineText, tkText, start)
                        If pos > 0 Then
                            'guard against identifying the partial token 'internal' in 
                            '...internal sealed class...'
                            If tk.IsPartialToken AndAlso pos > 15 _
                                    AndAlso Right(Left(lineText, pos - 1).Trim, 15) = "internal sealed" Then
                                pos -= 16
                            End If
                            tk.TargetLinePos = pos
                            start = pos
                            positionsDetected += 1
                        Else
                            pos = SearchTargetLineBackwordsFor(Left(lineText, start), tkText)
                            If pos > 0 Then
                                tk.TargetLinePos = pos
                                start = pos
                                positionsDetected += 1
                            Else
                                'part of a string
                                pos = ModMain.SearchTargetLineFor(lineText, tkText, 1)
                                If pos > 0 Then
                                    tk.TargetLinePos = pos
                                    start = pos
                                    positionsDetected += 1
                                Else
                                    positionFailures += 1
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            'place tokens that were not found in the target line
            Dim i As Integer
            ' Second pass for tokens still at 0 whose VB keywords have no C# text of their own.
            For i = 0 To l.Tokens.ContentsCount - 1
                Dim tk As Token = l.Tokens.Item(i)
                If tk.TargetLinePos = 0 Then
                    Dim s As String = tk.ToTargetLanguage("").Trim
                    If s = "Sub" OrElse s = "Function" Then
                        Dim previousTkPos As Integer = 0
                        Dim j As Integer
                        For j = i - 1 To 0 Step -1
                            If l.Tokens.Item(j).TargetLinePos > 0 Then
                                previousTkPos = l.Tokens.Item(j).TargetLinePos
                                Exit For
                            End If
                        Next
                        'walk line back from the previous
                        'token to find a bracket
                        Dim charPos As Integer
                        Dim begin As Integer
                        ' Scans back from the previously placed token for "]"; Chars is 0-based,
                        ' so charPos + 2 is the 1-based position just after the bracket, e.g. "]"
                        ' at index 10 gives 12.
                        For charPos = previousTkPos To 0 Step -1
                            If charPos < lineText.Length _
                                    AndAlso lineText.Chars(charPos) = "]"c Then
                                begin = charPos + 2
                                tk.TargetLinePos = begin
                                Exit For
                            End If
                        Next
                    ElseIf s = "Dim" OrElse s = "ByVal" _
                            OrElse s = "ByRef" OrElse s = "As" Then
                        'these VB keywords are missing from the
                        'C# line, so they are placed by the
                        'positions of the tokens around them
                        Dim previousTkPos As Integer = 0
                        Dim j As Integer
                        For j = i - 1 To 0 Step -1
                            If l.Tokens.Item(j).TargetLinePos > 0 Then
                                previousTkPos = l.Tokens.Item(j).TargetLinePos
                                Exit For
                            End If
                        Next
                        'set this token's target line position to 
                        'the nearest known position after the
                        'previous token's target line position
                        Dim min As Integer = Integer.MaxValue
                        ' Takes the smallest later position past the previous placed token, so the
                        ' keyword shares the position of the next C# text; with no such token it
                        ' stays 0 and cannot become a break.
                        For j = i + 1 To l.Tokens.ContentsCount - 1
                            If l.Tokens.Item(j).TargetLinePos > previousTkPos _
                                    AndAlso l.Tokens.Item(j).TargetLinePos < min Then
                                min = l.Tokens.Item(j).TargetLinePos
                            End If
                        Next
                        If min <> Integer.MaxValue Then
                            tk.TargetLinePos = min
                        End If

                    End If
                End If
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    'can't break a line of code just anywhere
    Private Function IsLegalLineBreakPos(pos As Integer, lineText As String) As Integer
        If pos > 1 Then
            Select Case Mid(lineText, pos - 1, 1)
                Case " " : Return -1
                Case "," : Return -1
                Case vbTab : Return -1
                Case vbCr : Return -1
                Case vbLf : Return -1
                Case "-" : Return -1
                Case "+" : Return -1
                Case "/" : Return -1
                Case "*" : Return -1
                Case "\" : Return -1
                Case "(" : Return -1
                Case ")" : Return -1
                Case Else : Return 0
            End Select
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Without this, IndentStrings would keep strings built from the old OneIndent after the
    ''' indentation settings change.
    ''' </summary>
    Public Sub ClearFormatting()
        IndentStrings = New Hashtable
        OneIndent = ""
    End Sub

    Private _oneIndent As String
    ''' <summary>
    ''' Built lazily from IndentationLength copies of a space or a tab; an empty value is rebuilt on
    ''' each read, so a length of 0 always yields an empty string.
    ''' </summary>
    Private Property OneIndent() As String
        Get
            If _oneIndent = "" Then
                'just load it
                Dim i As Integer
                For i = 1 To ApplicationSettings.IndentationLength
                    _oneIndent &= IIf(ApplicationSettings.IndentationChar = IndentationCharType.Spaces, _
                                     " ", _
                                     vbTab)
                Next
            End If
            Return _oneIndent
        End Get

        Set(ByVal value As String)
            _oneIndent = value
        End Set
    End Property

    ''' <summary>
    ''' Prefixes line, and every CRLF-separated piece of it, with indents copies of OneIndent; the
    ''' string for each count is built once and cached in IndentStrings, and a count of 0 or below
    ''' adds nothing.
    ''' </summary>
    Private Sub IndentLine(ByRef line As String, _
                           ByVal indents As Integer)
        Try
            Dim sindents As String = ""
            If IndentStrings.Contains(indents) Then
                sindents = CType(IndentStrings.Item(indents), String)
            Else
                Dim i As Integer
                For i = 1 To indents
                    sindents &= OneIndent
                Next
                IndentStrings.Add(indents, sindents)
            End If

            Dim s() As String = Split(line, vbCrLf)

            Dim sb As New System.Text.StringBuilder
            Dim counter As Integer = 0
            For Each str As String In s
                If counter > 0 Then sb.Append(vbCrLf)
                sb.Append(sindents)
                sb.Append(str)
                counter += 1
            Next

            line = sb.ToString

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Pairs closing braces with their openers through a stack of open block lines. A "{" line
    ''' pushes the header before it rather than itself, so the closing brace links to that header
    ''' and takes its END_ classification from it; with no earlier line the brace is pushed.
    ''' ParentLine is the innermost open block when the line is reached.
    ''' </summary>
    Public Sub ClassifyTargetLines(targetLines As ArrayList)
        Dim bracketStack As New ArrayList
        For Each bl As BasicTargetLine In targetLines
            If bracketStack.Count > 0 Then
                bl.ParentLine = bracketStack.Item(bracketStack.Count - 1)
            End If
            Dim t As TargetLineType = bl.Classify()
            Select Case t
                Case TargetLineType.STARTING_BRACKET
                    Dim startBlock As BasicTargetLine = bl.PreviousSignificantTargetLine()
                    If startBlock Is Nothing Then
                        bracketStack.Add(bl)
                    ElseIf startBlock.IsStartingBlock() Then
                        bracketStack.Add(startBlock)
                    ElseIf startBlock.LineClassification = TargetLineType.UNDETERMINED _
                            AndAlso ModCommon.SearchTargetLineFor(startBlock.Text, " where ") > 0 Then
                        'could be a C# .NET 2.0 where clause which is not
                        'supported in VB.NET 2005
                        startBlock.LineClassification = TargetLineType.METHOD
                        bracketStack.Add(startBlock)
                    Else
                        bracketStack.Add(startBlock)
                        If startBlock.StartOfMultiLineLambda Then
                        End If
                    End If
                Case TargetLineType.ENDING_BRACKET
                    ' A closing brace with nothing open goes to ShouldntGetHere and leaves the
                    ' stack unchanged.
                    If bracketStack.Count = 0 Then
                        ShouldntGetHere()
                    Else
                        Dim startBracketTargetLine As BasicTargetLine = _
                          bracketStack.Item(bracketStack.Count - 1)
                        ' FormatCSharpLines follows this EndingLine link when removing brackets.
                        bl.ClosesLine = startBracketTargetLine
                        startBracketTargetLine.EndingLine = bl
                        Select Case startBracketTargetLine.LineClassification
                            Case TargetLineType.CATCH
                                bl.LineClassification = TargetLineType.END_CATCH
                            Case TargetLineType.CLASS
                                bl.LineClassification = TargetLineType.END_CLASS
                            Case TargetLineType.DO
                                bl.LineClassification = TargetLineType.END_DO
                            Case TargetLineType.ELSE
                                bl.LineClassification = TargetLineType.END_ELSE
                            Case TargetLineType.ENUM
                                bl.LineClassification = TargetLineType.END_ENUM
                            Case TargetLineType.EVENT
                                bl.LineClassification = TargetLineType.END_EVENT
                            Case TargetLineType.EVENT_ADD
                                bl.LineClassification = TargetLineType.END_EVENT_ADD
                            Case TargetLineType.EVENT_REMOVE
                                bl.LineClassification = TargetLineType.END_EVENT_REMOVE
                            Case TargetLineType.FINALLY
                                bl.LineClassification = TargetLineType.END_FINALLY
                            Case TargetLineType.FOR
                                bl.LineClassification = TargetLineType.END_FOR
                            Case TargetLineType.FOREACH
                                bl.LineClassification = TargetLineType.END_FOREACH
                            Case TargetLineType.IF
                                bl.LineClassification = TargetLineType.END_IF
                            Case TargetLineType.INTERFACE
                                bl.LineClassification = TargetLineType.END_INTERFACE
                            Case TargetLineType.LOCK
                                bl.LineClassification = TargetLineType.END_LOCK
                            Case TargetLineType.METHOD
                                bl.LineClassification = TargetLineType.END_METHOD
                            Case TargetLineType.NAMESPACE
                                bl.LineClassification = TargetLineType.END_NAMESPACE
                            Case TargetLineType.PROPERTY
                                bl.LineClassification = TargetLineType.END_PROPERTY
                            Case TargetLineType.PROPERTY_GET
                                bl.LineClassification = TargetLineType.END_PROPERTY_GET
                            Case TargetLineType.PROPERTY_SET
                                bl.LineClassification = TargetLineType.END_PROPERTY_SET
                            Case TargetLineType.STRUCT
                                bl.LineClassification = TargetLineType.END_STRUCT
                            Case TargetLineType.SWITCH
                                bl.LineClassification = TargetLineType.END_SWITCH
                            Case TargetLineType.TRY
                                bl.LineClassification = TargetLineType.END_TRY
                            Case TargetLineType.USING
                                bl.LineClassification = TargetLineType.END_USING
                            Case TargetLineType.WHILE
                                bl.LineClassification = TargetLineType.END_WHILE
                            Case Else
                                If startBracketTargetLine.StartOfMultiLineLambda Then
                                    'found the end of a multiline lambda
                                    bl.LineClassification = TargetLineType.END_MULTI_LINE_LAMBDA
                                Else
                                    bl.LineClassification = TargetLineType.ENDING_BRACKET
                                End If
                        End Select
                        bracketStack.RemoveAt(bracketStack.Count - 1)
                    End If
                ' Undetermined lines keep the stack balanced by their last character but set no
                ' EndingLine link.
                Case TargetLineType.UNDETERMINED
                    If bl.Text.EndsWith("{") Then
                        bracketStack.Add(bl)
                    ElseIf bl.Text.EndsWith("}") Then
                        If bracketStack.Count > 0 Then
                            bracketStack.RemoveAt(bracketStack.Count - 1)
                        Else
                            ShouldntGetHere()
                        End If
                    End If
                Case Else
                    ' An "add" or "remove" line directly inside an event becomes an accessor,
                    ' which later makes its closing brace END_EVENT_ADD or END_EVENT_REMOVE.
                    If bl.Text.Trim = "add" AndAlso Not bl.ParentLine Is Nothing _
                            AndAlso bl.ParentLine.LineClassification = TargetLineType.EVENT Then
                        bl.LineClassification = TargetLineType.EVENT_ADD
                    ElseIf bl.Text.Trim = "remove" AndAlso Not bl.ParentLine Is Nothing _
                            AndAlso bl.ParentLine.LineClassification = TargetLineType.EVENT Then
                        bl.LineClassification = TargetLineType.EVENT_REMOVE
                    End If
            End Select
        Next
    End Sub

End Module
