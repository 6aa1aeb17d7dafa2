' Lets the user arrange the Visual Basic and C# editors, load the project's details, step through
' the issue lists, and recheck, reconvert or open the projects. Each layout choice is stored in
' ApplicationSettings and saved first, then a Show routine applies it: it ticks the matching menu
' items, moves seVb and seCSharp into the split container's panels, and sets the header labels and
' toolstrips. Loading needs an order: LoadProjectData must run before the working directory
' changes, because it sets FileName; files and problems must be loaded before the initial view is
' chosen and before the previous/next buttons are enabled. Previous and next move through a ring
' made of the errors, notes and problems tabs, and reach each item through ShowError, ShowNote or
' ShowProblem, which select the tab and the item and then refresh the code panes. Actions that
' could discard edits first check for unsaved changes and ask the user before going on.
Partial Public Class frmProjectConversionResults
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each layout handler saves the setting before applying it, so the saved choice is in place
    ''' even if applying the layout then fails.
    ''' </summary>
    Private Sub VBNetOnlyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VBNetOnlyToolStripMenuItem.Click
        ApplicationSettings.CodeLayout = CodeLayoutType.VBOnly
        ApplicationSettings.SaveSettings()
        ShowVBOnly()
    End Sub

    Private Sub mnuVbBottom_Click(sender As Object, e As EventArgs) Handles mnuVbBottom.Click
        ApplicationSettings.CodeLayout = CodeLayoutType.VBOnBottom
        ApplicationSettings.SaveSettings()
        ShowVBOnBottom()
    End Sub

    Private Sub mnuVbLeft_Click(sender As Object, e As EventArgs) Handles mnuVbLeft.Click
        ApplicationSettings.CodeLayout = CodeLayoutType.VBOnLeft
        ApplicationSettings.SaveSettings()
        ShowVBOnLeft()
    End Sub

    Private Sub COnlyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles COnlyToolStripMenuItem.Click
        ApplicationSettings.CodeLayout = CodeLayoutType.CSharpOnly
        ApplicationSettings.SaveSettings()
        ShowCSharpOnly()
    End Sub

    ''' <summary>
    ''' The splitter goes at half the container's height; CInt rounds halves to even, so a height of
    ''' 601 gives 300.5 and a distance of 300.
    ''' </summary>
    Private Sub ShowVBOnTop()
        CheckCodeLayoutMenuItems(CodeLayoutType.VBOnTop)

        splcCode.Orientation = Orientation.Horizontal
        splcCode.SplitterDistance = CInt(splcCode.Height / 2)

        splcCode.Panel2Collapsed = False

        seVb.Parent = splcCode.Panel1
        seVb.Dock = DockStyle.Fill

        ' The lower C# editor is not docked. It starts 19 pixels down to leave room for
        ' lblCSharpCodeHorizontal, and it is as tall as the panel minus that offset (a 300-pixel
        ' panel gives 281). Anchoring on all four sides makes it resize with the panel after that.
        seCSharp.Parent = splcCode.Panel2
        seCSharp.Dock = DockStyle.None
        seCSharp.Top = 19
        seCSharp.Width = splcCode.Panel2.Width
        seCSharp.Height = splcCode.Panel2.Height - seCSharp.Top
        seCSharp.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top

        lblCSharpCodeHorizontal.Visible = True
        lblCSharpCodeHorizontal.Text = CSharpCodeLabel()
        lblVbCode.Text = VbCodeLabel()
        lblCSharpCode.Visible = False

        tsVB.Left = lblVbCode.Left + lblVbCode.Width + 5
        tsCS.Left = lblCSharpCode.Left + lblCSharpCode.Width + 5
        tsCS.Visible = True
        tsVB.Visible = True
    End Sub

    ''' <summary>
    ''' This is the mirror of ShowVBOnTop. The label names describe position, not language:
    ''' lblCSharpCodeHorizontal now titles the lower VB pane, and lblVbCode titles the upper C#
    ''' pane.
    ''' </summary>
    Private Sub ShowVBOnBottom()
        CheckCodeLayoutMenuItems(CodeLayoutType.VBOnBottom)

        splcCode.Orientation = Orientation.Horizontal
        splcCode.SplitterDistance = CInt(splcCode.Height / 2)

        splcCode.Panel2Collapsed = False

        ' The VB editor now takes the 19-pixel offset under the horizontal label, because it sits
        ' in the lower panel.
        seVb.Parent = splcCode.Panel2
        seVb.Dock = DockStyle.None
        seVb.Top = 19
        seVb.Width = splcCode.Panel2.Width
        seVb.Height = splcCode.Panel2.Height - seVb.Top
        seVb.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top

        seCSharp.Parent = splcCode.Panel1
        seCSharp.Dock = DockStyle.Fill

        lblCSharpCodeHorizontal.Visible = True
        lblCSharpCodeHorizontal.Text = VbCodeLabel()
        lblVbCode.Text = CSharpCodeLabel()
        lblVbCode.Visible = True
        lblCSharpCode.Visible = False

        tsVB.Left = lblCSharpCode.Left + lblCSharpCode.Width + 5
        tsCS.Left = lblVbCode.Left + lblVbCode.Width + 5
        tsCS.Visible = True
        tsVB.Visible = True
    End Sub

    ''' <summary>
    ''' Side-by-side layout: the splitter is set to half the width, and both editors fill their
    ''' panels because each has its own header label above it.
    ''' </summary>
    Private Sub ShowVBOnLeft()
        CheckCodeLayoutMenuItems(CodeLayoutType.VBOnLeft)

        splcCode.Orientation = Orientation.Vertical
        splcCode.SplitterDistance = CInt(splcCode.Width / 2)

        splcCode.Panel2Collapsed = False

        seVb.Parent = splcCode.Panel1
        seVb.Dock = DockStyle.Fill

        seCSharp.Parent = splcCode.Panel2
        seCSharp.Dock = DockStyle.Fill

        ' The horizontal label is used only when the panes are stacked, so it is hidden for the
        ' left/right layouts.
        lblCSharpCodeHorizontal.Visible = False
        lblVbCode.Text = VbCodeLabel()
        lblVbCode.Visible = True
        lblCSharpCode.Text = CSharpCodeLabel()
        lblCSharpCode.Visible = True

        tsVB.Left = lblVbCode.Left + lblVbCode.Width + 5
        tsCS.Left = lblCSharpCode.Left + lblCSharpCode.Width + 5
        tsCS.Visible = True
        tsVB.Visible = True
    End Sub

    ''' <summary>
    ''' Like ShowVBOnLeft with the panels swapped. lblVbCode (on the left) now shows the C# title
    ''' and lblCSharpCode shows the VB title, and each toolstrip follows the label that names its
    ''' language.
    ''' </summary>
    Private Sub ShowVBOnRight()
        CheckCodeLayoutMenuItems(CodeLayoutType.VBOnRight)

        splcCode.Orientation = Orientation.Vertical
        splcCode.SplitterDistance = CInt(splcCode.Width / 2)

        splcCode.Panel2Collapsed = False

        seVb.Parent = splcCode.Panel2
        seVb.Dock = DockStyle.Fill

        seCSharp.Parent = splcCode.Panel1
        seCSharp.Dock = DockStyle.Fill

        lblCSharpCodeHorizontal.Visible = False
        lblVbCode.Text = CSharpCodeLabel()
        lblVbCode.Visible = True
        lblCSharpCode.Text = VbCodeLabel()
        lblCSharpCode.Visible = True

        tsVB.Left = lblCSharpCode.Left + lblCSharpCode.Width + 5
        tsCS.Left = lblVbCode.Left + lblVbCode.Width + 5
        tsCS.Visible = True
        tsVB.Visible = True

    End Sub

    ''' <summary>
    ''' The C# editor stays parented to Panel2 while that panel is collapsed, so it is hidden but
    ''' still in the split container; orientation and splitter distance are left as the previous
    ''' layout set them.
    ''' </summary>
    Private Sub ShowVBOnly()
        CheckCodeLayoutMenuItems(CodeLayoutType.VBOnly)
        seVb.Parent = splcCode.Panel1
        seVb.Dock = DockStyle.Fill
        seCSharp.Parent = splcCode.Panel2
        splcCode.Panel2Collapsed = True

        lblVbCode.Text = VbCodeLabel()
        lblVbCode.Visible = True
        lblCSharpCode.Visible = False
        lblCSharpCodeHorizontal.Visible = False

        tsVB.Left = lblVbCode.Left + lblVbCode.Width + 5
        tsCS.Visible = False
        tsVB.Visible = True
    End Sub

    ''' <summary>
    ''' The C# editor takes Panel1, and lblVbCode is reused as the header with the C# title; the VB
    ''' toolstrip is hidden because its editor is in the collapsed panel.
    ''' </summary>
    Private Sub ShowCSharpOnly()
        CheckCodeLayoutMenuItems(CodeLayoutType.CSharpOnly)
        seCSharp.Parent = splcCode.Panel1
        seCSharp.Dock = DockStyle.Fill
        seVb.Parent = splcCode.Panel2
        splcCode.Panel2Collapsed = True

        lblVbCode.Text = CSharpCodeLabel()
        lblCSharpCodeHorizontal.Visible = False
        lblCSharpCode.Visible = False

        tsCS.Left = lblVbCode.Left + lblVbCode.Width + 5
        tsCS.Visible = True
        tsVB.Visible = False
    End Sub

    ''' <summary>
    ''' There are two parallel sets of layout menu items. All twelve items are unticked first, and
    ''' then exactly one item in each set is ticked for the given layout.
    ''' </summary>
    Private Sub CheckCodeLayoutMenuItems(codelayout As CodeLayoutType)
        mnuVbTop.Checked = False
        mnuVbBottom.Checked = False
        mnuVbLeft.Checked = False
        mnuVbRight.Checked = False

        VBNetOnlyToolStripMenuItem.Checked = False
        COnlyToolStripMenuItem.Checked = False

        mnuVbOnTop.Checked = False
        mnuVbOnBottom.Checked = False
        mnuVbOnLeft.Checked = False
        mnuVbOnRight.Checked = False
        mnuVbOnly.Checked = False
        mnuCSharpOnly.Checked = False

        Select Case codelayout
            Case CodeLayoutType.CSharpOnly
                COnlyToolStripMenuItem.Checked = True
                mnuCSharpOnly.Checked = True

            Case CodeLayoutType.VBOnBottom
                mnuVbBottom.Checked = True
                mnuVbOnBottom.Checked = True

            Case CodeLayoutType.VBOnLeft
                mnuVbLeft.Checked = True
                mnuVbOnLeft.Checked = True

            Case CodeLayoutType.VBOnly
                VBNetOnlyToolStripMenuItem.Checked = True
                mnuVbOnly.Checked = True

            Case CodeLayoutType.VBOnRight
                mnuVbRight.Checked = True
                mnuVbOnRight.Checked = True

            Case CodeLayoutType.VBOnTop
                mnuVbTop.Checked = True
                mnuVbOnTop.Checked = True

            ' A layout value not listed above leaves every item unticked and reports through
            ' ShouldntGetHere.
            Case Else
                ShouldntGetHere()

        End Select

    End Sub

    ''' <summary>
    ''' Only the first row returned for ProjectId is read. If no row comes back, the fields keep
    ''' their previous values, but the title is still rebuilt.
    ''' </summary>
    Public Sub LoadProjectData()
        Try
            Dim results As DataRowCollection = GetProjectData(ProjectId)
            If results IsNot Nothing AndAlso results.Count > 0 Then
                With results(0)

                    ' A null name becomes an empty string, so the title then starts with " -
                    ' Visual Basic".
                    If IsDBNull(.Item("NameWithoutDirectory")) Then
                        FileNameWithoutDirectory = ""
                    Else
                        FileNameWithoutDirectory = CStr(.Item("NameWithoutDirectory"))
                    End If

                    FileName = RowAsString(results(0), "Name")
                    ' The status is read as text and converted with CInt; text that is not a
                    ' number throws into the Catch. That skips the remaining fields and
                    ' UpdateTitle.
                    ProjectStatus = CInt(RowAsString(results(0), "ProjectStatusId"))
                    TargetDirectory = RowAsString(results(0), "TargetDirectory")
                    TargetProjectName = RowAsString(results(0), "TargetProjectName")
                    TargetFileName = RowAsString(results(0), "TargetFileName")

                    ' The version is resolved only while it is still Undetermined. The stored
                    ' database value is used first; otherwise the version is detected from the
                    ' project file and written back, so the next load finds it in the database.
                    If Version = VisualStudioVersionEnum.Undetermined Then
                        Dim dbversion As VisualStudioVersionEnum = VisualStudioVersionFromString(CStr(.Item("VSVersion")))
                        If dbversion = VisualStudioVersionEnum.Undetermined Then
                            Version = ProjectFileVersion(FileName)
                            UpdateProjectVisualStudioVersion(ProjectId, Version)
                        Else
                            Version = dbversion
                        End If
                    End If

                End With
            End If
            UpdateTitle()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub UpdateTitle()
        ' For a name of App.vbproj the title reads "App.vbproj - Visual Basic " followed by the
        ' version text and " Project".
        Me.Text = FileNameWithoutDirectory & " - Visual Basic " & VisualStudioVersionToString(Version) & " Project"
    End Sub


    ''' <summary>
    ''' A single prompt covers unsaved changes in either language. Answering No cancels the close.
    ''' If an exception is raised, it is handled and the close goes ahead, because Cancel is never
    ''' set.
    ''' </summary>
    Private Sub frmProjectConversionResults_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If HasUnsavedVBChanges() OrElse HasUnsavedCSharpChanges() Then
                If MsgBox("There are unsaved file changes you will lose if you continue.  Are you sure you want to proceed?",
                    MsgBoxStyle.YesNo, "Unsaved VB Changes") = MsgBoxResult.No Then
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the project id and this window's handle under AppName's Settings section.
    ''' </summary>
    Private Sub MakeActiveProject()
        SaveSetting(AppName, "Settings", "LastProjectId", CStr(ProjectId))
        SaveSetting(AppName, "Settings", "Handle", CStr(Handle.ToInt32()))
    End Sub


    ''' <summary>
    ''' Loading stays True while the form is being filled and is reset to False near the end of this
    ''' handler.
    ''' </summary>
    Private Sub frmProjectConversionResults_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MouseBusy()
        Loading = True
        tcBottom.TabPages.Remove(tpVbFiles)
        ' Under Mono the page that moves into the removed page's place is selected but stays hidden.
        tcBottom.SelectedTab.Show()

        ' Each editor gets its own empty list of highlighted lines, keyed by the editor control.
        HighlightedLines.Add(seVb, New List(Of ActiproSoftware.SyntaxEditor.DocumentLine))
        HighlightedLines.Add(seCSharp, New List(Of ActiproSoftware.SyntaxEditor.DocumentLine))

        LoadProjectData()
        Try
            ' The working directory becomes the project file's folder, so relative paths resolve
            ' there. A failure here is reported, and loading continues.
            System.IO.Directory.SetCurrentDirectory(System.IO.Path.GetDirectoryName(FileName))
        Catch ex As Exception
            HandleException(ex)
        End Try

        LoadFiles()
        LoadProblems()

        If InitView = InitialView.Problems Then
            ConfigureInitialViewProblems()
        Else
            ConfigureInitialViewNotes()
        End If

        ' The project-type icons replace the current button and menu images only when a bitmap is
        ' found for the extension.
        Dim bm As System.Drawing.Bitmap = GetBitmapForExtension("vbproj")
        If bm IsNot Nothing Then
            btnOpenVBProject.Image = bm
            mnuOpenVBProject.Image = bm
        End If

        bm = GetBitmapForExtension("csproj")
        If bm IsNot Nothing Then
            btnOpenCSharpProject.Image = bm
            mnuOpenCSharpProject.Image = bm
            mnuCompilerErrorsByErrorCode.Image = bm
            mnuCompilerErrorsByFile.Image = bm
        End If

        ' This runs after LoadFiles and LoadProblems so the three lists are already filled when
        ' the buttons are judged.
        EnableDisablePrevNextIssue()

        tsCS.BackColor = pnlVbCSharpLabels.BackColor
        tsVB.BackColor = pnlVbCSharpLabels.BackColor

        CheckVisualStudioVersionMenu()

        Loading = False
        MouseNormal()

    End Sub

    ''' <summary>
    ''' The buttons are enabled when any of the three lists has an item; for example, 0 problems, 2
    ''' errors and 0 notes gives a total of 2, so both buttons are enabled.
    ''' </summary>
    Private Sub EnableDisablePrevNextIssue()
        If lvProblems.Items.Count + lvErrors.Items.Count + lvNotes.Items.Count = 0 Then
            btnPreviousIssue.Enabled = False
            mnuPreviousIssue.Enabled = False
            btnNextIssue.Enabled = False
            mnuNextIssue.Enabled = False
        Else
            btnPreviousIssue.Enabled = True
            mnuPreviousIssue.Enabled = True
            btnNextIssue.Enabled = True
            mnuNextIssue.Enabled = True
        End If
    End Sub

    Private Sub PreviousIssueToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuPreviousIssue.Click
        ShowPreviousIssue()
    End Sub

    Private Sub btnPreviousIssue_Click(sender As Object, e As EventArgs) Handles btnPreviousIssue.Click
        ShowPreviousIssue()
    End Sub

    Private Sub NextIssueToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuNextIssue.Click
        ShowNextIssue()
    End Sub

    Private Sub btnNextIssue_Click(sender As Object, e As EventArgs) Handles btnNextIssue.Click
        ShowNextIssue()
    End Sub

    ''' <summary>
    ''' Going backwards, the tabs form the ring Errors, Notes, Problems, Errors. Stepping back from
    ''' the first item jumps to the last item of the next tab in that ring that is still in
    ''' tcBottom, or wraps within the same list. For example, on Errors with index 0 and a Notes tab
    ''' holding 4 items, the call is ShowNote(3). If nothing is selected in the current list,
    ''' nothing happens.
    ''' </summary>
    Private Sub ShowPreviousIssue()
        Try
            If tcBottom.SelectedTab Is Nothing Then
                Exit Sub
            End If

            Select Case tcBottom.SelectedTab.Name
                Case "tpErrors"
                    Dim lvi As ListViewItem = lvErrors.SelectedItem
                    If lvi IsNot Nothing Then
                        If lvi.Index > 0 Then
                            ShowError(lvi.Index - 1)
                        Else
                            ' Whether to move to another tab depends only on whether that tab page
                            ' is in tcBottom, not on how many items its list holds.
                            If tcBottom.Contains(tpNotes) Then
                                ShowNote(lvNotes.Items.Count - 1)
                            ElseIf tcBottom.Contains(tpProblems) Then
                                ShowProblem(lvProblems.Items.Count - 1)
                            Else
                                ShowError(lvErrors.Items.Count - 1)
                            End If
                        End If
                    End If

                Case "tpNotes"
                    Dim lvi As ListViewItem = lvNotes.SelectedItem
                    If lvi IsNot Nothing Then
                        If lvi.Index > 0 Then
                            ShowNote(lvi.Index - 1)
                        Else
                            If tcBottom.Contains(tpProblems) Then
                                ShowProblem(lvProblems.Items.Count - 1)
                            ElseIf tcBottom.Contains(tpErrors) Then
                                ShowError(lvErrors.Items.Count - 1)
                            Else
                                ShowNote(lvNotes.Items.Count - 1)
                            End If
                        End If
                    End If

                Case "tpProblems"
                    Dim lvi As ListViewItem = lvProblems.SelectedItem
                    If lvi IsNot Nothing Then
                        If lvi.Index > 0 Then
                            ShowProblem(lvi.Index - 1)
                        Else
                            If tcBottom.Contains(tpErrors) Then
                                ShowError(lvErrors.Items.Count - 1)
                            ElseIf tcBottom.Contains(tpNotes) Then
                                ShowNote(lvNotes.Items.Count - 1)
                            Else
                                ShowProblem(lvProblems.Items.Count - 1)
                            End If
                        End If
                    End If

                ' Any other selected tab, such as one that is not an issue list, only shows this
                ' message.
                Case Else
                    MsgBox("no selected tab")
            End Select
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Going forwards, the ring runs the other way: Errors, Problems, Notes, Errors. Passing the
    ''' last item moves to the first item of the next tab present. For example, on Problems with 5
    ''' items and index 4 selected, the call is ShowNote(0) when Notes exists.
    ''' </summary>
    Private Sub ShowNextIssue()
        Try
            If tcBottom.SelectedTab Is Nothing Then
                Exit Sub
            End If

            Select Case tcBottom.SelectedTab.Name
                Case "tpErrors"
                    Dim lvi As ListViewItem = lvErrors.SelectedItem
                    If lvi IsNot Nothing Then
                        If lvi.Index < lvErrors.Items.Count - 1 Then
                            ShowError(lvi.Index + 1)
                        Else
                            If tcBottom.Contains(tpProblems) Then
                                ShowProblem(0)
                            ElseIf tcBottom.Contains(tpNotes) Then
                                ShowNote(0)
                            Else
                                ShowError(0)
                            End If
                        End If
                    End If

                Case "tpNotes"
                    Dim lvi As ListViewItem = lvNotes.SelectedItem
                    If lvi IsNot Nothing Then
                        If lvi.Index < lvNotes.Items.Count - 1 Then
                            ShowNote(lvi.Index + 1)
                        Else
                            If tcBottom.Contains(tpErrors) Then
                                ShowError(0)
                            ElseIf tcBottom.Contains(tpProblems) Then
                                ShowProblem(0)
                            Else
                                ShowNote(0)
                            End If
                        End If
                    End If

                Case "tpProblems"
                    Dim lvi As ListViewItem = lvProblems.SelectedItem
                    If lvi IsNot Nothing Then
                        If lvi.Index < lvProblems.Items.Count - 1 Then
                            ShowProblem(lvi.Index + 1)
                        Else
                            If tcBottom.Contains(tpNotes) Then
                                ShowNote(0)
                            ElseIf tcBottom.Contains(tpErrors) Then
                                ShowError(0)
                            Else
                                ShowProblem(0)
                            End If
                        End If
                    End If
                Case Else
                    MsgBox("no selected tab")
            End Select
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The tab is selected before the item, and the code panes are refreshed last, once the new
    ''' item is selected.
    ''' </summary>
    Private Sub ShowError(index As Integer)
        Try
            Me.tcBottom.SelectedTab = tpErrors
            lvErrors.Items(index).Selected = True
            lvErrors.Items(index).EnsureVisible()
            ShowErrorInCodePanes()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub ShowNote(index As Integer)
        Try
            Me.tcBottom.SelectedTab = tpNotes
            lvNotes.Items(index).Selected = True
            lvNotes.Items(index).EnsureVisible()
            ShowNoteInCodePanes()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This is public and guards against an index past the end; such an index returns before the
    ''' tab is changed.
    ''' </summary>
    Public Sub ShowProblem(index As Integer)
        Try
            If index > lvProblems.Items.Count - 1 Then
                Exit Sub
            End If

            Me.tcBottom.SelectedTab = tpProblems
            lvProblems.Items(index).Selected = True
            lvProblems.Items(index).EnsureVisible()
            ShowProblemInCodePanes()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub ShowFile(index As Integer)
        Try
            Me.tcBottom.SelectedTab = tpVbFiles
            lvFiles.Items(index).Selected = True
            lvFiles.Items(index).EnsureVisible()
            ShowFileInCodePanes()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub


    Private Sub ConversionOptionsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConversionOptionsToolStripMenuItem.Click
        ChangeConversionOptions()
    End Sub

    Private Sub mnuRecheckProject_Click(sender As Object, e As EventArgs) Handles mnuRecheckProject.Click
        RecheckProject()
    End Sub

    Private Sub btnCheckProject_Click(sender As Object, e As EventArgs) Handles btnCheckProject.Click
        RecheckProject()
    End Sub

    ''' <summary>
    ''' Because OrElse short-circuits, the prompt appears only when there are unsaved VB changes.
    ''' The status form opens modelessly with a reference back to this form, and the cursor is reset
    ''' as soon as it is shown.
    ''' </summary>
    Private Sub RecheckProject()
        If Not HasUnsavedVBChanges() OrElse ProceedOnUnsavedVBChanges() Then
            Dim f As New frmCheckingStatus(ProjectId, FileName)
            With f
                .frmProjectConversionResults = Me
                .Show()
            End With
            MouseNormal()
        End If
    End Sub

    Private Function ProceedOnUnsavedVBChanges() As Boolean
        If MsgBox("There are unsaved VB file changes you will lose if you continue.  Are you sure you want to proceed?",
            MsgBoxStyle.YesNo, "Unsaved VB Changes") = MsgBoxResult.No Then
            Return False
        Else
            Return True
        End If
    End Function

    Private Function ProceedOnUnsavedCSharpChanges() As Boolean
        If MsgBox("There are unsaved C# file changes you will lose if you continue.  Are you sure you want to proceed?",
            MsgBoxStyle.YesNo, "Unsaved C# Changes") = MsgBoxResult.No Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' The first item's text is compared after ToUpper, so "High" or "high" counts as high
    ''' severity. Null items are skipped, and an exception makes the answer False.
    ''' </summary>
    Private Function HighSeverityWarningsExist() As Boolean
        Try
            For Each itm As ListViewItem In lvProblems.Items
                If itm IsNot Nothing Then
                    If itm.Text.ToUpper = "HIGH" Then
                        Return True
                    End If
                End If
            Next

            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Conversion passes up to three gates in order: unsaved VB edits, C# edits (unsaved, or saved
    ''' earlier as flagged by CSharpFileChanged), and high-severity problems when that warning is
    ''' turned on. Answering No at any gate stops the conversion.
    ''' </summary>
    Private Sub ConvertProject()
        If Not HasUnsavedVBChanges() OrElse ProceedOnUnsavedVBChanges() Then
            If HasUnsavedCSharpChanges() OrElse CSharpFileChanged Then
                If MsgBox("Reconverting will overwrite C# file changes which have been made. Are you sure you want to proceed?",
                    MsgBoxStyle.YesNo, "Manual C# File Changes Made") = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If


            If ApplicationSettings.WarnConvertingHighSeverityProblems AndAlso HighSeverityWarningsExist() Then
                Dim hsw As New frmHighSeverityWarning
                hsw.ShowDialog()
                ' The answer is read from the dialog's class rather than from the hsw instance
                ' after the dialog closes.
                If Not frmHighSeverityWarning.ShouldConvert Then
                    Exit Sub
                End If
            End If

            ' Both change flags are cleared and both save buttons disabled before the modal
            ' conversion dialog runs.
            DocumentChanged = False
            CSharpFileChanged = False
            btnSave.Enabled = False
            btnSaveCS.Enabled = False

            Dim fc As New frmConverting(ProjectId, Version)
            With fc
                .frmMultipleProjects = frmMultipleProjects
                .frmProjectConversionResults = Me
                .ShowDialog()
            End With
            ' The issue lists may have changed during conversion, so the previous/next buttons are
            ' re-evaluated and InDisplayCode is reset.
            EnableDisablePrevNextIssue()
            InDisplayCode = False

        End If
    End Sub

    Private Sub btnConvert_Click(sender As Object, e As EventArgs) Handles btnConvert.Click
        ConvertProject()
    End Sub

    Private Sub mnuConvert_Click(sender As Object, e As EventArgs) Handles mnuConvert.Click
        ConvertProject()
    End Sub


    Private Sub mnuOpenVBProject_Click(sender As Object, e As EventArgs) Handles mnuOpenVBProject.Click
        OpenVBProject()
    End Sub

    Private Sub btnOpenVBProject_Click(sender As Object, e As EventArgs) Handles btnOpenVBProject.Click
        OpenVBProject()
    End Sub

    Private Sub mnuOpenCSharpProject_Click(sender As Object, e As EventArgs) Handles mnuOpenCSharpProject.Click
        OpenCSharpProject()
    End Sub

    Private Sub btnOpenCSharpProject_Click(sender As Object, e As EventArgs) Handles btnOpenCSharpProject.Click
        OpenCSharpProject()
    End Sub

    ''' <summary>
    ''' The file's existence is checked before the unsaved-changes prompt, so a missing project
    ''' never triggers that prompt.
    ''' </summary>
    Private Sub OpenVBProject()
        If Not System.IO.File.Exists(FileName) Then
            MsgBox("The VB.Net project file doesn't exist.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "VB.Net Project File Not Found")
            Exit Sub
        End If

        If Not HasUnsavedVBChanges() OrElse ProceedOnUnsavedVBChanges() Then
            OpenVsProject(FileName, Version)
        End If
    End Sub

    Private Sub OpenCSharpProject()
        ' The path is built by plain concatenation, so TargetDirectory must end with a separator:
        ' "Out\" and "App.csproj" give "Out\App.csproj", but "Out" would give "OutApp.csproj".
        Dim fn As String = TargetDirectory & TargetFileName
        If Not System.IO.File.Exists(fn) Then
            MsgBox("The C# project file doesn't exist yet.  The VB.Net project needs to be converted before opening the C# project file.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "C# Project File Not Found")
            Exit Sub
        End If

        If Not HasUnsavedCSharpChanges() OrElse ProceedOnUnsavedCSharpChanges() Then
            ' The compiler-error warning appears only when its setting is on and lvErrors holds at
            ' least one item; declining it stops the project from opening.
            If ApplicationSettings.WarnOpenCSharpProjectWithErrors AndAlso lvErrors.Items.Count > 0 Then
                Dim ccw As New frmCompilerErrorWarning
                ccw.ShowDialog()
                If Not frmCompilerErrorWarning.ShouldOpen Then
                    Exit Sub
                End If
            End If
            OpenVsProject(fn, Version)
        End If
    End Sub

End Class
