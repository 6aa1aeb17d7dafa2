Imports vbtocs

''' <summary>
''' Faults found by using the desktop program's windows.
''' </summary>
Public Class UiChecksTests

    <Fact>
    Public Sub SnippetConverter_OpensWithTheScriptTypeSavedInTheLastRun()
        StartupTests.UseTempSettings(registered:=False, expired:=False)
        ApplicationSettings.SaveAppSetting(SettingsField.ScriptIsAspNet, True)
        Dim frm As New frmSnippetConverter
        Try
            frm.Show()
            Assert.True(ApplicationSettings.ScriptIsAspNet)
        Finally
            frm.Close()
            ApplicationSettings.ScriptIsAspNet = False
        End Try
    End Sub

End Class
