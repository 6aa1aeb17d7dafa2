' Handles the conversion-results form's menus, context menus and two code editors. Report and tool
' menu items pass the form's ProjectId and FileName to report printers or open helper windows.
' Marking a problem, note or compiler error as worked changes the list item's font, writes the
' flag to the database and deletes that list's XML file. Edits in the VB and C# editors add a
' trailing asterisk to the editor's label, enable its Save button and keep its Undo and Redo
' buttons in step. The Loading and InDisplayCode flags stop text changes made while loading or
' displaying code from counting as edits, and the Save button's enabled state doubles as the
' unsaved-changes flag.
Imports System.ComponentModel
Imports System.IO
Imports ReportListView

Partial Public Class frmProjectConversionResults
    Inherits System.Windows.Forms.Form

    Private Sub mnuOpenVBProjectInNotepad_Click(sender As Object, e As EventArgs) _
        Handles mnuOpenVBProjectInNotepad.Click

        ' FileName is the VB.Net project file, and it is checked before opening so a missing file
        ' gets a warning box rather than being handed to OpenInNotepad.
        If Not File.Exists(FileName) Then
            MsgBox("The VB.Net project file doesn't exist.", MsgBoxStyle.Exclamation,
                   "VB.Net Project File Not Found")
        Else
            OpenInNotepad(FileName)
        End If
    End Sub

    Private Sub mnuOpenCSharpProjectInNotepad_Click(sender As Object, e As EventArgs) _
        Handles mnuOpenCSharpProjectInNotepad.Click

        Dim fullTargetFileName As String

        ' The path is joined by plain concatenation, so TargetDirectory must end in a separator:
        ' "C:\Out\" & "App.csproj" gives "C:\Out\App.csproj", while "C:\Out" would give
        ' "C:\OutApp.csproj".
        fullTargetFileName = TargetDirectory & TargetFileName

        ' The C# project file is only written by a conversion, so before the first conversion the
        ' user gets this message instead of an editor.
        If Not File.Exists(fullTargetFileName) Then
            MsgBox("The C# project file doesn't exist yet.  The VB.Net project needs to be converted before opening the C# project file.",
                   MsgBoxStyle.Exclamation, "C# Project File Not Found")
        Else
            OpenInNotepad(fullTargetFileName)
        End If
    End Sub

    Private Sub mnuWindowsExplorerOnProjectFolder_Click(sender As Object, e As EventArgs) _
        Handles mnuWindowsExplorerOnProjectFolder.Click
        Try
            ' The directory is wrapped in quotes so a path containing spaces reaches explorer as
            ' one argument; if Shell cannot start the process, the exception goes to
            ' HandleException.
            Shell("explorer """ & Path.GetDirectoryName(FileName) & """", AppWinStyle.NormalFocus)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub mnuFilesInProject_Click(sender As Object, e As EventArgs) _
        Handles mnuFilesInProject.Click

        ' Each report menu handler calls one of the Print wrappers below, which add the form's
        ' ProjectId and FileName to the call.
        PrintFilesInProject()
    End Sub

    Private Sub mnuProblemsBySeverity_Click(sender As Object, e As EventArgs) _
        Handles mnuProblemsBySeverity.Click

        PrintProjectProblemsBySeverity()
    End Sub

    Private Sub mnuProblemsByType_Click(sender As Object, e As EventArgs) _
        Handles mnuProblemsByType.Click

        PrintProjectProblemsByType()
    End Sub

    Private Sub mnuProblemsByFile_Click(sender As Object, e As EventArgs) _
        Handles mnuProblemsByFile.Click

        PrintProjectProblemsByFile()
    End Sub

    Private Sub mnuNotesBySeverity_Click(sender As Object, e As EventArgs) _
        Handles mnuNotesBySeverity.Click

        PrintProjectNotesBySeverity()
    End Sub

    Private Sub mnuNotesByType_Click(sender As Object, e As EventArgs) _
        Handles mnuNotesByType.Click

        PrintProjectNotesByType()
    End Sub

    Private Sub mnuNotesByFile_Click(sender As Object, e As EventArgs) _
        Handles mnuNotesByFile.Click

        PrintProjectNotesByFile()
    End Sub

    Private Sub mnuCompilerErrorsByErrorCode_Click(sender As Object, e As EventArgs) _
        Handles mnuCompilerErrorsByErrorCode.Click

        PrintProjectErrorsByErrorCode()
    End Sub

    Private Sub mnuCompilerErrorsByFile_Click(sender As Object, e As EventArgs) _
        Handles mnuCompilerErrorsByFile.Click

        PrintProjectErrorsByFile()
    End Sub

    Private Sub PrintProjectProblemsBySeverity()
        ' The severity, type and error-code reports take an extra third argument of 0, while the
        ' by-file reports take only the project id and file name.
        PrintProblemsBySeverity(ProjectId, FileName, 0)
    End Sub

    Private Sub PrintProjectProblemsByFile()
        PrintProblemsByFile(ProjectId, FileName)
    End Sub

    Private Sub PrintProjectProblemsByType()
        PrintProblemsByType(ProjectId, FileName, 0)
    End Sub

    Private Sub PrintProjectNotesBySeverity()
        PrintNotesBySeverity(ProjectId, FileName, 0)
    End Sub

    Private Sub PrintProjectNotesByType()
        PrintNotesByType(ProjectId, FileName, 0)
    End Sub

    Private Sub PrintProjectNotesByFile()
        PrintNotesByFile(ProjectId, FileName)
    End Sub

    Private Sub PrintProjectErrorsByErrorCode()
        PrintCompilerErrorsByErrorCode(ProjectId, FileName, 0)
    End Sub

    Private Sub PrintProjectErrorsByFile()
        PrintCompilerErrorsByFile(ProjectId, FileName)
    End Sub

    Private Sub PrintCombinedReportByFile()
        ' The module name is needed because this method has the same name; an unqualified call
        ' would resolve to the form's own method and call itself without end.
        ModPrintReports.PrintCombinedReportByFile(ProjectId, FileName)
    End Sub

    Private Sub PrintCombinedReportBySeverity()
        ModPrintReports.PrintCombinedReportBySeverity(ProjectId, FileName)
    End Sub

    Private Sub PrintFilesInProject()
        ModPrintReports.PrintFilesInProject(ProjectId, FileName)
    End Sub

    Private Sub AllLineFixesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        AllLineFixesToolStripMenuItem.Click

        ShowAllLineFixes()
    End Sub

    Private Sub ShowAllLineFixes()
        Try
            ' The window is shown modeless, so each click opens another independent window for
            ' this ProjectId.
            Dim f As New frmAllLineFixes(ProjectId)

            f.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub DebugConversionToolStripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles DebugConversionToolStripMenuItem.Click

        ' Version is the Visual Studio version most recently chosen in mnuSetVSVersion_Click.
        DebugConversion(ProjectId, FileName, Version)
    End Sub

    Private Sub mnuAllIssuesBySeverityReport_Click(sender As Object, e As EventArgs) _
        Handles mnuAllIssuesBySeverityReport.Click

        PrintCombinedReportBySeverity()
    End Sub

    Private Sub mnuAllIssuesByFileReport_Click(sender As Object, e As EventArgs) _
        Handles mnuAllIssuesByFileReport.Click

        PrintCombinedReportByFile()
    End Sub

    Private Sub EditNoteTypesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        EditNoteTypesToolStripMenuItem.Click
        Try
            ' The three type editors are opened modeless with no arguments, so the form passes no
            ' project context to them.
            Dim f As New frmEditNoteTypes

            f.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub EditProblemTypesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        EditProblemTypesToolStripMenuItem.Click
        Try
            Dim f As New frmEditProblemTypes

            f.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub EditCompilerErrorTypesToolStripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles EditCompilerErrorTypesToolStripMenuItem.Click
        Try
            Dim f As New frmEditCompilerErrorTypes

            f.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub CompilerErrorFixesForThisLineToolStripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles CompilerErrorFixesForThisLineToolStripMenuItem.Click

        Dim lineNumber As Integer

        Try
            ' The window is shown before it is filtered, so it appears even if reading the
            ' selected error row fails below.
            Dim f As New frmAllLineFixes(ProjectId)

            f.Show()
            Dim errorRow As DataRow = SelectedCompilerErrorRow()
            ' Column 5 of the compiler error row holds the line number and column 9 the file name;
            ' a DBNull line becomes 0 and a DBNull file name becomes an empty string.
            lineNumber = CInt(IIf(IsDBNull(errorRow(5)), 0, errorRow(5)))
            Dim csFileName As String = CStr(IIf(IsDBNull(errorRow(9)), "", errorRow(9)))
            Dim parts() As String = Split(csFileName, "\")

            ' Only the part after the last backslash is kept, and its last three characters are
            ' swapped for ".cs": "C:\proj\src\Form1.vb" becomes "Form1.vb", then "Form1" and
            ' finally "Form1.cs".
            csFileName = parts(UBound(parts))
            ' With an empty file name the length given to Strings.Left is -3, which raises an
            ' ArgumentException; HandleException reports it and the window stays unfiltered.
            csFileName = Strings.Left(csFileName, csFileName.Length - 3) & ".cs"
            f.OnlyShowLinesCloseTo(csFileName, lineNumber)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub cmProblems_Opening(sender As Object, e As CancelEventArgs) Handles _
        cmProblems.Opening
        Try
            Dim l As ListViewItem
            l = lvProblems.SelectedItem

            If l Is Nothing Then
                Exit Sub
            End If

            ' A strikeout font is how a worked item is shown (see DisplayItemAsWorked), so the
            ' menu offers only the opposite action; with no selection, the two items keep whatever
            ' visibility they last had.
            If l.Font.Strikeout Then
                mnuProblemMarkWorked.Visible = False
                mnuProblemUnmarkWorked.Visible = True
            Else
                mnuProblemMarkWorked.Visible = True
                mnuProblemUnmarkWorked.Visible = False
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub cmNotes_Opening(sender As Object, e As CancelEventArgs) Handles cmNotes.Opening
        Try
            Dim l As ListViewItem
            l = lvNotes.SelectedItem

            If l Is Nothing Then
                Exit Sub
            End If

            If l.Font.Strikeout Then
                mnuNotesMarkWorked.Visible = False
                mnuNotesUnmarkWorked.Visible = True
            Else
                mnuNotesMarkWorked.Visible = True
                mnuNotesUnmarkWorked.Visible = False
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub cmErrors_Opening(sender As Object, e As CancelEventArgs) Handles cmErrors.Opening
        Try
            Dim l As ListViewItem
            l = lvErrors.SelectedItem

            If l Is Nothing Then
                Exit Sub
            End If

            If l.Font.Strikeout Then
                mnuErrorsMarkWorked.Visible = False
                mnuErrorsUnmarkWorked.Visible = True
            Else
                mnuErrorsMarkWorked.Visible = True
                mnuErrorsUnmarkWorked.Visible = False
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub mnuProblemMarkWorked_Click(sender As Object, e As EventArgs) Handles _
        mnuProblemMarkWorked.Click

        ' Each list passes its database table name and a tag, and MarkWorked and MarkUnworked use
        ' the tag to name the XML file they delete.
        MarkWorked(lvProblems, "Problem", "problems")
    End Sub

    Private Sub mnuProblemUnmarkWorked_Click(sender As Object, e As EventArgs) Handles _
        mnuProblemUnmarkWorked.Click

        MarkUnworked(lvProblems, "Problem", "problems")
    End Sub

    Private Sub mnuNotesMarkWorked_Click(sender As Object, e As EventArgs) Handles _
        mnuNotesMarkWorked.Click

        MarkWorked(lvNotes, "ConversionNote", "notes")
    End Sub

    Private Sub mnuNotesMarkUnworked_Click(sender As Object, e As EventArgs) Handles _
        mnuNotesUnmarkWorked.Click

        MarkUnworked(lvNotes, "ConversionNote", "notes")
    End Sub

    Private Sub mnuErrorsMarkWorked_Click(sender As Object, e As EventArgs) Handles _
        mnuErrorsMarkWorked.Click

        MarkWorked(lvErrors, "CompilerError", "errors")
    End Sub

    Private Sub mnuErrorsMarkUnworked_Click(sender As Object, e As EventArgs) Handles _
        mnuErrorsUnmarkWorked.Click

        MarkUnworked(lvErrors, "CompilerError", "errors")
    End Sub

    Private Sub MarkWorked(ByVal lv As ReportListView.ReportListView, ByVal tableName As String, ByVal tag As String)
        Try
            Dim l As ListViewItem

            l = lv.SelectedItem

            If l Is Nothing Then
                Exit Sub
            End If

            ' The display changes before the Tag is checked, so an item whose Tag holds no DataRow
            ' shows as worked even though nothing is written to the database.
            DisplayItemAsWorked(l)
            Dim dr As DataRow
            dr = CType(l.Tag, DataRow)

            If dr Is Nothing Then
                Exit Sub
            End If

            Dim seq As Integer

            ' Column 0 of the row is the sequence number that UpdateWorked uses to find the record
            ' in tableName.
            seq = CInt(dr(0))
            UpdateWorked(tableName, seq, True)
            ' File.Delete raises no error when the file is absent, so this runs the same whether
            ' or not the list's XML file has been written yet.
            File.Delete(XmlFileName(ProjectId, tag))
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub MarkUnworked(ByVal lv As ReportListView.ReportListView, ByVal tableName As String, ByVal tag As String)
        Try
            Dim l As ListViewItem

            l = lv.SelectedItem

            If l Is Nothing Then
                Exit Sub
            End If

            ' Mirrors MarkWorked: the font is restored first, then the row's flag is cleared in
            ' the database and the same XML file is deleted.
            DisplayItemAsUnworked(l)
            Dim dr As DataRow
            dr = CType(l.Tag, DataRow)

            If dr Is Nothing Then
                Exit Sub
            End If

            Dim seq As Integer

            seq = CInt(dr(0))
            UpdateWorked(tableName, seq, False)
            File.Delete(XmlFileName(ProjectId, tag))
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub DisplayItemAsWorked(ByVal l As ListViewItem)
        ' All three lists take their base font from lvProblems; Italic plus Strikeout marks an
        ' item as worked, and the Opening handlers test only the Strikeout part.
        l.Font = New Font(lvProblems.Font, FontStyle.Italic Or FontStyle.Strikeout)
    End Sub

    Private Sub DisplayItemAsUnworked(ByVal l As ListViewItem)
        ' Restoring the list font is what clears Strikeout, which the Opening handlers rely on to
        ' offer Mark Worked again.
        l.Font = lvProblems.Font
    End Sub

    Private Sub seVb_TextChanged(sender As Object, e As EventArgs) Handles seVb.TextChanged
        Try
            ' Text set by the program during loading or code display raises TextChanged too, and
            ' without this guard every file load would appear as an unsaved edit.
            If Loading OrElse InDisplayCode Then
                Exit Sub
            End If

            btnSave.Enabled = True
            EnableUndoRedo()

            ' The last character is checked so repeated keystrokes add only one asterisk, e.g. "VB
            ' Code" becomes "VB Code*" once and stays that way.
            If Strings.Right(lblVbCode.Text, 1) <> "*" Then
                lblVbCode.Text &= "*"
            End If

            ' Line highlights are removed from both editors on any edit to either one.
            UnhighlightAllLines(seVb)
            UnhighlightAllLines(seCSharp)
            DocumentChanged = True
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub seCSharp_TextChanged(sender As Object, e As EventArgs) Handles seCSharp.TextChanged
        Try
            If Loading OrElse InDisplayCode Then
                Exit Sub
            End If

            btnSaveCS.Enabled = True
            EnableCSUndoRedo()

            If Strings.Right(lblCSharpCode.Text, 1) <> "*" Then
                lblCSharpCode.Text &= "*"
            End If

            UnhighlightAllLines(seVb)
            UnhighlightAllLines(seCSharp)
            DocumentChanged = True
            ' Unlike the VB handler, this one also sets CSharpFileChanged, so other code can tell
            ' the C# output itself was edited.
            CSharpFileChanged = True
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets Redo and Undo from the editor's undo stack; it is called after every edit, undo and
    ''' redo so the buttons never offer an empty stack.
    ''' </summary>
    Private Sub EnableUndoRedo()
        Try
            If seVb.Document.UndoRedo.CanRedo Then
                btnRedo.Enabled = True
            Else
                btnRedo.Enabled = False
            End If

            If seVb.Document.UndoRedo.CanUndo Then
                btnUndo.Enabled = True
            Else
                btnUndo.Enabled = False
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub EnableCSUndoRedo()
        Try
            If seCSharp.Document.UndoRedo.CanRedo Then
                btnRedoCS.Enabled = True
            Else
                btnRedoCS.Enabled = False
            End If

            If seCSharp.Document.UndoRedo.CanUndo Then
                btnUndoCS.Enabled = True
            Else
                btnUndoCS.Enabled = False
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        SaveVBFile()
    End Sub

    Private Sub SaveVBFile()
        Try
            MouseBusy()
            Dim s As String

            s = seVb.Document.Text

            ' The second argument False makes the writer overwrite CodeFileLoaded rather than
            ' append, so the file ends up holding exactly the editor text.
            Dim sw As New StreamWriter(CodeFileLoaded, False)

            sw.Write(s)
            sw.Close()

            ' Removes the asterisk that seVb_TextChanged added, e.g. "VB Code*" back to "VB Code".
            If Strings.Right(lblVbCode.Text, 1) = "*" Then
                lblVbCode.Text = Strings.Left(lblVbCode.Text, lblVbCode.Text.Length - 1)
            End If

            ' Disabling Save is what clears the unsaved state, because HasUnsavedVBChanges returns
            ' this button's Enabled value.
            btnSave.Enabled = False
            MouseNormal()
        Catch ex As Exception
            ' The cursor is reset on failure as well, so an error while writing does not leave the
            ' busy cursor showing.
            MouseNormal()
            HandleException(ex)
        End Try
    End Sub

    Private Sub btnUndo_Click(sender As Object, e As EventArgs) Handles btnUndo.Click
        VBUndo()
    End Sub

    Private Sub VBUndo()
        seVb.Document.UndoRedo.Undo()
        EnableUndoRedo()
    End Sub

    Private Sub btnRedo_Click(sender As Object, e As EventArgs) Handles btnRedo.Click
        VBRedo()
    End Sub

    Private Sub VBRedo()
        seVb.Document.UndoRedo.Redo()
        EnableUndoRedo()
    End Sub

    Private Sub btnSaveCS_Click(sender As Object, e As EventArgs) Handles btnSaveCS.Click
        SaveCSharpFile()
    End Sub

    Private Sub SaveCSharpFile()
        Try
            MouseBusy()
            Dim s As String

            s = seCSharp.Document.Text

            ' The C# code is saved to the path CSharpFileName returns, again overwriting the whole
            ' file.
            Dim sw As New StreamWriter(CSharpFileName(), False)

            sw.Write(s)
            sw.Close()

            If Strings.Right(lblCSharpCode.Text, 1) = "*" Then
                lblCSharpCode.Text = Strings.Left(lblCSharpCode.Text, lblCSharpCode.Text.Length - 1)
            End If

            btnSaveCS.Enabled = False
            MouseNormal()
        Catch ex As Exception
            MouseNormal()
            HandleException(ex)
        End Try
    End Sub

    Private Sub btnUndoCS_Click(sender As Object, e As EventArgs) Handles btnUndoCS.Click
        CSharpUndo()
    End Sub

    Private Sub btnRedoCS_Click(sender As Object, e As EventArgs) Handles btnRedoCS.Click
        CSharpRedo()
    End Sub

    Private Sub CSharpUndo()
        seCSharp.Document.UndoRedo.Undo()
        EnableCSUndoRedo()
    End Sub

    Private Sub CSharpRedo()
        seCSharp.Document.UndoRedo.Redo()
        EnableCSUndoRedo()
    End Sub

    ''' <summary>
    ''' No separate dirty flag exists: the Save button's enabled state stands for unsaved edits, and
    ''' while Loading the answer is always False.
    ''' </summary>
    Private Function HasUnsavedVBChanges() As Boolean
        If Loading Then
            Return False
        Else
            Return btnSave.Enabled
        End If
    End Function

    Private Function HasUnsavedCSharpChanges() As Boolean
        If Loading Then
            Return False
        Else
            Return btnSaveCS.Enabled
        End If
    End Function

    Private Sub seVb_KeyDown(sender As Object, e As KeyEventArgs) Handles seVb.KeyDown
        Try
            ' The Ctrl key's own KeyDown sets vbControlKeyDown only after this test, so pressing
            ' Ctrl alone triggers nothing; a following S, Z or Y then saves, undoes or redoes.
            If vbControlKeyDown AndAlso e.Control Then
                If e.KeyCode = Keys.S Then
                    SaveVBFile()
                ElseIf e.KeyCode = Keys.Z Then
                    VBUndo()
                ElseIf e.KeyCode = Keys.Y Then
                    VBRedo()
                End If
            End If

            If e.KeyCode = Keys.ControlKey Then
                vbControlKeyDown = True
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Clearing the flag on the Ctrl key's release stops later plain S, Z or Y presses from being
    ''' taken as shortcuts.
    ''' </summary>
    Private Sub seVb_KeyUp(sender As Object, e As KeyEventArgs) Handles seVb.KeyUp
        Try
            If e.KeyCode = Keys.ControlKey Then
                vbControlKeyDown = False
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub seCS_KeyDown(sender As Object, e As KeyEventArgs) Handles seCSharp.KeyDown
        Try
            ' Same two-step Ctrl handling as the VB editor, with its own flag so the two editors
            ' do not share Ctrl state.
            If csControlKeyDown AndAlso e.Control Then
                If e.KeyCode = Keys.S Then
                    SaveCSharpFile()
                ElseIf e.KeyCode = Keys.Z Then
                    CSharpUndo()
                ElseIf e.KeyCode = Keys.Y Then
                    CSharpRedo()
                End If
            End If

            If e.KeyCode = Keys.ControlKey Then
                csControlKeyDown = True
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub


    Private Sub seCs_KeyUp(sender As Object, e As KeyEventArgs) Handles seCSharp.KeyUp
        Try
            If e.KeyCode = Keys.ControlKey Then
                csControlKeyDown = False
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub ShowMultiLineLambdasToolStripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles ShowMultiLineLambdasToolStripMenuItem.Click
        Try
            Dim f As New frmMultiLineLambdas(ProjectId)

            f.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub mnuVBCompilerErrors_Click(sender As Object, e As EventArgs) Handles mnuVBCompilerErrors.Click
        Try
            Dim f As New frmVBErrorsForProject(ProjectId, FileName)

            f.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub mnuSetVSVersion_Click(sender As Object, e As EventArgs) Handles _
            mnu2003.Click, mnu2005.Click, mnu2008.Click, mnu2010.Click, mnu2012.Click,
            mnu2013.Click, mnu2015.Click, mnu2017.Click, mnu2019.Click

        Try
            Dim vsVersion As String

            ' All nine version menu items share this handler; each item's Tag holds the version
            ' string, which VisualStudioVersionFromString turns into the form's Version.
            vsVersion = CStr(CType(sender, ToolStripMenuItem).Tag)
            Version = VisualStudioVersionFromString(vsVersion)
            ' Version is assigned first, then the menu check, the title and the project's saved
            ' version are updated, the last taking Version explicitly.
            CheckVisualStudioVersionMenu()
            UpdateTitle()
            UpdateProjectVisualStudioVersion(ProjectId, Version)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub mnuSetToActiveProject_Click(sender As Object, e As EventArgs) _
        Handles mnuSetToActiveProject.Click
        Try
            MakeActiveProject()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub MnuFindCachingIssues_Click(sender As Object, e As EventArgs) Handles mnuFindCachingIssues.Click
        Try
            ' The object initializer sets the project id and file names before ShowDialog runs.
            ' Unlike the other helper windows, this one is modal and blocks the form until it
            ' closes.
            Dim f As New frmFindCachingIssues With {
                .ProjectId = ProjectId,
                .FileName = FileName,
                .FileNameWithoutDirectory = Me.FileNameWithoutDirectory
            }
            f.ShowDialog()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
End Class
