''' <summary>
''' The main window: its menu and toolbar start each job of the program, and its list shows the
''' most recently converted projects, whose results a double-click opens again.
''' </summary>
Public Class frmMain
    ''' <summary>
    ''' Cap on the recent list. Rows without a conversion date are skipped before the cap is
    ''' checked, so they never take up one of the 20 places.
    ''' </summary>
    Private Const RECENT_PROJECTS As Integer = 20

    ''' <summary>
    ''' The whole setup shares one Try. If labelling the columns fails, the licence text and the
    ''' recent list are skipped as well.
    ''' </summary>
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            SetLanguageName(chCsLines)
            SetLanguageName(chErrors)
            ShowLicenceState()
            LoadRecentProjects()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub frmMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' A command line ("OPEN:<list>", "CONVERT_ALL") is run by the project list forms. The list
        ' picker opens after this window has been activated, so that the picker is activated next.
        If HasCommandLineArguments Then BeginInvoke(New MethodInvoker(AddressOf ConvertMultipleProjects))
    End Sub

    ''' <summary>
    ''' Reloaded on each return to the window, so conversions made in other windows show.
    ''' </summary>
    Private Sub frmMain_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Activated also follows the first showing, so the list filled in Load is built again at
        ' that point.
        LoadRecentProjects()
    End Sub

    ''' <summary>
    ''' Called again after unlocking, so the status bar changes from the free-version notice to the
    ''' registered name without a restart.
    ''' </summary>
    Private Sub ShowLicenceState()
        If ModCommon.IsTrialVersion Then
            ToolStripStatusLabel1.Text = "*** FREE VERSION *** (projects up to " & TrialLines & " lines)"
        Else
            ToolStripStatusLabel1.Text = "Registered to " & ApplicationSettings.Name
        End If
    End Sub

    Private Sub LoadRecentProjects()
        Try
            ' Cleared first because this runs on every activation and after database changes;
            ' without it each reload would add the same rows again.
            lvRecentProjects.Items.Clear()
            Dim rows As DataRowCollection = GetMostRecentlyConvertedProjects()
            ' With no rows the list stays empty, and the colouring and sorting setup below is not
            ' run.
            If rows Is Nothing Then Exit Sub
            For Each row As DataRow In rows
                ' Projects added to a list but never converted have no date.
                If IsDBNull(row("LastConvertedDate")) Then Continue For
                ' The check comes before adding, so the loop stops as the 21st dated row would be
                ' added. For example, with 30 dated rows only the first 20 appear.
                If lvRecentProjects.Items.Count = RECENT_PROJECTS Then Exit For
                ' Row column 1 is the first column and column 3 follows the date. Columns 4 to 8
                ' come next in order, and column 9 becomes the tooltip. Row column 2 is not shown.
                Dim lvi As New ListViewItem(GetString(row, 1))
                ' Format "g" gives the short date and short time of the current culture.
                lvi.SubItems.Add(CDate(row("LastConvertedDate")).ToString("g"))
                lvi.SubItems.Add(GetString(row, 3))
                For col As Integer = 4 To 8
                    lvi.SubItems.Add(GetString(row, col))
                Next
                ' The project Id kept here is what the double-click hands to the results window.
                lvi.Tag = row("Id")
                lvi.ToolTipText = GetString(row, 9)
                lvRecentProjects.Items.Add(lvi)
            Next
            lvRecentProjects.SetColors()
            lvRecentProjects.EnableColumnSorting()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub lvRecentProjects_DoubleClick(sender As Object, e As EventArgs) Handles lvRecentProjects.DoubleClick
        Try
            Dim lvi As ListViewItem = lvRecentProjects.SelectedItem
            ' A double-click on empty space selects nothing, so there is nothing to open.
            If lvi Is Nothing Then Exit Sub
            MouseBusy()
            ' The version is passed as Undetermined, and the window opens on its file view. It is
            ' modeless, so several result windows can be open together.
            Dim frm As New frmProjectConversionResults(CInt(lvi.Tag), VisualStudioVersionEnum.Undetermined, InitialView.Files)
            frm.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for a project list; 0 when none was chosen.
    ''' </summary>
    Private Function PickProjectGroup() As Integer
        Dim frm As New frmOpenOrCreateProjectGroup(False, True)
        frm.ShowDialog()
        ' Read after the modal dialog has closed. Callers treat 0 as a cancel and stop.
        Return frm.ProjectGroupId
    End Function

#Region "File"
    Private Sub mnuConvertProject_Click(sender As Object, e As EventArgs) Handles mnuConvertProject.Click, tsbConvertProject.Click
        ConvertProject()
    End Sub

    Private Sub mnuConvertMultipleProjects_Click(sender As Object, e As EventArgs) Handles mnuConvertMultipleProjects.Click, tsbConvertMultipleProjects.Click
        ConvertMultipleProjects()
    End Sub

    Private Sub mnuSnippetConverter_Click(sender As Object, e As EventArgs) Handles mnuSnippetConverter.Click, tsbSnippetConverter.Click
        Try
            Dim frm As New frmSnippetConverter
            frm.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub mnuExit_Click(sender As Object, e As EventArgs) Handles mnuExit.Click
        EndProgram()
    End Sub
#End Region

#Region "Tools"
    Private Sub mnuOptions_Click(sender As Object, e As EventArgs) Handles mnuOptions.Click, tsbOptions.Click
        ChangeConversionOptions()
    End Sub

    Private Sub mnuDiagnosticsFile_Click(sender As Object, e As EventArgs) Handles mnuDiagnosticsFile.Click
        Dim baseFileName As String = SetDiagnosticsBaseFileName()
        ' An empty name means no name was set. Settings are saved and the status bar changes only
        ' when one was.
        If baseFileName = "" Then Exit Sub
        ApplicationSettings.SaveSettings()
        ToolStripStatusLabel1.Text = "Diagnostics files: " & baseFileName
    End Sub

    Private Sub mnuConversionClient_Click(sender As Object, e As EventArgs) Handles mnuConversionClient.Click
        Try
            Dim frm As New frmConversionClient
            frm.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub mnuConvertWithMultipleComputers_Click(sender As Object, e As EventArgs) Handles mnuConvertWithMultipleComputers.Click
        Try
            ' The run is kept in the SQL Server database the computers share (as the conversion client).
            If Not ApplicationSettings.IsSqlServer AndAlso Not SwitchToSqlServer() Then Exit Sub
            Dim projectGroupId As Integer = PickProjectGroup()
            ' No list chosen, so the multi-computer window is not opened.
            If projectGroupId = 0 Then Exit Sub
            Dim frm As New frmConvertWithMultipleComputers(projectGroupId, GetProjectGroupName(projectGroupId))
            frm.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
#End Region

#Region "Database"
    Private Sub mnuCompactDatabase_Click(sender As Object, e As EventArgs) Handles mnuCompactDatabase.Click
        Try
            Dim frm As New frmCompactDatabase
            frm.ShowDialog()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub mnuMoveDatabaseFile_Click(sender As Object, e As EventArgs) Handles mnuMoveDatabaseFile.Click
        Try
            Dim frm As New frmMoveDatabaseFile
            frm.ShowDialog()
            ' Moving the file changes where the projects are read from, so the list is rebuilt
            ' even if the move was cancelled.
            LoadRecentProjects()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub mnuCopyAccessToSqlServer_Click(sender As Object, e As EventArgs) Handles mnuCopyAccessToSqlServer.Click
        Try
            Dim frm As New frmCopyAccessToSqlServer
            frm.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub mnuSwitchToSqlServer_Click(sender As Object, e As EventArgs) Handles mnuSwitchToSqlServer.Click
        ' The list reloads only when the switch reports success. Otherwise it still shows the
        ' database in use.
        If SwitchToSqlServer() Then LoadRecentProjects()
    End Sub

    Private Sub mnuSwitchToAccess_Click(sender As Object, e As EventArgs) Handles mnuSwitchToAccess.Click
        If SwitchToAccess() Then LoadRecentProjects()
    End Sub

    Private Sub mnuCreateVbtocsClean_Click(sender As Object, e As EventArgs) Handles mnuCreateVbtocsClean.Click
        Try
            Dim frm As New frmCreateVbtocsClean
            frm.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
#End Region

#Region "Developer"
    Private Sub mnuCompileVB_Click(sender As Object, e As EventArgs) Handles mnuCompileVB.Click
        Try
            Dim projectGroupId As Integer = PickProjectGroup()
            If projectGroupId = 0 Then Exit Sub
            ' Keyed by project file name. A file that appears under several project Ids in the
            ' list is compiled once, with the version of the first Id met.
            Dim fileNames As New Dictionary(Of String, VisualStudioVersionEnum)
            Dim projects As Dictionary(Of Integer, VisualStudioVersionEnum) = GetProjectsInProjectGroup(projectGroupId)
            For Each projectId As Integer In projects.Keys
                ' The project's Name column holds the project file path, which becomes the key.
                Dim fileName As String = CStr(GetRow("Project", projectId)("Name"))
                If Not fileNames.ContainsKey(fileName) Then fileNames.Add(fileName, projects(projectId))
            Next
            Dim frm As New frmCompileVB
            frm.FileNames = fileNames
            frm.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub mnuLocks_Click(sender As Object, e As EventArgs) Handles mnuLocks.Click
        Try
            Dim frm As New frmLocks
            frm.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub mnuLineFixHistory_Click(sender As Object, e As EventArgs) Handles mnuLineFixHistory.Click
        Try
            Dim id As String = InputBox("Compiler error id:", "Line Fix History")
            ' Cancelling the box returns an empty string. That string, like any other non-numeric
            ' text, is not numeric, so no window opens.
            If Not IsNumeric(id) Then Exit Sub
            Dim frm As New frmLineFixHistory(CInt(id))
            frm.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub mnuEvaluateTargetTypes_Click(sender As Object, e As EventArgs) Handles mnuEvaluateTargetTypes.Click
        Try
            Dim frm As New frmEvaluateTargetTypes
            frm.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
#End Region

#Region "Help"
    Private Sub mnuUnlock_Click(sender As Object, e As EventArgs) Handles mnuUnlock.Click
        UnlockProgram()
        ' Refreshed whatever the unlock outcome, so the status bar always matches the current
        ' licence state.
        ShowLicenceState()
    End Sub

    Private Sub mnuBuy_Click(sender As Object, e As EventArgs) Handles mnuBuy.Click
        BuyProgram()
    End Sub

    Private Sub mnuWebsite_Click(sender As Object, e As EventArgs) Handles mnuWebsite.Click
        LorneRexWebsite()
    End Sub

    Private Sub mnuAbout_Click(sender As Object, e As EventArgs) Handles mnuAbout.Click
        Try
            Dim frm As New frmAbout
            frm.ShowDialog()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
#End Region

End Class
