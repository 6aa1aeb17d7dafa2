Imports vbtocs

''' <summary>
''' Faults found by using the desktop program's windows.
''' </summary>
Public Class UiChecksTests

    <Fact>
    Public Sub SnippetConverter_OpensWithTheScriptTypeSavedInTheLastRun()
        StartupTests.UseTempSettings(registered:=False, expired:=False)
        ' The setting is saved as True before the form exists, so the assertion passes only if
        ' showing the form leaves that saved choice in place.
        ApplicationSettings.SaveAppSetting(SettingsField.ScriptIsAspNet, True)
        Dim frm As New frmSnippetConverter
        Try
            frm.Show()
            Assert.True(ApplicationSettings.ScriptIsAspNet)
        Finally
            frm.Close()
            ' ApplicationSettings is shared between tests, so the value is put back to False even
            ' when the assertion fails.
            ApplicationSettings.ScriptIsAspNet = False
        End Try
    End Sub

    ''' <summary>
    ''' The checking screen of a new project, in a database of its own, with the given after-checking
    ''' choice.
    ''' </summary>
    Private Shared Function NewCheckingScreen(afterChecking As AfterCheckingActionType) As frmCheckingStatus
        ' The after-checking choice is set before the screen is constructed, so it is already in
        ' place whenever the form reads it.
        StartupTests.UseTempSettings(registered:=False, expired:=False)
        ModOleDb.OpenDatabase()
        ApplicationSettings.AfterCheckingForProblemsAction = afterChecking
        ' InsertOrFindProject reuses the row for this path or inserts one. The explicit VS2010
        ' version means the project file is never read, and the ".vbproj" ending lets
        ' InsertProject derive "A.csproj".
        Return New frmCheckingStatus(InsertOrFindProject("c:\src\A\A.vbproj", VisualStudioVersionEnum.VS2010), "c:\src\A\A.vbproj")
    End Function

    <Fact>
    Public Sub CheckingScreen_KeepsConvertOffWhenACriticalProblemIsFound()
        Dim frm As frmCheckingStatus = NewCheckingScreen(AfterCheckingActionType.Prompt_For_Review)
        Try
            frm.Show()
            ' The problem is reported before DoneChecking, so the Convert button is judged as it
            ' stands after checking ends with that problem recorded.
            frm.CheckCodeEventHandler(ConversionEventType.ConversionProblem, ProblemTypes.No_VB_Files_in_Project, Nothing, "")
            frm.CheckCodeEventHandler(ConversionEventType.DoneChecking, Nothing, Nothing, "")
            Assert.False(frm.Controls.Find("btnConvert", True)(0).Enabled)
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CheckingScreen_ItsFirstAfterCheckingChoiceSavesPromptForReview()
        Dim frm As frmCheckingStatus = NewCheckingScreen(AfterCheckingActionType.Automatically_Review_Problems)
        Try
            frm.Show()
            ' The screen started on Automatically_Review_Problems, so picking the first entry is a
            ' visible change to the saved setting.
            CType(frm.Controls.Find("cboAfterChecking", True)(0), Windows.Forms.ComboBox).SelectedIndex = 0
            Assert.Equal(AfterCheckingActionType.Prompt_For_Review, ApplicationSettings.AfterCheckingForProblemsAction)
        Finally
            frm.Close()
            ApplicationSettings.AfterCheckingForProblemsAction = AfterCheckingActionType.Prompt_For_Review
        End Try
    End Sub

    <Fact>
    Public Sub SnippetConverter_CodeLoadedFromTheClipboardStaysWhenThePaneIsClicked()
        StartupTests.UseTempSettings(registered:=False, expired:=False)
        Dim code As String = "Public Class A" & vbCrLf & "End Class"
        ' Clipboard.SetText throws unless the test thread runs in a single-threaded apartment.
        System.Windows.Forms.Clipboard.SetText(code)
        Dim frm As New frmSnippetConverter
        Try
            frm.Show()
            Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
            ' The private handlers are invoked through reflection with the form as sender: the
            ' clipboard load first, then the pane click that must not lose the loaded text.
            frm.GetType.GetMethod("ClipboardToolStripMenuItem_Click", flags).Invoke(frm, {frm, EventArgs.Empty})
            frm.GetType.GetMethod("seVb_Click", flags).Invoke(frm, {frm, EventArgs.Empty})
            ' seVb is read as a non-public property, and its Text must equal the clipboard text
            ' exactly, line break included.
            Assert.Equal(code, frm.GetType.GetProperty("seVb", flags).GetValue(frm).Text)
        Finally
            frm.Close()
        End Try
    End Sub

End Class
