' Handles the options form's controls for C# formatting, target folder templates, string
' substitutions, compiler passes, encoding, diagnostics, import/export and defaults, writing each
' change into ApplicationSettings. The string-substitution list view serves as the working copy:
' adding, editing, removing and check-toggling all change its items, and SaveStringReplacements
' then rebuilds ApplicationSettings.StringReplacements from each item's Tag, in list order.
' LoadStringSubstitutions fills the list from settings with _loadingStringSubstitutions raised, so
' check events fired during filling are ignored. Only the encoding, diagnostics and Apply handlers
' call ApplicationSettings.SaveSettings here; the others just set settings properties.
Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

#Region "Conversion tab"

#Region "Initialization of Indentation"

    Private Sub rbLabelsOneIndentationLess_Click(sender As Object, e As EventArgs) Handles rbLabelsOneIndentationLess.Click
        FormatIndentationCSharpCode(sender)
    End Sub

#End Region

#Region "Formatting of Braces"
    ''' <summary>
    ''' Both brace radio buttons route to the same routine and differ only in the sender passed in.
    ''' </summary>
    Private Sub rbAlwaysUseBraces_Click(sender As Object, e As EventArgs) Handles rbAlwaysUseBraces.Click
        FormatBracesCSharpCode(sender)
    End Sub

    Private Sub rbUseBracesWhenNecessary_Click(sender As Object, e As EventArgs) Handles rbUseBracesWhenNecessary.Click
        FormatBracesCSharpCode(sender)
    End Sub

#End Region

#Region "Group box clicks"
    Private Sub cboProjectAlreadyConverted_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProjectAlreadyConverted.SelectedIndexChanged
        Try
            ' Stores the combo's displayed text rather than its index, so the setting follows the
            ' wording of the items.
            ApplicationSettings.ProjectAlreadyConvertedActionString = cboProjectAlreadyConverted.Text
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)

        CompareControls(gbCSharpCodeIndent, gbCSharpCodeBraces, "c:\v\control_comparison.txt")
    End Sub

#End Region

#End Region

#Region "General Tab"

#Region "Target folder templates"

    ''' <summary>
    ''' An empty box leaves the stored template unchanged, and an invalid one shows a message and
    ''' also leaves it unchanged, though the text box keeps the rejected text.
    ''' </summary>
    Private Sub txtTargetFolder_LostFocus(sender As Object, e As EventArgs) Handles txtTargetFolder.LostFocus
        Try
            Dim sTargetFolderTemplate As String
            sTargetFolderTemplate = txtTargetFolder.Text.Trim
            If sTargetFolderTemplate = "" Then Exit Sub
            ' The template is uppercased before searching, so the placeholder match ignores case;
            ' InStr returns 0 only when the placeholder is absent, e.g. "{projectfolder}\cs"
            ' passes.
            If InStr(sTargetFolderTemplate.ToUpper, "{PROJECTFOLDER}") = 0 Then
                MsgBox("Error - default target folder template must contain {ProjectFolder}", MsgBoxStyle.Exclamation, "Invalid Default Target Folder Template")
                Exit Sub
            End If
            ' Expands the template against a fixed sample folder, so the path check tests the
            ' template's shape rather than any real project.
            If Not IsValidPath(BuildDefaultTargetDirectory("C:\testdir", sTargetFolderTemplate)) Then
                MsgBox("Error - default target folder template is not valid.", MsgBoxStyle.Critical, "Invalid Target Folder Template")
                Exit Sub
            End If
            ApplicationSettings.DefaultTargetFolder = sTargetFolderTemplate
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same rules as the default target folder, but requires {LinkedFileFolder} and
    ''' expands it with BuildLinkedFileTargetFolder.
    ''' </summary>
    Private Sub txtLinkedFileFolderTemplate_LostFocus(sender As Object, e As EventArgs) Handles txtLinkedFileFolderTemplate.LostFocus
        Try
            Dim sLinkedFileFolderTemplate As String
            sLinkedFileFolderTemplate = txtLinkedFileFolderTemplate.Text.Trim
            If sLinkedFileFolderTemplate = "" Then Exit Sub
            If InStr(sLinkedFileFolderTemplate.ToUpper, "{LINKEDFILEFOLDER}") = 0 Then
                MsgBox("Error - linked file target folder template must contain {LinkedFileFolder}", MsgBoxStyle.Exclamation, "Invalid Linked File Target Folder Template")
                Exit Sub
            End If
            If Not IsValidPath(BuildLinkedFileTargetFolder("C:\testdir", sLinkedFileFolderTemplate)) Then
                MsgBox("Error - linked file target folder template is not valid.", MsgBoxStyle.Critical, "Invalid Linked File Target Folder Template")
                Exit Sub
            End If
            ApplicationSettings.LinkedFileTargetFolder = sLinkedFileFolderTemplate
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

#End Region

#Region "String Substitution"

    ''' <summary>
    ''' Sizes each nested container 10 pixels smaller than its parent, and gives the list view the
    ''' height left after the button panel, the label and 20 pixels of margin.
    ''' </summary>
    Private Sub ResizeStringSubstitution()
        gbStringReplacements.Height = flpStringSubstitution.Height - 10
        gbStringReplacements.Width = flpStringSubstitution.Width - 10
        flpStringReplacements2.Height = gbStringReplacements.Height - 10
        flpStringReplacements2.Width = gbStringReplacements.Width - 10
        lvStringSubstitutions.Height = flpStringReplacements2.Height - flpSubstitutionButtons.Height - lblStringSubstitution.Height - 20
        lvStringSubstitutions.Width = flpStringReplacements2.Width - 10

        Dim iSum As Integer
        ' The options column takes the width left over by the other columns; e.g. a 600-pixel list
        ' with columns of 60, 150, 150, 80 and 60 leaves 600 - 500 - 5 = 95, and a negative result
        ' becomes 10 so the column stays visible.
        iSum = lvStringSubstitutions.Width - chActive.Width - chFind.Width - chReplace.Width - chType.Width - chVBCS.Width - 5
        If iSum < 0 Then iSum = 10
        chOptions.Width = iSum
    End Sub

    Private Sub mnuAddSubstitution_Click(sender As Object, e As EventArgs) Handles mnuAddSubstitution.Click
        AddStringSubstitution()
    End Sub

    Private Sub mnuRemoveSubstitution_Click(sender As Object, e As EventArgs) Handles mnuRemoveSubstitution.Click
        RemoveStringSubstitution()
    End Sub

    Private Sub mnuEditSubstitution_Click(sender As Object, e As EventArgs) Handles mnuEditSubstitution.Click
        EditStringSubstitution()
    End Sub

    Private Sub btnAddSubstitution_Click(sender As Object, e As EventArgs) Handles btnAddSubstitution.Click
        AddStringSubstitution()
    End Sub

    Private Sub btnRemoveSubstitution_Click(sender As Object, e As EventArgs) Handles btnRemoveSubstitution.Click
        RemoveStringSubstitution()
    End Sub

    Private Sub btnEditSubstitution_Click(sender As Object, e As EventArgs) Handles btnEditSubstitution.Click
        EditStringSubstitution()
    End Sub

    Private Sub lvStringSubstitutions_DoubleClick(sender As Object, e As EventArgs) Handles lvStringSubstitutions.DoubleClick
        EditStringSubstitution()
    End Sub

    ''' <summary>
    ''' The dialog is handed the list view and adds the new item itself; the list is saved
    ''' afterwards whatever button closed the dialog, which is harmless because saving only rebuilds
    ''' from the list.
    ''' </summary>
    Private Sub AddStringSubstitution()
        Try
            Dim frmSS As New frmStringSubstitution
            frmSS.ListView = lvStringSubstitutions
            frmSS.IsAdd = True
            frmSS.ShowDialog()
            frmSS.Dispose()
            SaveStringReplacements()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only the first selected item is removed, even when several are selected.
    ''' </summary>
    Private Sub RemoveStringSubstitution()
        Try
            Dim li As ListViewItem

            If lvStringSubstitutions.SelectedItems.Count > 0 Then
                li = lvStringSubstitutions.SelectedItems(0)
                If li IsNot Nothing Then
                    lvStringSubstitutions.Items.Remove(li)
                    SaveStringReplacements()
                End If
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Edits only the first selected item; the dialog gets both the list and the item, and the list
    ''' is saved again once it closes.
    ''' </summary>
    Private Sub EditStringSubstitution()
        Try
            Dim li As ListViewItem
            If lvStringSubstitutions.SelectedItems.Count > 0 Then
                li = lvStringSubstitutions.SelectedItems(0)
                If li IsNot Nothing Then
                    Dim frmSS As New frmStringSubstitution
                    frmSS.IsAdd = False
                    frmSS.ListView = lvStringSubstitutions
                    frmSS.ListViewItem = li
                    frmSS.ShowDialog()
                    frmSS.Dispose()

                    SaveStringReplacements()
                End If
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub LoadStringSubstitutions()
        Try
            Dim sr As StringReplacement
            Dim li As ListViewItem

            _loadingStringSubstitutions = True

            lvStringSubstitutions.Items.Clear()

            ' Each StringReplacement builds its own list item, and SaveStringReplacements relies
            ' on that item's Tag holding the StringReplacement.
            For Each sr In ApplicationSettings.StringReplacements
                li = sr.CreateListViewItem()
                lvStringSubstitutions.Items.Add(li)
            Next

            _loadingStringSubstitutions = False
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the Remove and Edit buttons and their menu entries in step, enabled only while an item
    ''' is selected.
    ''' </summary>
    Private Sub lvStringSubstitutions_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvStringSubstitutions.SelectedIndexChanged
        Try
            If lvStringSubstitutions.SelectedItems.Count > 0 Then
                btnRemoveSubstitution.Enabled = True
                btnEditSubstitution.Enabled = True
                mnuRemoveSubstitution.Enabled = True
                mnuEditSubstitution.Enabled = True
            Else
                btnRemoveSubstitution.Enabled = False
                btnEditSubstitution.Enabled = False
                mnuRemoveSubstitution.Enabled = False
                mnuEditSubstitution.Enabled = False
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The rebuilt list follows the list view's item order, and each item's Tag is assigned to a
    ''' StringReplacement variable, so every item must carry one.
    ''' </summary>
    Private Sub SaveStringReplacements()
        Dim aReplacements As ArrayList
        Dim li As ListViewItem
        Dim sr As StringReplacement
        Try
            aReplacements = New ArrayList()

            For Each li In lvStringSubstitutions.Items
                sr = li.Tag
                aReplacements.Add(sr)
            Next

            ApplicationSettings.StringReplacements = aReplacements
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A check change is accepted only when the cursor is within the first 22 pixels of the list,
    ''' where the check box sits; e.g. a click at X = 15 toggles the entry, while one at X = 200 has
    ''' NewValue reset to CurrentValue so selecting a row does not toggle it.
    ''' </summary>
    Private Sub lvStringSubstitutions_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles lvStringSubstitutions.ItemCheck
        Dim li As ListViewItem
        Dim sr As StringReplacement

        If _loadingStringSubstitutions = True Then Exit Sub

        If CType(sender, ListView).PointToClient(Cursor.Position).X > 22 Then
            e.NewValue = e.CurrentValue
        Else
            li = lvStringSubstitutions.Items(e.Index)
            sr = li.Tag
            ' IsActive becomes True only when the new state is Checked, and the whole list is
            ' saved straight away.
            sr.IsActive = e.NewValue = CheckState.Checked
            li.Tag = sr
            SaveStringReplacements()
        End If
    End Sub

#End Region

#Region "Variable Initialization and Compiler Passes"
    ''' <summary>
    ''' Shows the stored sample for "always initialize" or "initialize when necessary", depending on
    ''' which radio button is checked.
    ''' </summary>
    Private Sub LoadVariableInitializationCodeBox()

        Try
            If rbAlwaysInitialize.Checked = True Then
                seCSharpVariableInitialization.Document.Text =
                    My.Settings.CsVariableInitAlways
            Else
                seCSharpVariableInitialization.Document.Text =
                    My.Settings.CsVariableInitWhenNecessary
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub nudCompilerPasses_ValueChanged(sender As Object, e As EventArgs) Handles nudCompilerPasses.ValueChanged
        ' The setting is written only once LoadEventFired is True, so value changes made before
        ' that are not stored.
        If LoadEventFired = True Then
            ApplicationSettings.CompilerPasses = nudCompilerPasses.Value
        End If
    End Sub
#End Region

#Region "Encoding"

    Private Sub lstEncoding_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstEncoding.SelectedIndexChanged
        Try
            If lstEncoding.SelectedItems.Count = 0 Then Exit Sub
            ' Keeps the text before the first "(" of the chosen entry, trimmed; e.g. "utf-8
            ' (Unicode)" stores "utf-8", and an entry with no "(" is stored whole.
            ApplicationSettings.FileEncodingString =
                Split(lstEncoding.SelectedItem, "(")(0).Trim
            ApplicationSettings.SaveSettings()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

#End Region

#Region "Diagnostics"
    ''' <summary>
    ''' Updates the status label and flag and saves settings at once, without waiting for Apply.
    ''' </summary>
    Private Sub btnDiagOn_Click(sender As Object, e As EventArgs) Handles btnDiagOn.Click
        lblDiagStatus.Text = "Diagnostics are currently on."
        lblDiagStatus.ForeColor = Color.Green
        ApplicationSettings.LogDiagnostics = True
        ApplicationSettings.SaveSettings()
    End Sub

    Private Sub btnDiagOff_Click(sender As Object, e As EventArgs) Handles btnDiagOff.Click
        lblDiagStatus.Text = "Diagnostics are currently off"
        lblDiagStatus.ForeColor = Color.Red
        ApplicationSettings.LogDiagnostics = False
        ApplicationSettings.SaveSettings()
    End Sub

#End Region

#Region "Import and Export"

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        ExportSettings()
    End Sub

    Private Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnImport.Click
        ImportSettings()
    End Sub

    ''' <summary>
    ''' After importing, LoadOptions refreshes the controls from the new settings; cancelling the
    ''' dialog does nothing.
    ''' </summary>
    Private Sub ImportSettings()
        If ofdImportOptions.ShowDialog() = DialogResult.OK Then
            ApplicationSettings.ImportSettings(ofdImportOptions.FileName)
            LoadOptions()
            MsgBox("Settings imported successfully", , "Import Successful")
        End If
    End Sub

    Private Sub ExportSettings()
        If sfdExportOptions.ShowDialog() = DialogResult.OK Then
            ApplicationSettings.ExportSettings(sfdExportOptions.FileName)
            MsgBox("Settings exported successfully", , "Export Successful")
        End If
    End Sub

#End Region

#Region "Save and Restore Default Settings"

    Private Sub RestoreDefaults()
        ' Proceeds on any answer other than No, which with a Yes/No box means only Yes.
        If MsgBox("Are you sure?  This will reset all conversion options to their default values.", MsgBoxStyle.YesNo, "Confirm Restore Defaults") <> MsgBoxResult.No Then
            ApplicationSettings.RestoreDefaults()
            LoadOptions()
            MsgBox("Settings restored to default values successfully", , "Restore to Defaults Successful")
        End If
    End Sub

    Private Sub btnRestoreDefaults_Click(sender As Object, e As EventArgs) Handles btnRestoreDefaults.Click
        RestoreDefaults()
    End Sub

    ''' <summary>
    ''' Rebuilds the substitution list from the list view before saving, so the list's current state
    ''' is what gets written.
    ''' </summary>
    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        Try
            SaveStringReplacements()
            ApplicationSettings.SaveSettings()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

#End Region

#End Region

End Class
