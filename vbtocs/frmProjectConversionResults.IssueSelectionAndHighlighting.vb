' Runs the detail panels and the two code editors of the conversion results form for three lists:
' problems, notes and compiler errors. Each list item carries its DataRow in Tag. Selecting an
' item fills a header, a description and one-line VB and C# previews, then re-lays out the panel.
' Double-click, a link or a menu item loads the file through DisplayCode and scrolls to the line
' in seVb or seCSharp. A selection in either editor highlights the related lines there and the
' cross-referenced lines in the other, keeping both at the same scroll offset. The csSelecting and
' vbSelecting flags stop each side's highlighting from re-entering the other.
Imports ActiproSoftware.SyntaxEditor
Imports vbtocs.Support.Utils

Partial Public Class frmProjectConversionResults
    Inherits Form

    ''' <summary>
    ''' Returns the DataRow stored in the Tag of the selected problem item, or Nothing when no item
    ''' is selected; callers rely on the Nothing result to do nothing.
    ''' </summary>
    Private Function SelectedProblemRow() As DataRow
        Dim item As ListViewItem = lvProblems.SelectedItem
        If item Is Nothing Then Return Nothing
        Return item.Tag
    End Function
    Private Function SelectedNoteRow() As DataRow
        Dim item As ListViewItem = lvNotes.SelectedItem
        If item Is Nothing Then Return Nothing
        Return item.Tag
    End Function
    Private Function SelectedCompilerErrorRow() As DataRow
        Dim item As ListViewItem = lvErrors.SelectedItem()
        If item Is Nothing Then Return Nothing
        Return item.Tag
    End Function
    ''' <summary>
    ''' A VB line number of 0 means the problem has no source location, so a double-click opens the
    ''' details dialog instead of jumping in the code panes.
    ''' </summary>
    Private Sub lvProblems_DoubleClick(sender As Object, e As EventArgs) Handles lvProblems.DoubleClick
        Dim dr = SelectedProblemRow()
        If dr Is Nothing Then Exit Sub
        Dim moduleName = CStr(IIf(IsDBNull(dr(ColIx_Problems__VBModule)), "", dr(ColIx_Problems__VBModule)))
        Dim vbLineNbr = CInt(dr(ColIx_Problems__LineNbr_VB))
        If vbLineNbr = 0 Then
            ShowProblemDetails()
        Else
            ShowProblemInCodePanes()
        End If
    End Sub
    ''' <summary>
    ''' Loads the problem's VB module and scrolls to its line; exits quietly if the row has no
    ''' module column or the module is null. Row line numbers are 1-based, while GotoAndCenterLine
    ''' takes a zero-based index, hence the minus one.
    ''' </summary>
    Private Sub ShowProblemInCodePanes()
        Dim dr = SelectedProblemRow()
        If dr Is Nothing Then Exit Sub
        If dr.ItemArray.Length <= ColIx_Problems__VBModule Then Exit Sub
        If IsDBNull(dr(ColIx_Problems__VBModule)) Then Exit Sub

        Dim filename = CStr(dr(ColIx_Problems__VBModule))
        Dim vbcommonid = CInt(dr(ColIx_Problems__vbcommonid))
        DisplayCode(filename, vbcommonid)

        Dim vbLineNbr As Integer = CInt(dr(ColIx_Problems__LineNbr_VB))
        GotoAndCenterLine(seVb, vbLineNbr - 1)
        ' Calling the VB selection logic directly highlights the line's continuation block and
        ' syncs the C# pane, whatever the editor raises itself.
        seVBSelectionChanged(vbLineNbr)
    End Sub
    ''' <summary>
    ''' Scrolls the first view so the zero-based line sits about mid-window: with 30 visible display
    ''' lines the line is placed 15 lines down. Negative indexes, which come from a row line number
    ''' of 0, are ignored.
    ''' </summary>
    Private Sub GotoAndCenterLine(se As SyntaxEditor, lineNbr As Integer)
        Try
            If lineNbr < 0 Then Exit Sub
            se.Views(0).GoToLine(lineNbr, CInt(se.Views(0).VisibleDisplayLineCount / 2))
        Catch ex As Exception
        End Try

    End Sub
    Private Sub lvProblems_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvProblems.SelectedIndexChanged
        ProblemsSelectedIndexChanged()
    End Sub
    ''' <summary>
    ''' Fills the problem panel from the selected row; the VB preview, its label and both
    ''' show-in-code-panes entries are shown only when the row has a nonzero VB line number.
    ''' </summary>
    Private Sub ProblemsSelectedIndexChanged()
        Dim dr = SelectedProblemRow()
        If dr Is Nothing Then Exit Sub

        lblProblemDescription.Text = CStr(IIf(IsDBNull(dr(ColIx_Problems__AlertMessage)), "", dr(ColIx_Problems__AlertMessage)))
        lblProblemDescription.Visible = True
        llProblemDetails.Visible = True
        llProblemShowInCodePanes.Visible = True 'this may get hidden based on code module content

        lblProblemHeader.Text = "    " & dr(ColIx_Problems__Name)
        lblProblemHeader.ImageIndex = ImageIndexForSeverity(CStr(dr(ColIx_Problems__Severity)))
        lblProblemHeader.Visible = True

        Dim vbLineNbr = CInt(dr(ColIx_Problems__LineNbr_VB))
        Dim vbText = CStr(IIf(IsDBNull(dr(ColIx_Problems__LineText_VB)), "", dr(ColIx_Problems__LineText_VB)))

        If vbLineNbr <> 0 Then
            lblVbCodeProblem.Visible = True
            seVbProblem.Text = vbText
            seVbProblem.Document.Lines(0).CustomLineNumber = CStr(vbLineNbr)
            seVbProblem.LineNumberMarginVisible = True
            seVbProblem.Visible = True
            llProblemShowInCodePanes.Visible = True
            ShowProblemInCodePanesToolStripMenuItem.Visible = True
        Else
            lblVbCodeProblem.Visible = False
            seVbProblem.Visible = False
            llProblemShowInCodePanes.Visible = False
            ShowProblemInCodePanesToolStripMenuItem.Visible = False
        End If
        llProblemDetails.Visible = True
        LayoutProblemDetails()
    End Sub
    ''' <summary>
    ''' Sizes the description and preview to the panel width less 10 pixels and stacks them. The
    ''' details link sits to the right of the show-in-code-panes link when that link is visible,
    ''' otherwise just below the description.
    ''' </summary>
    Private Sub LayoutProblemDetails()
        seVbProblem.Width = splcProblems.Panel2.ClientSize.Width - 10
        lblProblemDescription.Width = seVbProblem.Width
        lblProblemDescription.Height = FindLabelHeight(lblProblemDescription) + 5
        VerticallyStack(lblProblemDescription, 10, _
                        lblVbCodeProblem, 1, seVbProblem, llProblemShowInCodePanes)
        If llProblemShowInCodePanes.Visible Then
            llProblemDetails.Top = llProblemShowInCodePanes.Top
            llProblemDetails.Left = llProblemShowInCodePanes.Left + llProblemShowInCodePanes.Width + 5
        Else
            llProblemDetails.Top = lblProblemDescription.Top + lblProblemDescription.Height + 5
            llProblemDetails.Left = llProblemShowInCodePanes.Left
        End If
    End Sub
    Private Sub llProblemDetails_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llProblemDetails.LinkClicked
        ShowProblemDetails()
    End Sub
    ''' <summary>
    ''' Opens the problem dialog modally for the selected row's problem id within the current
    ''' project.
    ''' </summary>
    Private Sub ShowProblemDetails()
        Dim dr As DataRow = SelectedProblemRow()
        If dr Is Nothing Then Exit Sub
        Dim problemId = CInt(dr(ColIx_Problems__ProblemId))
        Dim frm As New frmProblem(ProjectId, problemId)
        frm.ShowDialog()
    End Sub
    Private Sub lvNotes_DoubleClick(sender As Object, e As EventArgs) Handles lvNotes.DoubleClick
        ShowNoteInCodePanes()
    End Sub
    ''' <summary>
    ''' Loads the note's file, then prefers the VB line; the C# line is used only when the VB line
    ''' is below 1. With neither, the file is loaded but nothing is scrolled or highlighted.
    ''' </summary>
    Private Sub ShowNoteInCodePanes()
        Dim dr = SelectedNoteRow()
        If dr Is Nothing Then Exit Sub

        Dim csLineNbr = CInt(dr(ColIx_Notes__LineNbr_CS))
        Dim vbLineNbr = CInt(dr(ColIx_Notes__LineNbr_VB))
        Dim filename = CStr(dr(ColIx_Notes__VbFilename))
        Dim vbcmd = CInt(dr(ColIx_Notes__vbcmnid))
        DisplayCode(filename, vbcmd)
        If vbLineNbr >= 1 Then
            GotoAndCenterLine(seVb, vbLineNbr - 1)
            seVBSelectionChanged(vbLineNbr)
        ElseIf csLineNbr >= 1 Then
            GotoAndCenterLine(seCSharp, csLineNbr - 1)
            seCSharpSelectionChanged(csLineNbr)
        End If
    End Sub

    ''' <summary>
    ''' Fills the note panel; the VB and C# previews are each shown only for a nonzero line number
    ''' on that side. Unlike the problem and error panels, the text columns here have no DBNull
    ''' guard.
    ''' </summary>
    Private Sub lvNotes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvNotes.SelectedIndexChanged
        Dim dr = SelectedNoteRow()
        If dr Is Nothing Then Exit Sub

        lblNoteDescription.Text = CStr(IIf(IsDBNull(dr(ColIx_Notes__AlertMessage)), "", dr(ColIx_Notes__AlertMessage)))
        lblNoteDescription.Visible = True
        llNoteDetails.Visible = True
        llNoteShowInCodePanes.Visible = True 'this may get hidden based on code module content

        lblNoteHeader.Text = "    " & dr(ColIx_Notes__Name)
        lblNoteHeader.ImageIndex = ImageIndexForSeverity(CStr(dr(ColIx_Notes__Severity)))
        lblNoteHeader.Visible = True

        Dim csLineNbr = CInt(dr(ColIx_Notes__LineNbr_CS))
        Dim csText = CStr(dr(ColIx_Notes__LineText_CS))

        Dim vbLineNbr = CInt(dr(ColIx_Notes__LineNbr_VB))
        Dim vbText = CStr(dr(ColIx_Notes__LineText_VB))

        If vbLineNbr <> 0 Then
            seVbNote.Text = vbText
            seVbNote.Document.Lines(0).CustomLineNumber = CStr(vbLineNbr)
            seVbNote.LineNumberMarginVisible = True
            seVbNote.Visible = True
            lblVbCodeNote.Visible = True
            llNoteShowInCodePanes.Visible = True
            mnuNoteShowInCodePanes.Visible = True
        Else
            seVbNote.Visible = False
            lblVbCodeNote.Visible = False
            llNoteShowInCodePanes.Visible = False
            mnuNoteShowInCodePanes.Visible = False
        End If

        If csLineNbr <> 0 Then
            seCSharpNote.Text = csText
            seCSharpNote.Document.Lines(0).CustomLineNumber = CStr(csLineNbr)
            seCSharpNote.LineNumberMarginVisible = True
            seCSharpNote.Visible = True
            lblCSharpCodeNote.Visible = True
        Else
            seCSharpNote.Visible = False
            lblCSharpCodeNote.Visible = False
        End If
        LayoutNoteDetails()
    End Sub
    ''' <summary>
    ''' Both previews and the description share one width, derived from the notes panel. The details
    ''' link always takes the show link's top, and moves left onto the show link's position when
    ''' that link is hidden.
    ''' </summary>
    Private Sub LayoutNoteDetails()
        seVbNote.Width = splcNotes.Panel2.ClientSize.Width - 10
        seCSharpNote.Width = seVbNote.Width
        lblNoteDescription.Width = seVbNote.Width
        lblNoteDescription.Height = FindLabelHeight(lblNoteDescription) + 5
        VerticallyStack(lblNoteDescription, 10, _
                        lblVbCodeNote, 1, seVbNote, _
                        lblCSharpCodeNote, 1, seCSharpNote, llNoteShowInCodePanes)
        llNoteDetails.Top = llNoteShowInCodePanes.Top
        If llNoteShowInCodePanes.Visible Then
            llNoteDetails.Left = llNoteShowInCodePanes.Left + llNoteShowInCodePanes.Width + 5
        Else
            llNoteDetails.Left = llNoteShowInCodePanes.Left
        End If
    End Sub
    Private Sub llNoteDetails_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llNoteDetails.LinkClicked
        ShowNoteDetails()
    End Sub
    Private Sub ShowNoteDetails()
        Dim dr As DataRow = SelectedNoteRow()
        If dr Is Nothing Then Exit Sub
        Dim noteId = CInt(dr(ColIx_Notes__NoteId))
        Dim frm As New frmNote(ProjectId, noteId)
        frm.ShowDialog()
    End Sub
    Private Sub lvErrors_DoubleClick(sender As Object, e As EventArgs) Handles lvErrors.DoubleClick
        ShowErrorInCodePanes()
    End Sub
    ''' <summary>
    ''' Null line numbers become 0 and a null filename becomes empty, so a partial error row still
    ''' loads and scrolls without a cast failure. Any other failure goes to HandleException.
    ''' </summary>
    Private Sub ShowErrorInCodePanes()
        Try
            Dim dr = SelectedCompilerErrorRow()
            If dr Is Nothing Then Exit Sub

            Dim csLineNbr = CInt(IIf(IsDBNull(dr(ColIx_Errors__LineNbr_CS)), 0, dr(ColIx_Errors__LineNbr_CS)))
            Dim vbLineNbr = CInt(IIf(IsDBNull(dr(ColIx_Errors__LineNbr_VB)), 0, dr(ColIx_Errors__LineNbr_VB)))
            Dim filename = CStr(IIf(IsDBNull(dr(ColIx_Errors__VbFilename)), "", dr(ColIx_Errors__VbFilename)))
            Dim vbcmnid = CInt(dr(ColIx_Errors__vbcmnid))
            DisplayCode(filename, vbcmnid)
            If vbLineNbr >= 1 Then
                GotoAndCenterLine(seVb, vbLineNbr - 1)
                seVBSelectionChanged(vbLineNbr)
            ElseIf csLineNbr >= 1 Then
                GotoAndCenterLine(seCSharp, csLineNbr - 1)
                seCSharpSelectionChanged(csLineNbr)
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Compiler errors carry no severity column, so every header uses the High image; previews
    ''' appear only for nonzero line numbers.
    ''' </summary>
    Private Sub lvErrors_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvErrors.SelectedIndexChanged
        Try
            Dim dr = SelectedCompilerErrorRow()
            If dr Is Nothing Then Exit Sub

            lblCompilerErrorDescription.Text = CStr(IIf(IsDBNull(dr(ColIx_Errors__AlertMessage)), "", dr(ColIx_Errors__AlertMessage)))

            lblCompilerErrorDescription.Visible = True
            lblCompilerErrorDescription.Height = FindLabelHeight(lblCompilerErrorDescription)
            llCompilerErrorDetails.Top = lblCompilerErrorDescription.Top + lblCompilerErrorDescription.Height + 5
            llCompilerErrorDetails.Visible = True
            llErrorShowInCodePanes.Visible = True

            lblCompilerErrorHeader.Text = "    " & dr(ColIx_Errors__Name)
            lblCompilerErrorHeader.ImageIndex = ImageIndexForSeverity("High")

            lblCompilerErrorHeader.Visible = True

            Dim csLineNbr = CInt(IIf(IsDBNull(dr(ColIx_Errors__LineNbr_CS)), 0, dr(ColIx_Errors__LineNbr_CS)))
            Dim csText = CStr(IIf(IsDBNull(dr(ColIx_Errors__LineText_CS)), "", dr(ColIx_Errors__LineText_CS)))

            Dim vbLineNbr = CInt(IIf(IsDBNull(dr(ColIx_Errors__LineNbr_VB)), 0, dr(ColIx_Errors__LineNbr_VB)))
            Dim vbText = CStr(IIf(IsDBNull(dr(ColIx_Errors__LineText_VB)), "", dr(ColIx_Errors__LineText_VB)))

            If vbLineNbr <> 0 Then
                seVbError.Text = vbText
                seVbError.Document.Lines(0).CustomLineNumber = CStr(vbLineNbr)
                seVbError.LineNumberMarginVisible = True
                seVbError.Visible = True
                lblVbCodeError.Visible = True
                llErrorShowInCodePanes.Visible = True
                mnuErrorShowInCodePanes.Visible = True
            Else
                seVbError.Visible = False
                lblVbCodeError.Visible = False
                llErrorShowInCodePanes.Visible = False
                llErrorShowInCodePanes.Visible = False
                mnuErrorShowInCodePanes.Visible = False
            End If

            If csLineNbr <> 0 Then
                ' C# error text is trimmed before display, while the VB text is shown as stored.
                seCSharpError.Text = csText.Trim
                seCSharpError.Document.Lines(0).CustomLineNumber = CStr(csLineNbr)

                seCSharpError.LineNumberMarginVisible = True
                seCSharpError.Visible = True
                lblCSharpCodeError.Visible = True
            Else
                lblCSharpCodeError.Visible = False
                seCSharpError.Visible = False
            End If
            LayoutErrorDetails()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same layout rule as the notes panel, but the shared width is taken from the C# preview.
    ''' </summary>
    Private Sub LayoutErrorDetails()
        seCSharpError.Width = splcErrors.Panel2.ClientSize.Width - 10
        seVbError.Width = seCSharpError.Width
        lblCompilerErrorDescription.Width = seCSharpError.Width
        lblCompilerErrorDescription.Height = FindLabelHeight(lblCompilerErrorDescription) + 5
        VerticallyStack(lblCompilerErrorDescription, 10, _
                        lblVbCodeError, 1, seVbError, lblCSharpCodeError, 1, seCSharpError, llErrorShowInCodePanes)
        llCompilerErrorDetails.Top = llErrorShowInCodePanes.Top
        If llErrorShowInCodePanes.Visible Then
            llCompilerErrorDetails.Left = llErrorShowInCodePanes.Left + llErrorShowInCodePanes.Width + 5
        Else
            llCompilerErrorDetails.Left = llErrorShowInCodePanes.Left
        End If
    End Sub
    Private Sub llCompilerErrorDetails_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llCompilerErrorDetails.LinkClicked
        ShowErrorDetails()
    End Sub
    ''' <summary>
    ''' The compiler error dialog is opened with only the error id, without the project id the
    ''' problem and note dialogs take.
    ''' </summary>
    Private Sub ShowErrorDetails()
        Dim dr As DataRow = SelectedCompilerErrorRow()
        If dr Is Nothing Then Exit Sub
        Dim errorId = CInt(dr(ColIx_Errors__ErrorId))
        Dim frm As New frmCompilerError(errorId)
        frm.ShowDialog()
    End Sub
    ''' <summary>
    ''' Takes a 1-based C# line. It highlights the C# lines that share a VB match with it, then
    ''' highlights the matching VB lines and scrolls VB to keep the same distance from the top. It
    ''' does nothing while the document is flagged changed, when the C# editor is empty, or while
    ''' csSelecting shows this pane is already being updated.
    ''' </summary>
    Private Sub seCSharpSelectionChanged(line As Integer)
        Try
            If DocumentChanged Then Exit Sub
            If seCSharp.Text.Length = 0 Then Exit Sub  'Occurs when project has no c# compiler errors in Errors View

            If csSelecting Then Exit Sub
            csSelecting = True
            HighlightLines(seCSharp, RelatedCSharpLines(line))
            Dim vbLines = MatchingVBLines(line)
            If vbLines.Count > 0 Then
                ' vbSelecting stays set while the VB pane is changed, so any VB selection event
                ' raised in that span returns at once instead of syncing back to C#.
                vbSelecting = True
                HighlightLines(seVb, vbLines)
                Dim firstIndex = FindDisplayLineIndexFor(seCSharp, line) - seCSharp.Views(0).FirstVisibleDisplayLineIndex
                If firstIndex < 0 Then firstIndex = 0
                seVb.Views(0).FirstVisibleDisplayLineIndex = FindDisplayLineIndexFor(seVb, vbLines(0)) - firstIndex
                vbSelecting = False
            End If
            csSelecting = False
        Catch ex As Exception
            ' Both flags are reset on failure, so one bad line cannot leave the panes permanently
            ' refusing to sync.
            csSelecting = False
            vbSelecting = False
            'Anomalies arise.  Hopefully these are rare in the wild.
        End Try
    End Sub

    Private Sub seCSharp_SelectionChanged(sender As Object, e As SelectionEventArgs) Handles seCSharp.SelectionChanged
        ' OffsetToPosition gives a zero-based line, converted here to the 1-based numbers the sync
        ' logic and cross-reference use.
        seCSharpSelectionChanged(seCSharp.Document.OffsetToPosition(e.Selection.StartOffset).Line + 1)
    End Sub
    Private Sub seVb_SelectionChanged(sender As Object, e As SelectionEventArgs) Handles seVb.SelectionChanged
        seVBSelectionChanged(seVb.Document.OffsetToPosition(e.Selection.StartOffset).Line + 1)
    End Sub
    ''' <summary>
    ''' Mirror of the C# handler: highlights the VB line with its continuation lines, then the
    ''' matching C# lines, keeping the vertical offset aligned.
    ''' </summary>
    Private Sub seVBSelectionChanged(line As Integer)
        Try
            If DocumentChanged Then Exit Sub
            If seVb.Text.Length = 0 Then Exit Sub  'Occurs when project has no VB compiler errors in Errors View

            If vbSelecting Then Exit Sub
            vbSelecting = True
            HighlightLines(seVb, RelatedVBLines(line))
            Dim csLines = MatchingCSharpLines(line)
            If csLines.Count > 0 Then
                csSelecting = True
                HighlightLines(seCSharp, csLines)
                Dim firstIndex = FindDisplayLineIndexFor(seVb, line) - seVb.Views(0).FirstVisibleDisplayLineIndex
                If firstIndex < 0 Then firstIndex = 0
                seCSharp.Views(0).FirstVisibleDisplayLineIndex = FindDisplayLineIndexFor(seCSharp, csLines(0)) - firstIndex
                csSelecting = False
            End If
            vbSelecting = False
        Catch ex As Exception
            vbSelecting = False
            csSelecting = False
            'Anomalies arise.  Hopefully these are rare in the wild.
        End Try
    End Sub
    Private Function FindDisplayLineIndexFor(se As SyntaxEditor, documentLineIndex As Integer) As Integer
        Dim ix = Math.Min(se.Views(0).DisplayLines.Count - 1, documentLineIndex)
        Do While ix >= 0 AndAlso se.Views(0).DisplayLines(ix).DocumentLineIndex > documentLineIndex
            ix = ix - 1
        Loop
        Return ix
    End Function
    ''' <summary>
    ''' Uses the cross-reference for the loaded file; a file without one yields an empty list, which
    ''' turns off syncing for that file.
    ''' </summary>
    Private Function MatchingCSharpLines(vbLineNbr As Integer) As List(Of Integer)
        If Not LineCrossReference.ContainsKey(FileIdLoaded) Then Return New List(Of Integer)
        Return LineCrossReference(FileIdLoaded).MatchingCSharpLines(vbLineNbr)
    End Function
    Private Function MatchingVBLines(csharpLineNbr As Integer) As List(Of Integer)
        If Not LineCrossReference.ContainsKey(FileIdLoaded) Then Return New List(Of Integer)
        Return LineCrossReference(FileIdLoaded).MatchingVBLines(csharpLineNbr)
    End Function
    ''' <summary>
    ''' Returns the given C# line plus every C# line mapped from any VB line it matches, without
    ''' duplicates. If C# 12 matches VB 7 and VB 7 matches C# 12 and 13, the result is 12, 13.
    ''' </summary>
    Private Function RelatedCSharpLines(csLineNbr As Integer) As List(Of Integer)
        Dim result As New List(Of Integer)
        result.Add(csLineNbr)
        For Each vbLine In MatchingVBLines(csLineNbr)
            For Each cline In MatchingCSharpLines(vbLine)
                If Not result.Contains(cline) Then
                    result.Add(cline)
                End If
            Next
        Next
        Return result
    End Function
    Private Function RelatedVBLines(vbLineNbr As Integer) As List(Of Integer)
        Dim result As New List(Of Integer)
        result.Add(vbLineNbr)

        ' Walks upward while the line just above, 1-based ix, ends with an underscore, stopping at
        ' the first line that does not.
        For ix = vbLineNbr - 1 To 1 Step -1
            If seVb.Document.Lines(ix - 1).Text.Trim Like "*_" Then
                result.Add(ix)
                If (ix = 0) Then Exit For
            Else
                Exit For
            End If
        Next
        ' Walks downward from the selected line while each line ends with an underscore, adding
        ' the line after it; the upper bound keeps ix + 1 within the document.
        For ix = vbLineNbr To seVb.Document.Lines.Count - 1
            If seVb.Document.Lines(ix - 1).Text.Trim Like "*_" Then
                result.Add(ix + 1)
            Else
                Exit For
            End If
        Next

        Return result
    End Function
    ''' <summary>
    ''' Restores every line to a white background and border, clearing any earlier highlight before
    ''' a new one is drawn.
    ''' </summary>
    Private Sub UnhighlightAllLines(se As SyntaxEditor)
        For Each line As DocumentLine In se.Document.Lines
            line.BackColor = Color.White
            line.BorderColor = Color.White
        Next
    End Sub
    ''' <summary>
    ''' Clears the editor, records the newly highlighted DocumentLine objects under this editor in
    ''' HighlightedLines, and shades each given 1-based line. An empty list only clears. A yellow
    ''' top border on the lowest line and a bottom border on the highest line frame the block.
    ''' </summary>
    Private Sub HighlightLines(se As SyntaxEditor, lines As List(Of Integer))
        UnhighlightAllLines(se)
        HighlightedLines(se) = New List(Of DocumentLine)
        If lines.Count = 0 Then
            Exit Sub
        End If

        Dim minLineNum As Integer = Integer.MaxValue
        Dim maxLineNum As Integer = Integer.MinValue
        For Each lineNbr In lines
            If lineNbr > maxLineNum Then
                maxLineNum = lineNbr
            End If
            If lineNbr < minLineNum Then
                minLineNum = lineNbr
            End If

            Dim line = se.Document.Lines(lineNbr - 1)
            line.BackColor = Color.LightYellow
            line.BorderColor = Color.LightYellow
            HighlightedLines(se).Add(line)
        Next
        se.Document.Lines(minLineNum - 1).BorderTopColor = Color.Yellow
        se.Document.Lines(maxLineNum - 1).BorderBottomColor = Color.Yellow
    End Sub
    ''' <summary>
    ''' Convenience wrapper that highlights one 1-based line through the same clear-then-shade path.
    ''' </summary>
    Private Sub HighlightLine(se As SyntaxEditor, line As Integer)
        Dim lines As New List(Of Integer)
        lines.Add(line)
        HighlightLines(se, lines)
    End Sub

    ''' <summary>
    ''' Each split container's size change, resize and splitter move re-run its panel layout, so
    ''' preview widths and the link positions follow the panel.
    ''' </summary>
    Private Sub splcProblems_SizeChanged(sender As Object, e As EventArgs) Handles splcProblems.SizeChanged
        LayoutProblemDetails()
    End Sub

    Private Sub splcProblems_Panel2_Resize(sender As Object, e As EventArgs) Handles splcProblems.Resize
        LayoutProblemDetails()
    End Sub

    Private Sub splcNotes_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles splcNotes.SplitterMoved
        LayoutNoteDetails()
    End Sub

    Private Sub splcNotes_SizeChanged(sender As Object, e As EventArgs) Handles splcNotes.SizeChanged
        LayoutNoteDetails()
    End Sub

    Private Sub splcNotes_Resize(sender As Object, e As EventArgs) Handles splcNotes.Resize
        LayoutNoteDetails()
    End Sub

    Private Sub splcErrors_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles splcErrors.SplitterMoved
        LayoutErrorDetails()
    End Sub

    Private Sub splcErrors_Resize(sender As Object, e As EventArgs) Handles splcErrors.Resize
        LayoutErrorDetails()
    End Sub

    Private Sub splcErrors_SizeChanged(sender As Object, e As EventArgs) Handles splcErrors.SizeChanged
        LayoutErrorDetails()
    End Sub

    Private Sub llErrorShowInCodePanes_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llErrorShowInCodePanes.LinkClicked
        ShowErrorInCodePanes()
    End Sub

    Private Sub llNoteShowInCodePanes_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llNoteShowInCodePanes.LinkClicked
        ShowNoteInCodePanes()
    End Sub

    Private Sub llProblemShowInCodePanes_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llProblemShowInCodePanes.LinkClicked
        ShowProblemInCodePanes()
    End Sub

    Private Sub mnuErrorShowInCodePanes_Click(sender As Object, e As EventArgs) Handles mnuErrorShowInCodePanes.Click
        ShowErrorInCodePanes()
    End Sub

    Private Sub mnuErrorDetails_Click(sender As Object, e As EventArgs) Handles mnuErrorDetails.Click
        ShowErrorDetails()
    End Sub

    Private Sub mnuNoteShowInCodePanes_Click(sender As Object, e As EventArgs) Handles mnuNoteShowInCodePanes.Click
        ShowNoteInCodePanes()
    End Sub

    Private Sub mnuNoteDetails_Click(sender As Object, e As EventArgs) Handles mnuNoteDetails.Click
        ShowNoteDetails()
    End Sub

    Private Sub ShowProblemInCodePanesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowProblemInCodePanesToolStripMenuItem.Click
        ShowProblemInCodePanes()
    End Sub

    Private Sub ProblemDetailsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProblemDetailsToolStripMenuItem.Click
        ShowProblemDetails()
    End Sub

    Private Sub splcProblems_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles splcProblems.SplitterMoved
        LayoutProblemDetails()
    End Sub

    ''' <summary>
    ''' Clears the first-activation flag the first time the form is activated.
    ''' </summary>
    Private Sub frmProjectConversionResults_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        If _firstActivated Then
            _firstActivated = False
        End If
    End Sub
    ''' <summary>
    ''' Each layout menu item stores its choice in the application settings and saves it before
    ''' rearranging the panes, so the layout persists.
    ''' </summary>
    Private Sub mnuVbOnTop_Click(sender As Object, e As EventArgs) Handles mnuVbOnTop.Click
        ApplicationSettings.CodeLayout = CodeLayoutType.VBOnTop
        ApplicationSettings.SaveSettings()
        ShowVBOnTop()
    End Sub

    Private Sub mnuVbOnBottom_Click(sender As Object, e As EventArgs) Handles mnuVbOnBottom.Click
        ApplicationSettings.CodeLayout = CodeLayoutType.VBOnBottom
        ApplicationSettings.SaveSettings()
        ShowVBOnBottom()
    End Sub

    ''' <summary>
    ''' Same action as the VB-on-top item, for a second menu entry.
    ''' </summary>
    Private Sub mnuVbTop_Click(sender As Object, e As EventArgs) Handles mnuVbTop.Click
        ApplicationSettings.CodeLayout = CodeLayoutType.VBOnTop
        ApplicationSettings.SaveSettings()
        ShowVBOnTop()
    End Sub

    Private Sub mnuVbOnLeft_Click(sender As Object, e As EventArgs) Handles mnuVbOnLeft.Click
        ApplicationSettings.CodeLayout = CodeLayoutType.VBOnLeft
        ApplicationSettings.SaveSettings()
        ShowVBOnLeft()
    End Sub

    Private Sub mnuVbOnRight_Click(sender As Object, e As EventArgs) Handles mnuVbOnRight.Click
        ApplicationSettings.CodeLayout = CodeLayoutType.VBOnRight
        ApplicationSettings.SaveSettings()
        ShowVBOnRight()
    End Sub

    Private Sub mnuVbOnly_Click(sender As Object, e As EventArgs) Handles mnuVbOnly.Click
        ApplicationSettings.CodeLayout = CodeLayoutType.VBOnly
        ApplicationSettings.SaveSettings()
        ShowVBOnly()
    End Sub

    Private Sub mnuCSharpOnly_Click(sender As Object, e As EventArgs) Handles mnuCSharpOnly.Click
        ApplicationSettings.CodeLayout = CodeLayoutType.CSharpOnly
        ApplicationSettings.SaveSettings()
        ShowCSharpOnly()
    End Sub

    ''' <summary>
    ''' Same action as the VB-on-right item, for a second menu entry.
    ''' </summary>
    Private Sub mnuVbRight_Click(sender As Object, e As EventArgs) Handles mnuVbRight.Click
        ApplicationSettings.CodeLayout = CodeLayoutType.VBOnRight
        ApplicationSettings.SaveSettings()
        ShowVBOnRight()
    End Sub
End Class
