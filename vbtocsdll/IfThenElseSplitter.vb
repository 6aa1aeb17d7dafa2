''' <summary>
''' Rewrites single-line If statements into block form. Each line beginning with If is split at Then
''' and Else into separate lines, and one End If is appended for each If the split opened. State
''' carries across calls: in projects that allow implicit continuation, an If that runs on into the
''' next physical line switches the state to Middle_Of_If_Statement. The lines emitted meanwhile are
''' kept so the continuation check can reparse them. IfNestingLevel counts the opened Ifs and is
''' reset to zero once their End If lines are written.
''' </summary>
Public NotInheritable Class IfThenElseSplitter
    Inherits LineSplitter

    Public Sub New(ByVal vbFile As VBFile)
        MyBase.New(vbFile)
        SplitterState = New IfThenElseSplitterState
    End Sub
    Private Function State() As IfThenElseSplitterState
        Return DirectCast(SplitterState, IfThenElseSplitterState)
    End Function

    ''' <summary>
    ''' The second Select reads the state the handler may just have changed. Back in None, the kept
    ''' lines are discarded; still mid-statement, this call's output is kept for the next
    ''' continuation check.
    ''' </summary>
    Protected Overrides Function SplitLine(ByVal s As String, ByVal nextLine As String) As ArrayList
        Dim results As New ArrayList

        Select Case State.State
            Case IfThenElseSplitterState.IfThenElseSplitterStateEnum.None
                results = SplitLineForStateNone(s, nextLine, results)
            Case IfThenElseSplitterState.IfThenElseSplitterStateEnum.Middle_Of_If_Statement
                results = SplitLineForStateMiddleOfIfStatement(s, nextLine, results)
            Case Else
                ShouldntGetHere()
        End Select

        Select Case State.State
            Case IfThenElseSplitterState.IfThenElseSplitterStateEnum.None
                State.Lines = New ArrayList
            Case IfThenElseSplitterState.IfThenElseSplitterStateEnum.Middle_Of_If_Statement
                State.Lines.AddRange(results)
        End Select

        Return results

    End Function

    Private Function SplitLineForStateNone(ByVal s As String, ByVal nextLine As String, ByVal currentSplitResults As ArrayList) As ArrayList

        Dim splitResults As New ArrayList
        splitResults.AddRange(currentSplitResults)

        Dim ts As String = StripWhitespace(s)
        If ts.Length >= 3 AndAlso
                    Left(ts, 3).ToUpper = "IF " Then
            ' Lines ending in Then are already block Ifs and pass through unchanged, as do lines
            ' that cannot be parsed into logical lines.
            If ts.Length > 4 AndAlso Right(ts, 5).ToUpper = " THEN" Then
                GoTo OriginalString
            End If
            Dim logicalLines As ArrayList = LogicalLinesFromString(s)
            If logicalLines Is Nothing Then GoTo OriginalString
            splitResults.AddRange(SplitLogicalLineByThenElse(logicalLines))
            If Not CurrentProject Is Nothing AndAlso
                CurrentProject.IsVS2010OrGreater AndAlso
                HasImplicitLineContinuationToNextLine(s, nextLine, splitResults) Then
                State.State = IfThenElseSplitterState.IfThenElseSplitterStateEnum.Middle_Of_If_Statement
            End If

            If State.State = IfThenElseSplitterState.IfThenElseSplitterStateEnum.None Then
                ' End If lines are added only when the split produced more than one line. Example:
                ' If a Then b Else c becomes If a Then, b, Else and c, followed by one End If.
                If splitResults.Count > 1 Then
                    Dim i As Integer
                    For i = 1 To State.IfNestingLevel
                        splitResults.Add("End If")
                    Next
                    State.IfNestingLevel = 0
                End If
            End If

            Return splitResults
        End If

OriginalString:
        splitResults.Add(s)
        Return splitResults

    End Function

    Private Function SplitLineForStateMiddleOfIfStatement(ByVal s As String, ByVal nextLine As String, ByVal currentSplitResults As ArrayList) As ArrayList

        Dim splitResults As New ArrayList
        splitResults.AddRange(currentSplitResults)
        Dim logicalLines As ArrayList = LogicalLinesFromString(s)
        If Not logicalLines Is Nothing Then

            splitResults.AddRange(SplitLogicalLineByThenElse(logicalLines))
            ' Leaves the mid-statement state once the next line no longer continues this one.
            If Not CurrentProject Is Nothing AndAlso
                    CurrentProject.IsVS2010OrGreater AndAlso
                    HasImplicitLineContinuationToNextLine(s, nextLine, splitResults) = False Then
                State.State = IfThenElseSplitterState.IfThenElseSplitterStateEnum.None
            End If

            Dim lastLine As LogicalLine = DirectCast(logicalLines(logicalLines.Count - 1), LogicalLine)
            ' No End If is written when the last token is Then, which leaves a block open, nor
            ' when the last line holds only a blank token.
            If State.State = IfThenElseSplitterState.IfThenElseSplitterStateEnum.None AndAlso
                    lastLine.LastLogicalToken() IsNot Nothing AndAlso
                    lastLine.LastLogicalToken.IsThenToken = False Then
                If lastLine.Tokens.ContentsCount = 1 AndAlso
                        lastLine.FirstToken.IsBlankToken Then
                    'do nothing
                Else
                    Dim i As Integer
                    For i = 1 To State.IfNestingLevel
                        splitResults.Add("End If")
                    Next
                    State.IfNestingLevel = 0
                End If
            End If
            Return splitResults
        End If

OriginalString:
        splitResults.Add(s)
        Return splitResults

    End Function

    ''' <summary>
    ''' Appends nextLine after everything emitted so far and parses the combined text as a scratch
    ''' file. It then asks the second-to-last physical line, the end of the current output, whether
    ''' it continues onto nextLine. Any exception is reported and counts as no continuation.
    ''' </summary>
    Private Function HasImplicitLineContinuationToNextLine(ByVal line As String, ByVal nextLine As String, ByVal splitResults As ArrayList) As Boolean
        Try

            ' testResults is a copy of State.Lines, so lines added here do not stay in
            ' the state.
            Dim testResults As New ArrayList(State.Lines)
            If Not splitResults Is Nothing Then
                testResults.AddRange(splitResults)
            End If
            testResults.Add(nextLine)


            Dim vbFile As New VBFile
            vbFile.m_Lines = testResults
            vbFile.ParseLines()
            Return DirectCast(vbFile.PhysicalLines(vbFile.PhysicalLines.ContentsCount - 2), PhysicalLine).HasImplicitLineContinuation
        Catch e As Exception
            HandleException(e)
        End Try
        Return False
    End Function

    'gurantee than all Then tokens are at the end of a list of logical lines
    'either of which can have a BlankToken or CommentToken 
    'The FirstToken may still be involved in a split.
    Private Function SplitLogicalLineByThenElse(ByVal list As ArrayList) As ArrayList
        ' b is True after an Else until an If or Then clears it. Text builds up in s and is
        ' flushed as a trimmed line at each Then, at each Else and at each new logical line.
        Dim resultsList As New ArrayList, s As String = "", ll As LogicalLine, b As Boolean = False
        For i As Integer = 0 To list.Count - 1
            ll = list(i)
            If i > 0 Then
                resultsList.Add(s.Trim)
                s = ""
            End If
            For j As Integer = 0 To ll.TokenCount - 1
                Dim t As Token = ll.Tokens(j)

                If t.IsIfToken Then
                    b = False
                    Dim prevLL As Token = t.PrevLogicalToken
                    ' An If at the start of a line with two or three calling arguments, as the If
                    ' operator has, opens no block.
                    If prevLL Is Nothing Then
                        ' beginning of the line
                        If Not t.CallingArgumentsCount = 2 AndAlso Not t.CallingArgumentsCount = 3 Then ' allow info.Value = CInt(IIf(Not m_ErrorData Is Nothing, m_ErrorData, DBNull.Value))
                            State.IfNestingLevel = 1
                        End If
                    ElseIf prevLL.IsElseToken Then
                        'else if
                    Else
                        ' An If later in the line opens one more nested block, unless it has two
                        ' or more calling arguments.
                        If t.CallingArgumentsCount < 2 Then
                            State.IfNestingLevel += 1
                        End If
                    End If
                    s &= t.ToVB & " "
                ElseIf t.IsThenToken Then
                    s &= t.ToVB
                    b = False
                    ' A comment right after Then stays on the Then line. Skipping it with Continue
                    ' For leaves that line in s, to be flushed later.
                    If j < ll.TokenCount - 1 Then
                        Dim ct As Token = ll.Tokens(j + 1)
                        If ct.IsCommentToken Then
                            s &= " " & ct.ToVb
                            j += 1
                            Continue For
                        End If
                    End If
                    resultsList.Add(s.Trim)
                    s = ""
                ElseIf t.IsElseToken Then

                    resultsList.Add(s.Trim)
                    s = t.ToVB

                    ' A second Else while b is still set closes the inner If first.
                    If b Then
                        resultsList.Add("End If")
                        State.IfNestingLevel -= 1
                    End If

                    ' Else followed by If stays in s, so the pair becomes one Else If line.
                    If t.NextLogicalToken Is Nothing OrElse
                                    t.nextLogicalToken.isIfToken = False Then

                        resultsList.Add(s)
                        s = ""
                    End If
                    b = True
                Else
                    s &= t.ToVB & " "
                End If
            Next
        Next
        If s <> "" Then resultsList.Add(s.Trim)
        Return resultsList
    End Function

End Class
