''' <summary>
''' Dialog where the user picks the target folder for a converted C# project before conversion
''' starts. On load it finds or registers the project, parses the VB project file to preset the
''' Visual Studio version, and restores the saved folder choice. Start Conversion checks the chosen
''' folder, writes the version, override flag and folder back to the project row, and closes. Cancel
''' sets the shared IsCancelled flag, which callers can read after the form closes. The two radio
''' buttons' handlers keep them opposite to each other.
''' </summary>
Public Class frmConvertProjectOptions
    Public ProjectFileName As String
    Private ProjectId As Integer
    Private targetProjectName As String = ""
    Private targetDirectory As String = ""
    Private targetFileName As String = ""
    Private overrideTargetFolder As Boolean = False

    ''' <summary>
    ''' Shared, so its value is still readable after the form is closed. It is reset on load, so
    ''' closing by the title bar leaves it False.
    ''' </summary>
    Public Shared IsCancelled As Boolean = False

    Private Sub frmConvertProjectOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        IsCancelled = False

        ProjectId = InsertOrFindProject(ProjectFileName, ModCommon.VisualStudioVersionEnum.Undetermined)

        Dim parser As New VBProjectFileParser(ProjectFileName)

        parser.Parse()

        Me.Text = "Specify Folder for Converted C# Project"


        cboVersion.Text = VisualStudioVersionToString(parser.VisualStudioVersion)

        ' The stored override flag read here decides which radio button starts checked.
        GetProjectTargetNames(ProjectId, targetProjectName, targetDirectory, targetFileName, overrideTargetFolder)

        If overrideTargetFolder Then
            rbOverrideTargetFolder.Checked = True
            rbUseDefaultTargetFolder.Checked = False
            ' The override text box gets the stored folder only when an override was saved.
            ' Otherwise it stays empty.
            txtOverrideTargetFolder.Text = targetDirectory
        Else
            rbOverrideTargetFolder.Checked = False
            rbUseDefaultTargetFolder.Checked = True
        End If

        ' The default folder is rebuilt from the project file's own directory on every load,
        ' whatever override is stored.
        txtDefaultTargetFolder.Text = BuildDefaultTargetDirectory(IO.Path.GetDirectoryName(ProjectFileName))

    End Sub

    Private Sub llConversionOptions_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        ChangeConversionOptions()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        IsCancelled = True
        Me.Close()
    End Sub

    Private Sub rbUseDefaultTargetFolder_CheckedChanged(sender As Object, e As EventArgs) Handles rbUseDefaultTargetFolder.CheckedChanged
        ' Setting the other button raises its handler, which assigns this button the value it
        ' already has, so the exchange stops after one round.
        rbOverrideTargetFolder.Checked = Not rbUseDefaultTargetFolder.Checked
        If rbUseDefaultTargetFolder.Checked Then
            ' The override box is only disabled here and only enabled by the sibling handler.
            txtOverrideTargetFolder.Enabled = False
        End If
    End Sub

    Private Sub rbOverrideTargetFolder_CheckedChanged(sender As Object, e As EventArgs) Handles rbOverrideTargetFolder.CheckedChanged
        rbUseDefaultTargetFolder.Checked = Not rbOverrideTargetFolder.Checked
        If rbOverrideTargetFolder.Checked Then
            txtOverrideTargetFolder.Enabled = True
        End If
    End Sub

    Private Sub btnStartConversion_Click(sender As Object, e As EventArgs) Handles btnStartConversion.Click
        Try

            ' This only ever turns the setting off. Nothing on this form turns it back on.
            If chkDontShowScreen.Checked Then
                ApplicationSettings.ShowProjectConversionOptionsScreen = False
                ApplicationSettings.SaveSettings()
            End If

            ' For example, " C:\Out " trims to "C:\Out", and the next step appends a separator to
            ' give "C:\Out\".
            Dim destinationFolder As String = IIf(rbOverrideTargetFolder.Checked, txtOverrideTargetFolder.Text, txtDefaultTargetFolder.Text).trim


            If destinationFolder = "" Then
                MsgBox("Error - target folder must be specified.  It cannot be blank.", MsgBoxStyle.Critical, "Blank Target Folder")
                Exit Sub
            Else
                ' The stored folder always ends in a separator (a backslash on Windows).
                If Strings.Right(destinationFolder, 1) <> IO.Path.DirectorySeparatorChar Then destinationFolder += IO.Path.DirectorySeparatorChar
                If Not IsValidPath(destinationFolder) Then
                    MsgBox("Error - target folder is in an invalid format.", MsgBoxStyle.Critical, "Invalid Target Folder")
                    Exit Sub
                End If

            End If


            ' The version is stored as the combo's display text. The row is found by the ProjectId
            ' looked up at load.
            ExecSql(String.Format("update project set vsversion={0}, overridetargetfolder={1}, targetdirectory={2} where id={3}", SqlString(cboVersion.Text), BoolToSql(rbOverrideTargetFolder.Checked), SqlString(destinationFolder), ProjectId))

            ' False tells the caller to go ahead with conversion.
            IsCancelled = False

            Close()

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub llChangeDefault_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llChangeDefault.LinkClicked
        Try
            Dim frm As New frmOptions With {.InitialNode = "nodTargetFolders"}
            frm.ShowDialog()

            ' Recomputed so that a default changed in the options dialog shows at once.
            txtDefaultTargetFolder.Text = BuildDefaultTargetDirectory(IO.Path.GetDirectoryName(ProjectFileName))

        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

    Private Sub frmConvertProjectOptions_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ' dont be too fancy here because these controls will be replaced with something else anyway
        Me.flpOptions.Width = Me.ClientRectangle.Width - 20
        ' Each nested level is 10 pixels narrower. A 600-pixel client area gives 580 for the outer
        ' panel, 570 for the inner panels and 560 for the text boxes.
        Me.flpDefaultTargetFolder.Width = Me.flpOptions.Width - 10
        Me.txtDefaultTargetFolder.Width = Me.flpDefaultTargetFolder.Width - 10
        Me.flpOverrideTargetFolder.Width = Me.flpOptions.Width - 10
        Me.txtOverrideTargetFolder.Width = Me.flpOverrideTargetFolder.Width - 10
    End Sub
End Class
