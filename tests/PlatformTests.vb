Imports System.Reflection
Imports System.Windows.Forms
Imports vbtocs

''' <summary>
''' Jobs that rest on this machine's paths, line ends and process names: the target folder check,
''' the snippet converter's lines, and the conversion client's start and stop.
''' </summary>
Public Class PlatformTests
    Implements IDisposable

    ''' <summary>Calls the form's method, or reads its field or property.</summary>
    Private Shared Function Member(form As Form, name As String, ParamArray args As Object()) As Object
        ' Tries a non-public method with args, then a field, then a property. Callers use the
        ' Object result by late binding, for example .Text or .Enabled.
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
        Dim method As MethodInfo = form.GetType.GetMethod(name, flags)
        If method IsNot Nothing Then Return method.Invoke(form, args)
        Dim field As FieldInfo = form.GetType.GetField(name, flags)
        Return If(field IsNot Nothing, field.GetValue(form), form.GetType.GetProperty(name, flags).GetValue(form))
    End Function

    ''' <summary>The client tests leave the program on the SQL Server stand-in.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseDatabase()
        ApplicationSettings.IsSqlServer = False
    End Sub

    <Fact>
    Public Sub IsValidPath_TakesThisMachinesFoldersAndWindowsOnesButNotBadCharacters()
        ' A folder under this machine's temp path, with the platform's own separator.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "App_CSharp") & Path.DirectorySeparatorChar
        Assert.True(IsValidPath(folder))
        ' Windows drive paths and UNC paths must be accepted on any platform.
        Assert.True(IsValidPath("C:\src\App_CSharp\"))
        Assert.True(IsValidPath("\\server\share\App_CSharp\"))
        ' The pipe character makes an otherwise valid path invalid.
        Assert.False(IsValidPath(folder & "a|b" & Path.DirectorySeparatorChar))
    End Sub

    <Fact>
    Public Sub SnippetConverter_ConvertsEveryLineOfLfAndCrText()
        StartupTests.UseTempSettings(registered:=False, expired:=False)
        ' The snippet converter needs settings and an open database.
        Assert.True(OpenDatabase())
        Dim vb As String = String.Join(vbLf, {"Public Class Account", "    Private _total As Integer",
            "    Public Function Add(ByVal a As Integer, ByVal b As Integer) As Integer", "        _total = a + b",
            "        Return _total", "    End Function", "End Class"})
        Using frm As New frmSnippetConverter
            frm.Show()
            Member(frm, "cboVersion").Text = "2019"
            Dim results As New List(Of String)
            ' The same seven lines are fed with CRLF, LF and CR line ends. Each must report 7
            ' converted lines and produce identical C#.
            For Each text As String In {vb.Replace(vbLf, vbCrLf), vb, vb.Replace(vbLf, vbCr)}
                Member(frm, "seVb").Text = text
                Member(frm, "Convert")
                results.Add(Member(frm, "seCSharp").Document.Text)
                Assert.StartsWith("7 lines converted", Member(frm, "ToolStripStatusLabel1").Text)
            Next
            Assert.Contains("public int Add(int a, int b)", results(0))
            ' Every result must equal the CRLF result.
            Assert.All(results, Sub(cs) Assert.Equal(results(0), cs))
        End Using
    End Sub

    <Fact>
    Public Sub ConversionClient_StartsWithFreshSettings()
        StartupTests.UseTempSettings(registered:=False, expired:=False)
        Using frm As New frmConversionClient
            frm.Show()
            ' The handler is called with Nothing for both the sender and the event args. An
            ' enabled Timer1 shows that the client started.
            Member(frm, "llStartConversionClient_LinkClicked", Nothing, Nothing)
            Assert.True(Member(frm, "Timer1").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ConversionClient_StopEndsTheConvertersItStarted()
        StartupTests.UseTempSettings(registered:=False, expired:=False)
        ' The listener is started before any converter is launched.
        WindowMessages.StartMessageListener()
        Using frm As New frmConversionClient
            frm.Show()
            Dim groupId As Integer = GetOrInsertProjectGroupNamed("Two")
            InsertProjectGroupProject(groupId, "c:\src\A\A.vbproj")
            ExecSql("UPDATE Project SET VSVersion = '2010'")
            ' Starts a run for the one-project group so that polling finds work.
            ExecSql("EXEC dbo.StartMccRun " & groupId)
            ' The converters wait for the window, which handles no message until Stop.
            Member(frm, "PollDatabase")
            ' The keys of ActiveProcesses are the process ids of the converters this client
            ' started; 2 are expected.
            Dim converters As Integer() = CType(Member(frm, "ActiveProcesses"), IDictionary).Keys.Cast(Of Integer).ToArray
            Assert.Equal(2, converters.Length)

            Member(frm, "llStopConversionClient_LinkClicked", Nothing, Nothing)
            ' Stop must end each of those processes, so none of their ids is still running.
            Assert.Empty(Process.GetProcesses.Where(Function(p) converters.Contains(p.Id)))
        End Using
    End Sub

End Class
