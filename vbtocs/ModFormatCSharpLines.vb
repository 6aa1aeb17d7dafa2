''' <summary>
''' Reformats generated C# text: each raw line is wrapped in a BasicTargetLine, the lines are linked
''' to their neighbours and classified, and then they are re-indented and partly merged before being
''' joined back together. Classification keeps a stack of block-opening lines, so each closing brace
''' learns which line it closes and gets a matching END_ kind. The formatting pass reads those links
''' and keeps a running indent level, which braces, case labels and brace-less single-statement
''' bodies move up and down. Indent strings are cached in module-level state, and ClearFormatting
''' resets that state.
''' </summary>
Module ModFormatCSharpLines
    Private IndentStrings As New Hashtable
    Private _oneIndent As String
    ''' <summary>
    ''' The order of calls matters: SetPrevNext must run first because classification walks
    ''' PreviousSignificantTargetLine, and classification must precede formatting because formatting
    ''' reads LineClassification and EndingLine. Every output line, the last included, ends with
    ''' CRLF, and an empty array gives an empty string.
    ''' </summary>
    Public Function FormatCSharpLines(ByVal lines() As String) As String
        Dim targetLines As New ArrayList()
        For Each line As String In lines
            Dim tl As New BasicTargetLine(line)
            targetLines.Add(tl)
        Next

        SetPrevNext(targetLines)
        ClassifyTargetLines(targetLines)
        FormatCSharpLines(targetLines)
        Dim result As New Text.StringBuilder()
        For Each tl As BasicTargetLine In targetLines
            result.Append(tl.Text)
            result.Append(vbCrLf)
        Next
        Return result.ToString()
    End Function
    ''' <summary>
    ''' Rewrites each line's Text in place, then drops the lines that were merged into a neighbour.
    ''' Any exception goes to HandleException, which can leave the list partly formatted.
    ''' </summary>
    Public Sub FormatCSharpLines(ByRef targetLines As ArrayList)
        Try
            Dim indents As Integer = 0
            Dim text As String
            Dim previousTargetLine As BasicTargetLine = Nothing
            Dim nextTargetline As BasicTargetLine = Nothing
            Dim targetLinesToRemove As New ArrayList()
            Dim stackOfStatementsWithBracketsRemoved As New Stack()
            Dim InMultiLineString As Boolean = False
            For Each currentTargetLine As BasicTargetLine In targetLines
                ' Each line starts with its own source number, and lines merged into it append
                ' theirs, so a combined line maps back to every source line it absorbed.
                currentTargetLine.LineNumbersBeforeReformat = New ArrayList
                currentTargetLine.LineNumbersBeforeReformat.Add(currentTargetLine.LineNumber)
                Dim currentLineType As TargetLineType = currentTargetLine.LineClassification
                nextTargetline = currentTargetLine.NextTargetLine
                text = Trim(currentTargetLine.Text)
                text = StripWhitespace(text)
                ' A closing brace is dedented before it is written so that it lines up with its
                ' block header, except for blocks that never raised the level (see the matching
                ' exemption at 84).
                If currentTargetLine.StartsWithClosingBrace AndAlso Not currentTargetLine.EndOfNonIndentedBlock AndAlso Not currentTargetLine.EndOfSwitchWithNonIndentedCaseLabels Then
                    indents -= 1
                End If
                If currentTargetLine.IsEndSelectStatement AndAlso ApplicationSettings.IndentCaseContents Then
                    indents -= 1
                End If
                ' Multi-line string tracking is only done for projects flagged as VS2015 or later;
                ' otherwise every line is formatted.
                If CurrentProject Is Nothing OrElse Not CurrentProject.IsVS2015OrGreater Then
                    GoTo SkipMultiLineStringBlock
                End If
                ' Lines after the start of a multi-line string, up to and including its end, skip
                ' all indentation and brace counting, so their content stays as it is; the
                ' starting line itself is formatted normally.
                If InMultiLineString Then
                    If currentTargetLine.IsEndOfMultiLineString() Then
                        InMultiLineString = False
                    End If
                    GoTo SkipLine
                ElseIf currentTargetLine.IsStartOfMultiLineString() Then
                    InMultiLineString = True
                End If
SkipMultiLineStringBlock:
                Dim justCommentedOut As Boolean = currentTargetLine.IsDead
                ' Conditional-compilation lines get no indent, but they still receive the trimmed
                ' text at 82, so they sit at column zero.
                If currentLineType <> TargetLineType.CONDITIONAL_COMPILATION Then
                    If currentLineType = TargetLineType.LABEL Then
                        Select Case ApplicationSettings.IndentLabels
                            Case IndentLabelsType.Do_Not_Indent
                            Case IndentLabelsType.Indent_Normally
                                IndentLine(text, indents)
                            Case IndentLabelsType.One_Less_Than_Current
                                IndentLine(text, indents - 1)
                            Case Else
                                ShouldntGetHere()
                        End Select
                    ElseIf justCommentedOut Then
                        ' For a commented-out line, the first two characters (the comment marker)
                        ' are removed, the rest is indented, and "//" is put back at column zero;
                        ' for example, "//x();" at level 2 with a four-space indent becomes "//"
                        ' followed by eight spaces and "x();".
                        If text.Length > 2 Then
                            text = StripWhitespace(Mid(text, 3))
                        Else
                            text = ""
                        End If
                        If justCommentedOut Then
                            IndentLine(text, indents)
                        End If
                        text = "//" & text
                    Else
                        IndentLine(text, indents)
                    End If
                End If
                currentTargetLine.Text = text
                ' An opening brace raises the level for the lines after it, which keeps the brace
                ' itself at the outer level.
                If currentLineType = TargetLineType.STARTING_BRACKET OrElse currentTargetLine.EndsWithStartingBracket Then
                    If Not currentTargetLine.StartOfNonIndentedBlock AndAlso Not currentTargetLine.SwitchWithNonIndentedCaseLabels Then indents += 1
                End If
                ' When case contents are indented, a case or default label raises the level; a
                ' case-ending statement (99) or the end of the switch (41) undoes it.
                If currentLineType = TargetLineType.CASE OrElse currentLineType = TargetLineType.DEFAULT Then
                    If ApplicationSettings.IndentCaseContents Then
                        indents += 1
                    End If
                End If
                ' With indented braces, a header followed by "{" raises the level early. For
                ' example, a header at 0 leaves indents at 1, the "{" is written at 1 and raises
                ' it to 2 for the body, and "}" drops to 1 before it is written and to 0 after it.
                If ApplicationSettings.IndentOpeningClosingBraces Then
                    If nextTargetline IsNot Nothing Then
                        If nextTargetline.IsStartingBracket Then indents += 1
                    End If
                End If
                If ApplicationSettings.IndentOpeningClosingBraces Then
                    If currentTargetLine.StartsWithClosingBrace Then indents -= 1
                End If
                If currentTargetLine.IsCaseEndingStatement(currentLineType) AndAlso ApplicationSettings.IndentCaseContents Then indents -= 1
                ' Merges this line with the end of the previous block: the previous block's
                ' closing line is dropped if it is a bare "}", and otherwise the first character
                ' of its trimmed text (and with it its indentation) is removed.
                If currentTargetLine.ShouldRemoveBrackets Then
                    targetLinesToRemove.Add(currentTargetLine)
                    Dim prevSigTl As BasicTargetLine = currentTargetLine.PreviousSignificantTargetLine().EndingLine
                    Dim prevSigText As String = prevSigTl.Text.Trim
                    If prevSigText = "}" Then
                        targetLinesToRemove.Add(prevSigTl)
                    Else
                        prevSigTl.Text = Mid(prevSigText, 2)
                    End If
                ElseIf currentTargetLine.PutOpeningBraceOnPreceedingLine Then
                    Dim prevLine As BasicTargetLine = previousTargetLine
                    If targetLinesToRemove.Contains(prevLine) Then
                        prevLine = previousTargetLine.PreviousSignificantTargetLine
                    End If
                    If prevLine IsNot Nothing Then
                        prevLine.AddToEndBeforeComments("{")
                        prevLine.LineNumbersBeforeReformat.Add(currentTargetLine.LineNumber)
                        targetLinesToRemove.Add(currentTargetLine)
                    End If
                ElseIf currentTargetLine.PutKeywordOnPreceedingLine Then
                    Dim prevLine As BasicTargetLine = previousTargetLine
                    If targetLinesToRemove.Contains(prevLine) Then
                        prevLine = prevLine.PreviousTargetLine
                    End If
                    prevLine.AddToEndBeforeComments(currentTargetLine.Text.Trim)
                    prevLine.LineNumbersBeforeReformat.Add(currentTargetLine.LineNumber)
                    targetLinesToRemove.Add(currentTargetLine)
                End If
                ' A body without braces still needs one extra level. For example, "if (a)"
                ' followed by "x();" pushes the if and raises indents from 0 to 1, so "x();" is
                ' written at 1.
                If currentTargetLine.BracketsNecessaryForOneStatementBlock = False AndAlso nextTargetline IsNot Nothing AndAlso nextTargetline.IsStartingBracket = False Then
                    indents += 1
                    stackOfStatementsWithBracketsRemoved.Push(currentTargetLine)
                End If
                If stackOfStatementsWithBracketsRemoved.Count > 0 Then
                    ' A statement ending in ";" or a closing brace finishes the brace-less bodies
                    ' that are open.
                    If currentTargetLine.StartsWithClosingBrace OrElse Right(currentTargetLine.TextWithoutComments, 1) = ";" Then
                        ' Before an else, the stack is only unwound down to the matching if, so
                        ' the else lines up with it while outer brace-less bodies stay open. For
                        ' example, with a for and an if on the stack at level 2, popping the if
                        ' leaves level 1 and the for stays pushed.
                        If nextTargetline IsNot Nothing AndAlso nextTargetline.IsElseStatement Then
                            Do Until CType(stackOfStatementsWithBracketsRemoved.Pop, BasicTargetLine).IsIfStatement
                                indents -= 1
                                If stackOfStatementsWithBracketsRemoved.Count = 0 Then Exit Do
                            Loop
                            indents -= 1
                        Else
                            ' Otherwise every open brace-less body closes at once; for example, a
                            ' for and an if nested without braces drop the level by 2.
                            indents -= stackOfStatementsWithBracketsRemoved.Count
                            stackOfStatementsWithBracketsRemoved = New Stack()
                        End If
                    End If
                End If
SkipLine:
                previousTargetLine = currentTargetLine
            Next
            ' Removal waits until after the loop because an ArrayList cannot be changed while For
            ' Each enumerates it. The neighbour links are then rejoined so that later walks skip
            ' the removed lines.
            For Each tl As BasicTargetLine In targetLinesToRemove
                targetLines.Remove(tl)
                tl.PreviousTargetLine.NextTargetLine = tl.NextTargetLine
                If tl.NextTargetLine IsNot Nothing Then
                    tl.NextTargetLine.PreviousTargetLine = tl.PreviousTargetLine
                End If
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Call this after the indentation settings change; otherwise the cached strings and OneIndent
    ''' keep their old widths. Setting OneIndent to "" makes the getter rebuild it.
    ''' </summary>
    Public Sub ClearFormatting()
        IndentStrings = New Hashtable
        OneIndent = ""
    End Sub
    ''' <summary>
    ''' Built lazily from the settings: IndentationLength copies of a space, or of a tab when spaces
    ''' are not selected. A length of 0 yields "", which is rebuilt on every read.
    ''' </summary>
    Private Property OneIndent() As String
        Get
            If _oneIndent = "" Then
                For i As Integer = 1 To ApplicationSettings.IndentationLength
                    _oneIndent &= IIf(ApplicationSettings.IndentationChar = IndentationCharType.Spaces, " ", vbTab)
                Next
            End If
            Return _oneIndent
        End Get
        Set(value As String)
            _oneIndent = value
        End Set
    End Property
    ''' <summary>
    ''' Prefixes the line with indents copies of OneIndent, caching the prefix per level. A zero or
    ''' negative level runs the loop zero times and adds nothing.
    ''' </summary>
    Private Sub IndentLine(ByRef line As String, ByVal indents As Integer)
        Try
            Dim indentstring As String = ""
            If IndentStrings.Contains(indents) Then
                indentstring = IndentStrings(indents)
            Else
                For i As Integer = 1 To indents
                    indentstring &= OneIndent
                Next
                IndentStrings.Add(indents, indentstring)
            End If
            ' Text that already holds several lines gets the prefix on each piece; for example,
            ' "a" CRLF "b" at level 1 with four spaces becomes "    a" CRLF "    b".
            Dim lines() As String = Split(line, vbCrLf)
            Dim formattedLine As New Text.StringBuilder()
            Dim count As Integer = 0L
            For Each currentLine As String In lines
                If count > 0L Then
                    formattedLine.Append(vbCrLf)
                End If
                formattedLine.Append(indentstring)
                formattedLine.Append(currentLine)
                count += 1
            Next
            line = formattedLine.ToString()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' potentialUsingLines works as a stack of the lines that own currently open blocks. The top of
    ''' the stack pairs each closing bracket with its opener and gives each line its ParentLine.
    ''' </summary>
    Public Sub ClassifyTargetLines(ByVal targetLines As ArrayList)
        Dim potentialUsingLines As New ArrayList()
        For Each tl As BasicTargetLine In targetLines
            ' ParentLine is set to the innermost open block before Classify runs, so the
            ' add/remove checks under Case Else can see the enclosing line.
            If potentialUsingLines.Count > 0 Then
                tl.ParentLine = potentialUsingLines(potentialUsingLines.Count - 1)
            End If
            Dim lineType As TargetLineType = tl.Classify()
            Select Case lineType
                ' On "{", the line that owns the block is pushed: the previous significant line,
                ' or the bracket itself if there is none. An undetermined previous line containing
                ' " where " is reclassified as METHOD first.
                Case TargetLineType.STARTING_BRACKET
                    Dim prevTl As BasicTargetLine = tl.PreviousSignificantTargetLine
                    If prevTl Is Nothing Then
                        potentialUsingLines.Add(tl)
                    ElseIf prevTl.IsStartingBlock Then
                        potentialUsingLines.Add(prevTl)
                    ElseIf prevTl.LineClassification = TargetLineType.UNDETERMINED AndAlso SearchTargetLineFor(prevTl.Text, " where ") > 0 Then
                        prevTl.LineClassification = TargetLineType.METHOD
                        potentialUsingLines.Add(prevTl)
                    Else
                        potentialUsingLines.Add(prevTl)
                        Exit Select
                    End If
                Case TargetLineType.ENDING_BRACKET
                    If potentialUsingLines.Count = 0 Then
                        ShouldntGetHere()
                    Else
                        ' The opener is linked both ways (ClosesLine and EndingLine), and the
                        ' closing line takes the END_ kind that matches the opener's
                        ' classification.
                        Dim openingTargetLine As BasicTargetLine = potentialUsingLines(potentialUsingLines.Count - 1)
                        tl.ClosesLine = openingTargetLine
                        openingTargetLine.EndingLine = tl
                        Select Case openingTargetLine.LineClassification
                            Case TargetLineType.CATCH
                                tl.LineClassification = TargetLineType.END_CATCH
                            Case TargetLineType.CLASS
                                tl.LineClassification = TargetLineType.END_CLASS
                            Case TargetLineType.DO
                                tl.LineClassification = TargetLineType.END_DO
                            Case TargetLineType.ELSE
                                tl.LineClassification = TargetLineType.END_ELSE
                            Case TargetLineType.ENUM
                                tl.LineClassification = TargetLineType.END_ENUM
                            Case TargetLineType.EVENT
                                tl.LineClassification = TargetLineType.END_EVENT
                            Case TargetLineType.EVENT_ADD
                                tl.LineClassification = TargetLineType.END_EVENT_ADD
                            Case TargetLineType.EVENT_REMOVE
                                tl.LineClassification = TargetLineType.END_EVENT_REMOVE
                            Case TargetLineType.FINALLY
                                tl.LineClassification = TargetLineType.END_FINALLY
                            Case TargetLineType.FOR
                                tl.LineClassification = TargetLineType.END_FOR
                            Case TargetLineType.FOREACH
                                tl.LineClassification = TargetLineType.END_FOREACH
                            Case TargetLineType.IF
                                tl.LineClassification = TargetLineType.END_IF
                            Case TargetLineType.INTERFACE
                                tl.LineClassification = TargetLineType.END_INTERFACE
                            Case TargetLineType.LOCK
                                tl.LineClassification = TargetLineType.END_LOCK
                            Case TargetLineType.METHOD
                                tl.LineClassification = TargetLineType.END_METHOD
                            Case TargetLineType.NAMESPACE
                                tl.LineClassification = TargetLineType.END_NAMESPACE
                            Case TargetLineType.PROPERTY
                                tl.LineClassification = TargetLineType.END_PROPERTY
                            Case TargetLineType.PROPERTY_GET
                                tl.LineClassification = TargetLineType.END_PROPERTY_GET
                            Case TargetLineType.PROPERTY_SET
                                tl.LineClassification = TargetLineType.END_PROPERTY_SET
                            Case TargetLineType.STRUCT
                                tl.LineClassification = TargetLineType.END_STRUCT
                            Case TargetLineType.SWITCH
                                tl.LineClassification = TargetLineType.END_SWITCH
                            Case TargetLineType.TRY
                                tl.LineClassification = TargetLineType.END_TRY
                            Case TargetLineType.USING
                                tl.LineClassification = TargetLineType.END_USING
                            Case TargetLineType.WHILE
                                tl.LineClassification = TargetLineType.END_WHILE
                            Case Else
                                If openingTargetLine.StartOfMultiLineLambda Then
                                    tl.LineClassification = TargetLineType.END_MULTI_LINE_LAMBDA
                                Else
                                    tl.LineClassification = TargetLineType.ENDING_BRACKET
                                End If
                        End Select
                        potentialUsingLines.RemoveAt(potentialUsingLines.Count - 1)
                    End If
                Case TargetLineType.UNDETERMINED
                    ' An undetermined line ending in "{" opens its own block. One ending in "}"
                    ' pops the stack without linking, so no END_ kind is assigned.
                    If tl.Text.EndsWith("{") Then
                        potentialUsingLines.Add(tl)
                    ElseIf tl.Text.EndsWith("}") Then
                        If potentialUsingLines.Count > 0 Then
                            potentialUsingLines.RemoveAt(potentialUsingLines.Count - 1)
                        Else
                            ShouldntGetHere()
                        End If
                    End If
                Case Else
                    ' Inside an event block, a bare "add" or "remove" becomes an accessor. Its
                    ' following "{" then pushes that line, so the matching "}" gets END_EVENT_ADD
                    ' or END_EVENT_REMOVE.
                    If tl.Text.Trim() = "add" AndAlso tl.ParentLine IsNot Nothing AndAlso tl.ParentLine.LineClassification = TargetLineType.EVENT Then
                        tl.LineClassification = TargetLineType.EVENT_ADD
                    ElseIf tl.Text.Trim() = "remove" AndAlso tl.ParentLine IsNot Nothing AndAlso tl.ParentLine.LineClassification = TargetLineType.EVENT Then
                        tl.LineClassification = TargetLineType.EVENT_REMOVE
                    End If
            End Select
        Next
    End Sub
End Module
