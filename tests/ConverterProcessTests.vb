Imports System.Windows.Forms
Imports vbtocs

''' <summary>
''' The converter process: ModCommon.CallConverter starts vbtocsexe.exe, which sends its conversion
''' events and SQL to a window of this process through the WindowMessages stand-in.
''' </summary>
Public Class ConverterProcessTests

    ''' <summary>
    ''' Decodes the messages as frmCheckingStatus.WndProc does, and answers SQL as it does.
    ''' </summary>
    Private Class RecordingForm
        Inherits Form
        ''' <summary>
        ''' Events gets one entry per VBTOCS_MSG, formatted as event type|object1|object2|message.
        ''' Messages records every id in the vbtocs range in arrival order.
        ''' </summary>
        Public ReadOnly Events As New List(Of String)
        Public ReadOnly Messages As New List(Of Integer)
        ''' <summary>
        ''' These fields hold text across messages. Each START message clears one string, each
        ''' OBJ1/OBJ2/MSG message appends one character, and VBTOCS_MSG takes a snapshot of all of
        ''' them.
        ''' </summary>
        Private m_EventType As Integer
        Private object1, object2, m_Message As String

        Protected Overrides Sub WndProc(ByRef m As Message)
            ' The payload is read from LParam, or from WParam when LParam is 0. ExtractMessageData
            ' then splits it into a key and a character code.
            Dim lParam As Integer = m.LParam.ToInt32
            If lParam = 0 Then lParam = m.WParam.ToInt32
            Dim key, charCode As Integer
            ExtractMessageData(lParam, key, charCode)
            If m.Msg >= VBTOCS_MSG AndAlso m.Msg <= VBTOCS_MSG_GET_ASSEMBLY_ID Then Messages.Add(m.Msg)
            Select Case m.Msg
                Case VBTOCS_MSG : Events.Add(CType(m_EventType, ConversionEventType).ToString & "|" & object1 & "|" & object2 & "|" & m_Message)
                Case VBTOCS_MSG_START_OBJ1 : object1 = ""
                ' One character comes per message, so the non-ASCII names in this test cross the
                ' process boundary character by character.
                Case VBTOCS_MSG_OBJ1 : object1 &= Chr(charCode)
                Case VBTOCS_MSG_START_OBJ2 : object2 = ""
                Case VBTOCS_MSG_OBJ2 : object2 &= Chr(charCode)
                Case VBTOCS_MSG_START_MSG : m_Message = ""
                Case VBTOCS_MSG_MSG : m_Message &= Chr(charCode)
                Case VBTOCS_MSG_EVENT : m_EventType = charCode
                ' SQL requests are answered from this process's database, using the lParam the
                ' converter sent.
                Case VBTOCS_MSG_EXECSQL : RemoteExecuteSql(lParam)
                Case VBTOCS_MSG_EXECSQL_RETURN_DATATABLE : RemoteExecuteSqlReturnDataTable(lParam)
            End Select
            MyBase.WndProc(m)
        End Sub
    End Class

    <Fact>
    Public Sub CheckingAProjectInTheConverterProcessSendsItsEventsToTheWindow()
        ' The settings are temporary, with the product neither registered nor expired.
        Dim dir As String = StartupTests.UseTempSettings(registered:=False, expired:=False)
        InitializeDllData()
        ' Only this process's database knows the project, so the converter learns its file only
        ' through the SQL the window answers.
        Dim projectDir As String = Path.Combine(dir, "Prüfung")
        ' The folder, project and source names contain ü and ö. The project row exists only in
        ' this process's database, because InsertOrFindProject runs here.
        Directory.CreateDirectory(projectDir)
        Dim fileName As String = Path.Combine(projectDir, "Prüfung.vbproj")
        File.WriteAllText(fileName, "<Project ToolsVersion=""4.0"" xmlns=""http://schemas.microsoft.com/developer/msbuild/2003""><PropertyGroup><OutputType>Library</OutputType><RootNamespace>Pruefung</RootNamespace><AssemblyName>Pruefung</AssemblyName><TargetFrameworkVersion>v4.0</TargetFrameworkVersion></PropertyGroup><ItemGroup><Reference Include=""System"" /></ItemGroup><ItemGroup><Compile Include=""Größe.vb"" /></ItemGroup></Project>")
        File.WriteAllText(Path.Combine(projectDir, "Größe.vb"), "Public Module Größe" & vbCrLf & "    Public Function Fläche(a As Integer) As Integer" & vbCrLf & "        Return a * a" & vbCrLf & "    End Function" & vbCrLf & "End Module" & vbCrLf)
        Dim projectId As Integer = InsertOrFindProject(fileName, VisualStudioVersionEnum.VS2010)

        ' The listener starts before the converter does.
        WindowMessages.StartMessageListener()
        Using form As New RecordingForm
            form.Show()
            Dim failureReason As ProblemTypes
            Dim converter As Process = CallConverter(projectId, form.Handle.ToInt32, "F", failureReason)
            Assert.NotNull(converter)
            ' DoEvents pumps the window's messages so WndProc runs while the converter works. The
            ' wait is bounded at three minutes, and a converter still running after that is
            ' killed. The final DoEvents drains messages posted just before the converter exited.
            Dim timeout As Date = Now.AddMinutes(3)
            Do Until converter.HasExited OrElse Now > timeout
                Application.DoEvents()
                Threading.Thread.Sleep(5)
            Loop
            If Not converter.HasExited Then converter.Kill()
            Application.DoEvents()

            Assert.Contains(CInt(VBTOCS_MSG_EXECSQL_RETURN_DATATABLE), form.Messages)
            ' "5" matches the five lines of Größe.vb.
            Assert.Contains("FileParsed|Größe.vb|5|", form.Events)
            Assert.Equal("DoneChecking|||", form.Events.Last)
        End Using
    End Sub

    <Fact>
    Public Sub CallConverterGivesTheReasonTheConverterCantStart()
        Dim dir As String = StartupTests.UseTempSettings(registered:=False, expired:=False)
        InitializeDllData()
        Dim failureReason As ProblemTypes
        ' No file exists at this path, so CallConverter returns Nothing and sets the reason.
        Dim projectId As Integer = InsertOrFindProject(dir & "Missing.vbproj", VisualStudioVersionEnum.VS2010)
        Assert.Null(CallConverter(projectId, 1, "F", failureReason))
        Assert.Equal(ProblemTypes.Project_File_Not_Found, failureReason)

        Dim exe As String = ConverterFileName()
        ' With the executable moved away, the reason is Missing_Assembly. Finally moves it back
        ' even if an assertion fails, so later tests still find it.
        File.Move(exe, exe & ".moved")
        Try
            Assert.Null(CallConverter(New List(Of Integer), 1, "R", failureReason))
            Assert.Equal(ProblemTypes.Missing_Assembly, failureReason)
        Finally
            File.Move(exe & ".moved", exe)
        End Try
    End Sub

End Class
