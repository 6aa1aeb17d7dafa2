Imports vbtocs

''' <summary>
''' The program's start (modStartup.StartProgram, run by My.Application before frmMain shows).
''' </summary>
Public Class StartupTests

    ''' <summary>
    ''' A settings file and database folder of its own; returns the folder, ending in a separator.
    ''' The converter processes use the machine's database, which the program has made when it
    ''' first started; it is made here, so no converter makes it, or is stopped making it, in a test.
    ''' One left on this machine without tables, by a converter stopped making it, is made again.
    ''' </summary>
    Friend Shared Function UseTempSettings(registered As Boolean, expired As Boolean) As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "vbtocs" & Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(dir)
        ApplicationSettings.SettingsFileName = dir & "Settings.xml"
        ApplicationSettings.DatabaseLocation = ""
        Using con = ModOleDb.NewOpenConnection(), cmd As New Mono.Data.Sqlite.SqliteCommand("SELECT count(*) FROM sqlite_master WHERE name = 'Project'", con)
            If CInt(cmd.ExecuteScalar()) = 0 Then File.Delete(ModOleDb.DatabaseFileName())
        End Using
        If Not File.Exists(ModOleDb.DatabaseFileName()) Then ModOleDb.NewOpenConnection().Close()
        ApplicationSettings.DatabaseLocation = dir
        ApplicationSettings.Registered = registered
        ApplicationSettings.IsExpiredSubscription = expired
        ApplicationSettings.SaveSettings()
        Return dir
    End Function

    <Fact>
    Public Sub StartProgram_LoadsSettingsOpensDatabaseAndQueuesTheCommandLine()
        Dim dir As String = UseTempSettings(registered:=False, expired:=False)
        ' Changed after saving, so only loading the file brings the saved values back.
        ApplicationSettings.DatabaseLocation = ""
        ApplicationSettings.Registered = True

        modStartup.StartProgram({"OPEN:Nightly List", "CONVERT_ALL"})

        Assert.Equal(dir, ApplicationSettings.DatabaseLocation)
        Assert.Equal(ConnectionState.Open, ModOleDb.Con.State)
        Assert.True(File.Exists(dir & "vbtocs2.mdb"))
        Assert.Equal(CInt(ProblemSeverity.High), CInt(CType(modVbtocs.ProblemTypeRows(CInt(ProblemTypes.On_Error_Resume_Next)), DataRow)("ProblemSeverityId")))
        Assert.True(ModCommon.IsTrialVersion)
        Assert.True(modVbtocs.HasCommandLineArguments)
        Dim first = modVbtocs.Commands.Dequeue()
        Assert.Equal("OPEN", first.Name)
        Assert.Equal("Nightly List", first.Options(0))
        Assert.Equal("CONVERT_ALL", modVbtocs.Commands.Dequeue().Name)
    End Sub

    <Fact>
    Public Sub StartProgram_RegisteredIsFullVersionUnlessTheSubscriptionExpired()
        UseTempSettings(registered:=True, expired:=False)
        modStartup.StartProgram(New String() {})
        Assert.False(ModCommon.IsTrialVersion)
        Assert.False(modVbtocs.HasCommandLineArguments)
        Assert.Empty(modVbtocs.Commands)

        UseTempSettings(registered:=True, expired:=True)
        modStartup.StartProgram(New String() {})
        Assert.True(ModCommon.IsTrialVersion)
    End Sub

End Class
