''' <summary>
''' Takes VB code into the left editor, converts it to C#, and shows the result in the right editor,
''' where it can be copied to the clipboard or saved to a file. Code can be typed in, loaded from a
''' file, pasted from the clipboard or dropped as a file. The Convert button and menu item both run
''' Convert, which checks the trial line limit and the chosen version, saves that version, and then
''' hands the split lines to a VBScriptProject. Load restores the script type and version from
''' ApplicationSettings, and changing the script type saves it again. The vbClicked flag is shared
''' by every loader and the editor's click handler, so the first click clears only the startup text
''' and not loaded code.
''' </summary>
Public Class frmSnippetConverter
    Inherits System.Windows.Forms.Form

    Dim message As String

    Dim eventType As ModCommon.ConversionEventType

    Dim object1 As String
    Dim object2 As String

    ''' <summary>
    ''' False until the VB pane is first clicked or filled by a loader; while it is False, a click
    ''' in seVb empties the pane.
    ''' </summary>
    Dim vbClicked As Boolean = False

    Private Sub ConvertToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConvertToolStripMenuItem.Click
        Call Convert()
    End Sub



    Private Sub frmSnippetConverter_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ApplicationSettings.InitializeBooleanSetting(SettingsField.ScriptIsAspNet, False, ApplicationSettings.ScriptIsAspNet)
        If ApplicationSettings.ScriptIsAspNet Then
            cboScriptType.Text = "ASP.Net"
        Else
            cboScriptType.Text = "VB.Net"
        End If

        'For now always hide this button
        btnDebug.Visible = False

        ' Fills the version list after the script type is set; the selected entry comes from the
        ' saved setting or the highest installed version.
        Call PopulateVersionComboBox()
    End Sub


    Private Sub FileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileToolStripMenuItem.Click
        Try
            Dim dlg As OpenFileDialog = New OpenFileDialog

            If dlg.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Dim fileName As String = dlg.FileName
                ' A blank name leaves the editor and vbClicked untouched.
                If fileName = "" Then
                    Exit Sub
                End If

                Dim text As String = ReadFileToString(fileName)

                Me.seVb.Text = text
                ' Set after the text is loaded so the next click in the pane keeps the loaded
                ' code.
                vbClicked = True

                ' The name is uppercased so "Form1.vb" and "Form1.VB" both match and pick VB.Net;
                ' any other extension, such as "page.aspx", picks ASP.Net.
                If fileName.ToUpper Like "*.VB" Then
                    Me.cboScriptType.Text = "VB.Net"
                Else
                    Me.cboScriptType.Text = "ASP.Net"
                End If
            End If

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub ClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClipboardToolStripMenuItem.Click
        Try
            ' Replaces whatever the VB pane held; the C# pane is left as it was.
            Me.seVb.Text = My.Computer.Clipboard.GetText()
            vbClicked = True
        Catch ex As Exception
            Call HandleException(ex)
        End Try
    End Sub

    Private Sub CopyToClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToClipboardToolStripMenuItem.Click
        Try
            ' Clipboard.SetText throws when given an empty string, so copying before any
            ' conversion ends up in HandleException.
            My.Computer.Clipboard.SetText(Me.seCSharp.Text)
        Catch ex As Exception
            Call HandleException(ex)
        End Try
    End Sub

    Private Sub SaveToFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToFileToolStripMenuItem.Click
        Try
            Dim fname As New SaveFileDialog
            If fname.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' Cancelling the dialog writes nothing.
                Call WriteStringToFile(fname.FileName, Me.seCSharp.Text)
            End If
        Catch ex As Exception
            Call HandleException(ex)
        End Try
    End Sub

    Private Sub btnConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConvert.Click
        Call Convert()
    End Sub

    ''' <summary>
    ''' Runs the checks in order: trial size, then version, then conversion. Each failed check exits
    ''' before the C# pane is touched.
    ''' </summary>
    Private Sub Convert()
        Try

            ' The limit uses the editor's own line count, not the split used later, and is tested
            ' before the busy cursor is shown.
            If ModCommon.IsTrialVersion AndAlso Me.seVb.Document.Lines.Count > TrialLines Then
                Call TrialLimitExceeded()
                Exit Sub
            End If


            Call MouseBusy()

            Dim startTime As Date = Now

            ' The cursor is reset here because this exit skips the MouseNormal call at the end of
            ' the method. An unrecognised version is never saved.
            If ModCommon.VisualStudioVersionFromString(Me.cboVersion.Text) = VisualStudioVersionEnum.Undetermined Then
                Call MouseNormal()
                MsgBox("Error - unsupported VB.Net version.", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Unsupported Version")
                Exit Sub
            End If

            ' Saved trimmed; PopulateVersionComboBox restores it only when it is longer than three
            ' characters.
            ApplicationSettings.SaveAppSetting(SettingsField.ScriptVersion, Me.cboVersion.Text.Trim)
            Dim text As String = ConvertVBStringToCSharp(Me.seVb.Text, ModCommon.VisualStudioVersionFromString(Me.cboVersion.Text.Trim))

            ' Overwrites the previous output in full.
            Me.seCSharp.Document.Text = text


            ' The time includes filling the C# pane, not only the conversion.
            Dim execTime As TimeSpan = Now.Subtract(startTime)

            ' Counts the pieces between line ends, so a trailing line break adds one: "a" &
            ' vbCrLf & "b" & vbLf gives 3.
            Dim statusText As String = String.Format("{0} lines converted in {1:N2} seconds", Me.seVb.Text.Split({vbCrLf, vbLf, vbCr}, StringSplitOptions.None).Length, execTime.TotalSeconds)
            Call Status(statusText)
            Call MouseNormal()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Splits the code into lines, runs one VBScriptProject over them, and returns its text with
    ''' leading and trailing whitespace trimmed.
    ''' </summary>
    Private Function ConvertVBStringToCSharp(ByVal vbCode As String, ByVal version As ModCommon.VisualStudioVersionEnum) As String
        ' CR LF, a bare LF and a bare CR each end a line (text pasted or read from a file keeps its own).
        Dim lines As String() = vbCode.Split({vbCrLf, vbLf, vbCr}, StringSplitOptions.None)

        Dim prj As New VBScriptProject(lines)
        ' Set before DoConversion so that the run uses the chosen version.
        prj.VisualStudioVersion = version

        prj.DoConversion()

        Return prj.ConvertedText.Trim
    End Function

    ''' <summary>
    ''' Adds one year per framework flag that is set, from oldest to newest. The list is cleared
    ''' first so that repeat calls do not add duplicates.
    ''' </summary>
    Private Sub PopulateVersionComboBox()
        Me.cboVersion.Items.Clear()
        Dim selectedTextVersion As String = ""

        If ModCommon.DotNet11 Then
            Me.cboVersion.Items.Add("2003")
        End If
        If ModCommon.DotNet20 Then
            Me.cboVersion.Items.Add("2005")
        End If
        If ModCommon.DotNet35 Then
            Me.cboVersion.Items.Add("2008")
        End If
        If ModCommon.DotNet40 Then
            Me.cboVersion.Items.Add("2010")
        End If
        If ModCommon.DotNet45 Then
            Me.cboVersion.Items.Add("2012")
        End If
        If ModCommon.DotNet451 Then
            Me.cboVersion.Items.Add("2013")
        End If
        If ModCommon.DotNet453 Then
            Me.cboVersion.Items.Add("2015")
        End If
        If ModCommon.DotNet462 Then
            Me.cboVersion.Items.Add("2017")
        End If
        If ModCommon.DotNet472 Then
            Me.cboVersion.Items.Add("2019")
        End If


        ' Default is the highest installed version, used when no usable saved value exists.
        selectedTextVersion = ModCommon.VisualStudioVersionToString(ModCommon.HighestVSVersionInstalled())

        ' A saved value overrides the default only when it has more than three characters: "2019"
        ' wins, while "" or "201" falls back. The saved text is not checked against the list
        ' items.
        If Not ApplicationSettings.ScriptVersion = "" AndAlso ApplicationSettings.ScriptVersion.Length > 3 Then
            selectedTextVersion = ApplicationSettings.ScriptVersion
        End If

        Me.cboVersion.Text = selectedTextVersion

    End Sub

    ''' <summary>
    ''' Shows one message in the status strip, replacing the last one.
    ''' </summary>
    Private Sub Status(ByVal msg As String)
        Me.ToolStripStatusLabel1.Text = msg
    End Sub


    ''' <summary>
    ''' Reports the limit from ModCommon.TrialLines and restores the normal cursor; the message
    ''' variable here is local.
    ''' </summary>
    Private Sub TrialLimitExceeded()
        Try
            Dim message As String = "The Trial Version Limit of " & ModCommon.TrialLines & " Lines of Code was Exceeded.  You Must Purchase the Full Version to Convert a Program of this Size."
            Call Status("Trial Limit Exceeded")
            Call MouseNormal()
            MsgBox(message, _
                MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, _
                "Trial Limit Exceeded")
        Catch ex As Exception
            Call HandleException(ex)
        End Try
    End Sub

    Private Sub btnConversionOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConversionOptions.Click
        Call ChangeConversionOptions()
    End Sub

    Private Sub cboScriptType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboScriptType.SelectedIndexChanged
        Try
            ' The designer's default text selects "VB.Net" before Load has read the saved choice;
            ' that selection must not overwrite it.
            If Not Me.IsHandleCreated Then Exit Sub
            ' Only the exact text "VB.Net" counts as VB; any other text is stored as ASP.Net and
            ' saved at once.
            If Me.cboScriptType.Text = "VB.Net" Then
                ApplicationSettings.ScriptIsAspNet = False
            Else
                ApplicationSettings.ScriptIsAspNet = True
            End If
            ApplicationSettings.SaveAppSetting(SettingsField.ScriptIsAspNet, ApplicationSettings.ScriptIsAspNet)
        Catch ex As Exception
            Call HandleException(ex)
        End Try
    End Sub

    Private Sub btnDebug_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDebug.Click
        ' Uses the version from the untrimmed combo text.
        Call DebugConversion(-1, "", VisualStudioVersionFromString(Me.cboVersion.Text))
    End Sub

    Private Sub seVb_PasteDragDrop(ByVal sender As Object, ByVal e As ActiproSoftware.SyntaxEditor.PasteDragDropEventArgs) Handles seVb.PasteDragDrop
        Try
            If e.Source = 3 Then
                e.DragEventArgs.Effect = DragDropEffects.All
                e.Text = "a"
            ElseIf e.Source = 4 Then
                e.DragEventArgs.Effect = DragDropEffects.Copy
                ' The old C# output is cleared because it would no longer match the dropped code.
                Me.seCSharp.Text = ""

                If e.DataObject.GetDataPresent(DataFormats.FileDrop) Then
                    Dim myFiles() As String
                    myFiles = CType(e.DataObject.GetData(DataFormats.FileDrop), String())

                    ' Only the first dropped file is read; any others are ignored.
                    Me.seVb.Text = ReadFileToString(myFiles(0))
                    vbClicked = True
                End If
            End If

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' The first click clears the startup tips so the user starts from an empty pane. Loading a
    ''' file, pasting from the clipboard or dropping a file sets vbClicked first, so that click
    ''' does not wipe the loaded code.
    ''' </summary>
    Private Sub seVb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles seVb.Click
        Try
            If vbClicked = False Then
                vbClicked = True
                ' Clears the startup text only on the first click and leaves later clicks alone.
                Me.seVb.Text = "" 'Paste file is the vbClick event occurs first

                'Reset font after using drag and drop
                Me.seVb.Font = New Font(Me.seVb.Font.FontFamily.Name, Me.seVb.Font.Size)
            End If
        Catch ex As Exception
            'May need to have this event disabled
        End Try
    End Sub
End Class
