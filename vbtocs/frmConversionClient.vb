Option Strict Off
Option Explicit On
Imports vbtocs.ModDatabase
Public Class frmConversionClient
    Dim ConversionClientRunning As Boolean = False

    Const MaxProjectsPerProcess As Integer = 200
    Dim IsConverting As Boolean = False
    Private RunId As Integer
    Private Class ProjectConversion
        Public HasCriticalProblem As Boolean
        Public PctDone As Integer
        Public Checking As Boolean = False
    End Class

    Private Class ConversionEvent
        Public message As String
        Public eventType As ConversionEventType
        Public object1 As String
        Public object2 As String
    End Class

    Private Structure ProjectGroup
        ' a projectgroup is just a collection of projects that have the same mscssccinfo
        ' so they only have to be checkedin or checked out with one command
        Public VSVersion As VisualStudioVersionEnum
        Public ProjectIds As ArrayList
    End Structure
    ' these could be by mccrun
    Dim ActiveProcesses As New Dictionary(Of Integer, VisualStudioVersionEnum)  ' processid - vsversion
    Dim ProjectsPerProcess As New Dictionary(Of Integer, Integer)    ' processid, nbr projects processed
    Dim ListViewItemForProcess As New Dictionary(Of Integer, ListViewItem)    ' processid - listviewitem of process
    Dim ProjectConversions As New Dictionary(Of Integer, ProjectConversion)   ' projectid, stuff about conversion of project
    Dim ProjectConversionEvent As New Dictionary(Of Integer, ConversionEvent)  ' projectid - msg

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub CreateProcesses()
        If Not IsConverting Then Return
        ' make sure we have the right number of processes running that want to converting something
        Dim sSql As String = "select vsversion, COUNT(*) from dbo.mccproject " & _
        "where status = 'not started' " & _
        "group by vsversion order by COUNT(*) desc"
        Dim colVs As New List(Of String)
        For Each datarow As DataRow In ModDatabaseCommon.ExecSqlReturnDataRows(sSql)
            colVs.Add(datarow.Item(0))
        Next
        If colVs.Count = 0 Then Return ' no work to do
        Dim j As Integer = 0 ' which vs we are looking at
        ' create some more processes if we need them
        For i As Integer = ActiveProcesses.Count To ApplicationSettings.NbrParallelProcesses - 1
            Dim vs As VisualStudioVersionEnum = ModCommon.VisualStudioVersionFromString(colVs(j))

            Dim problemtypes As ModCommon.ProblemTypes
            Dim aProcess As Process = CallConverter(New List(Of Integer), Handle.ToInt32, "R", problemtypes)
            If Not aProcess Is Nothing Then
                Dim processId As Integer = aProcess.Id
                If Not ActiveProcesses.ContainsKey(processId) Then
                    ActiveProcesses.Add(processId, vs)
                End If
                If Not ProjectsPerProcess.ContainsKey(processId) Then
                    ProjectsPerProcess.Add(processId, 0)
                End If
            End If
            j += 1 ' get the next vs version
            If j > colVs.Count - 1 Then j = 0 ' recycle
        Next
    End Sub

    Private Sub UpdateStatus(ByVal msg As String)
        sbpConverting.Text = msg
    End Sub

    Private Function GetProjectConversion(ByVal projectId As Integer) As ProjectConversion
        If Not ProjectConversions.ContainsKey(projectId) Then
            ProjectConversions.Add(projectId, New ProjectConversion)
        End If
        Return ProjectConversions(projectId)
    End Function

    Public Sub ConversionEventHandler(ByVal projectId As Integer, ByVal eventtype As ConversionEventType, ByVal obj1 As Object, ByVal obj2 As Object, ByVal msg As String)
        Try
            Dim conversion As ProjectConversion = GetProjectConversion(projectId)

            Select Case eventtype
                Case ConversionEventType.StatusMessage
                    sbpConverting.Text = msg

                    ' we started a project and shortly after are informed that it exceeded the trial period
                    '  we're not to bother to convert it and we need to go on to another project
                Case ConversionEventType.TrialLimitExceeded
                    ProjectConversions.Remove(projectId)  ' a pct done event may have been current when this got done, so we just remove it
                    ProjectDoneConverting(projectId) ' will still come back as done though
                    ' you can get a conversion exception and a converting done due to the conversion exception.  
                    ' you can also get a conversion exception all by itself
                Case ConversionEventType.Exception
                    InsertException(projectId, msg)

                Case ConversionEventType.ConversionDone
                    ProjectConversions.Remove(projectId) ' a pct done event may have been current when this got done, so we just remove it
                    ProjectDoneConverting(projectId)

                    ' start a checkcode
                Case ConversionEventType.StartChecking
                    conversion.HasCriticalProblem = False
                    ' we're done checking the code, and if we got a critical problem,
                    '  we can end this conversion as if it were done
                Case ConversionEventType.DoneChecking
                    conversion.Checking = False
                    If conversion.HasCriticalProblem Then
                        ProjectConversions.Remove(projectId) ' a pct done event may have been current when this got done, so we just remove it
                        ProjectDoneConverting(projectId)
                    End If
                    ' keep track during a checkcode, if any of the problems found were severity 1 critical, we'll tell doneconverting to go to the next project
                Case ConversionEventType.ConversionProblem
                    Dim problemtypeid As Integer = CInt(obj1)
                    Dim problemtyperow As DataRow = ProblemTypeRows(problemtypeid)
                    If problemtyperow Is Nothing Then
                        ShouldntGetHere()
                    Else
                        ' severity 1 is critical, skip out of the project
                        If CInt(problemtyperow("ProblemSeverityId")) = 1 Then
                            conversion.HasCriticalProblem = True
                        End If
                    End If
                    ' we use pct done to update the process's row in the list
                Case ConversionEventType.PctDone
                    If conversion.Checking Then Return ' don't record pct done while we're checking code
                    Dim currentProjectPctDone As Integer = CInt(CDbl(obj1) * 100)
                    Dim processId As Integer = CInt(obj2)
                    UpdatePctDone(projectId, processId, currentProjectPctDone)
                Case ConversionEventType.ConversionNote
                Case ConversionEventType.ErrorConvertingToTargetLanguage
                Case ConversionEventType.ErrorFixingCompilerError
                Case ConversionEventType.AbortConversion
                Case ConversionEventType.ProjectConverted
            End Select
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    Private Sub UpdatePctDone(ByVal projectId As Integer, ByVal processId As Integer, ByVal currentProjectPctDone As Integer)
        If ListViewItemForProcess.ContainsKey(processId) Then
            ListViewItemForProcess(processId).SubItems.Item(3).Text = currentProjectPctDone & "%"
        End If
    End Sub
    Private Sub InsertException(ByVal projectId As Integer, ByVal msg As String)
        ExecSql(String.Format("exec insertmccexception {0},{1},{2}", RunId, projectId, SqlString(msg)))
    End Sub
    Private Sub ProjectDoneConverting(ByVal projectId As Integer)
        ExecSql(String.Format("exec ProjectDoneConverting {0},{1}", RunId, projectId))
    End Sub

    Private Sub ConfigureScreenAfterAllConversions()
        sbpConverting.Text = ""

        Timer1.Enabled = False
        Me.Refresh()
        Application.DoEvents()
    End Sub
#Region "Message Hook"
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        Try
            ' why is lparam the data and wparam the handle?  doesn't that seem backwards?
            Dim Data As Integer = m.LParam.ToInt32
            Dim Handle As Integer = m.WParam.ToInt32
            If Data = 0 AndAlso Handle <> 0 Then
                Data = Handle
            End If

            Dim nMsg As Integer = m.Msg

            Select Case nMsg
                Case 23478
                    Dim projectId As Integer = Data

                    With ProjectConversionEvent(projectId)
                        ConversionEventHandler(projectId, .eventType, .object1, .object2, .message)
                        ProjectConversionEvent.Remove(projectId)
                    End With

                Case 23479
                    Dim projectId As Integer = Data
                    If Not ProjectConversionEvent.ContainsKey(projectId) Then
                        ProjectConversionEvent.Add(projectId, New ConversionEvent)
                    End If
                    ProjectConversionEvent(projectId).object1 = ""
                Case 23480
                    Dim projectId As Integer
                    Dim byteReceived As Integer
                    ExtractMessageData(Data, projectId, byteReceived)
                    ProjectConversionEvent(projectId).object1 &= Chr(byteReceived)
                Case 23482
                    Dim projectId As Integer = Data
                    ProjectConversionEvent(projectId).object2 = ""
                Case 23483
                    Dim projectId As Integer
                    Dim byteReceived As Integer
                    ExtractMessageData(Data, projectId, byteReceived)
                    ProjectConversionEvent(projectId).object2 &= Chr(byteReceived)

                Case 23485
                    Dim projectId As Integer = Data
                    ProjectConversionEvent(projectId).message = ""
                Case 23486
                    Dim projectId As Integer
                    Dim byteReceived As Integer
                    ExtractMessageData(Data, projectId, byteReceived)
                    ProjectConversionEvent(projectId).message &= Chr(byteReceived)
                Case 23488
                    Dim projectId As Integer
                    Dim byteReceived As Integer
                    ExtractMessageData(Data, projectId, byteReceived)
                    ProjectConversionEvent(projectId).eventType = byteReceived

                Case 23489
                    Dim projectid As Integer = Data
                    ProcessNewProjectId(projectid)
                Case 23491
                    Dim processid As Integer = Data
                    ProvideProjectIdToProcess(processid)

                Case 23492
                    RemoteExecuteSql(Data)
                Case 23493
                    RemoteExecuteSqlReturnDataTable(Data)
                Case 23494
                    ProvideRequestedAssemblyId(Data)
            End Select

            MyBase.WndProc(m)

        Catch exception As Exception
            HandleException(exception)
            MyBase.WndProc(m)
        End Try
    End Sub
#End Region
    Private Sub RemoveListViewItemForProcess(ByVal processId As Integer)
        Try
            If ListViewItemForProcess.ContainsKey(processId) Then
                Dim lvi As ListViewItem = ListViewItemForProcess(processId)
                lvProcesses.Items.Remove(lvi)
                ListViewItemForProcess.Remove(processId)
            End If
        Catch exception As Exception
            HandleException(exception)
        End Try
    End Sub
    Private Sub ProvideProjectIdToProcess(ByVal processId As Integer)
        Try
            If Not ActiveProcesses.ContainsKey(processId) Then
                Return
            End If
            Dim vs As VisualStudioVersionEnum = ActiveProcesses(processId)
            ExecSql(String.Format("EXEC GetProjectIdToConvert {0},{1},{2},{3}", processId, SqlString(Computer), RunId, VisualStudioVersionToString(vs)))

            Dim projectid As Integer = ExecSqlReturnFirstInt(String.Format("select top 1 projectid from mccassignedproject where mccrunid = {0} and machine = {1} and processid = {2}", RunId, SqlString(Computer), processId), Nothing)
            If projectid <> 0 Then
                ProjectsPerProcess(processId) += 1
            Else
                ActiveProcesses.Remove(processId)
                RemoveListViewItemForProcess(processId)
                CreateProcesses()
                If Not IsConverting Then Return ' nothing left to convert
            End If

            ' give it to the process regardless so the process won't hang waiting
            modVbtocs.ProvideProjectIdToProcess(processId, projectid)
            If projectid <> 0 Then
                Dim projectNickname As String = ""
                Dim version As String = ""
                Dim nMsg As String = "0%"
                GetProjectNameVersion(projectid, projectNickname, version)
                ' reuse the listviewitem if we can
                Dim lvi As ListViewItem = Nothing
                If ListViewItemForProcess.ContainsKey(processId) Then
                    lvi = ListViewItemForProcess(processId)
                End If

                If lvi Is Nothing Then
                    lvi = New ListViewItem(processId)
                    lvi.SubItems.Add("")
                    lvi.SubItems.Add("")
                    lvi.SubItems.Add("")
                    lvProcesses.Items.Add(lvi)
                    If Not ListViewItemForProcess.ContainsKey(processId) Then
                        ListViewItemForProcess.Add(processId, lvi)
                    End If
                End If

                lvi.Tag = projectid

                lvi.SubItems(1).Text = projectNickname
                lvi.SubItems(2).Text = version
                lvi.SubItems(3).Text = nMsg

            End If

        Catch exception As Exception
            HandleException(exception)
        End Try
    End Sub

    Private Sub ProcessNewProjectId(ByVal projectId As Integer)
        GetProjectConversion(projectId).Checking = True
    End Sub
    Private Sub udProcesses_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles udProcesses.ValueChanged
        Try
            If _loading Then Return

            ApplicationSettings.NbrParallelProcesses = Convert.ToInt32(CType(sender, NumericUpDown).Value)
            ApplicationSettings.SaveSettings()
            CreateProcesses()
        Catch exception As Exception
            HandleException(exception)
        End Try
    End Sub
    Private _loading As Boolean = True
    Private Sub frmConversionClient_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _loading = True
        Me.Text = "Conversion Client - " & Computer

        txtPath.Text = ApplicationSettings.ClientPathToExecutables
        chkCopyExecutables.Checked = ApplicationSettings.ClientCopyExecutablesIfChanged
        udProcesses.Value = ApplicationSettings.NbrParallelProcesses
        If Not ApplicationSettings.IsSqlServer Then
            ApplicationSettings.IsSqlServerLocal = False
            ApplicationSettings.SaveSettings()
            SwitchToSqlServer()
        End If
        UpdateStatus("Ready")

        _loading = False
    End Sub

    Private Sub chkCopyExecutables_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCopyExecutables.CheckedChanged
        ' copy executable changed
        If Not _loading Then
            If chkCopyExecutables.Checked <> ApplicationSettings.ClientCopyExecutablesIfChanged Then
                ApplicationSettings.ClientCopyExecutablesIfChanged = chkCopyExecutables.Checked
                ApplicationSettings.SaveSettings()
            End If
        End If
    End Sub

    Private Sub txtPath_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPath.Leave
        If txtPath.Text.Trim <> ApplicationSettings.ClientPathToExecutables Then
            ApplicationSettings.ClientPathToExecutables = txtPath.Text.Trim
            ApplicationSettings.SaveSettings()
        End If
    End Sub

    Private Sub llStartConversionClient_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llStartConversionClient.LinkClicked
        lvProcesses.Items.Clear()
        llStartConversionClient.Enabled = False
        llStopConversionClient.Enabled = True
        CopyExecutablesIfChanged()
        Timer1.Enabled = True
    End Sub


    Private Sub StopConversionClient()
        UpdateStatus("Conversion client stopping...")
        Application.DoEvents()
        StopConversions()
        Timer1.Enabled = False
        ConversionClientRunning = False
        llStartConversionClient.Enabled = True
        llStopConversionClient.Enabled = False
        UpdateStatus("Conversion client stopped")
    End Sub

    Private Sub StopConversions()
        KillConversionProcesses()
        lvProcesses.Items.Clear()
        RunId = 0
        IsConverting = False
        ActiveProcesses = New Dictionary(Of Integer, VisualStudioVersionEnum)  ' processid - vsversion
        ProjectsPerProcess = New Dictionary(Of Integer, Integer)    ' processid, nbr projects processed
        ListViewItemForProcess = New Dictionary(Of Integer, ListViewItem)    ' processid - listviewitem of process
        ProjectConversions = New Dictionary(Of Integer, ProjectConversion)

    End Sub

    Private Sub PollDatabase()
        If IsConverting Then
            UpdateStatusWithDots("Converting")
            ' if the run has ended, stop all converting projects 
            If IsRunDone() Then
                StopConversions()
            End If
        Else
            UpdateStatusWithDots("Polling")
            ' just starting out, is there a run we should be working on?
            RunId = GetNewRunId()
            If RunId <> 0 Then
                CopyExecutablesIfChanged()
                UpdateStatus("Starting Conversions")
                IsConverting = True
                CreateProcesses()
            End If
        End If
    End Sub
    Private Sub UpdateStatusWithDots(ByVal word As String)
        Static j As Integer = 0
        j += 1
        If j > 5 Then
            j = 1
        End If
        Dim sDots As String = word & " "

        For i As Integer = 1 To j
            sDots &= "."
        Next
        UpdateStatus(sDots)
    End Sub
    Private Sub KillConversionProcesses()
        Try
            UpdateStatus("Killing conversion processes")
            ' Under Mono every managed process is named mono-sgen, so the converters this client started
            ' are found first by their ids (Nothing); the names find the others.
            For Each processname As String In {Nothing, "vbtocsexe", "vbtocsexe2", "vbtocsexe3", "vbtocsexe4"}
                For Each aProcess As Process In If(processname Is Nothing, Process.GetProcesses.Where(Function(p) ActiveProcesses.ContainsKey(p.Id)).ToArray, Process.GetProcessesByName(processname))
                    If Not aProcess Is Nothing Then
                        UpdateStatus("Killing process " & aProcess.Id)
                        Dim lvi As ListViewItem = Nothing
                        If ListViewItemForProcess.ContainsKey(aProcess.Id) Then
                            lvi = ListViewItemForProcess(aProcess.Id)
                            If Not lvi Is Nothing Then
                                lvi.SubItems(1).Text = "(Killing)"
                                lvi.BackColor = Color.Salmon
                                Application.DoEvents()
                            End If
                        End If
                        aProcess.Kill()
                        aProcess.WaitForExit()
                        If Not lvi Is Nothing Then
                            lvProcesses.Items.Remove(lvi)
                        End If

                    End If
                Next
            Next

        Catch exception As Exception
            HandleException(exception)
        End Try
    End Sub
    Private Sub CopyExecutablesIfChanged()
        If chkCopyExecutables.Checked Then
            ' make sure all executables are stopped
            '  will force all conversion to restart
            KillConversionProcesses()
            Dim path As String = txtPath.Text
            If Not path Like "*\" Then
                path &= "\"
            End If
            For Each executablename As String In {"vbtocsexe.exe", "vbtocsdll.dll"}

                Dim sExecutable As Object = path & executablename
                Dim newExecutable As Object = ApplicationStartupPath() & executablename
                If System.IO.File.Exists(newExecutable) Then
                    ' compare length and lastwritetime to see if it changed
                    Dim fiSExecutable As IO.FileInfo = New IO.FileInfo(sExecutable)
                    Dim fiNewExecutable As IO.FileInfo = New IO.FileInfo(newExecutable)
                    If fiSExecutable.Length = fiNewExecutable.Length AndAlso
                            fiSExecutable.LastWriteTime = fiNewExecutable.LastWriteTime Then

                        Continue For ' same - don't replace it.
                    End If
                End If
                System.IO.File.Copy(sExecutable, newExecutable, True)
            Next
            UpdateStatus("Copying new conversion executables")
        End If
    End Sub
    Private Function GetNewRunId() As Integer
        Return ExecSqlReturnFirstInt("select top 1 MccRunId from dbo.mccrun where status = 'Running'", Nothing)
    End Function

    Private Function IsRunDone() As Boolean
        ' if mccrun no longer is running, we can stop converting
        Dim s As String = ExecSqlReturnFirstString("select status from dbo.mccrun where mccrunid = " & RunId)
        If s = "Cancelled" OrElse s = "Completed" Then
            Return True
        End If
        Return False
    End Function
    Private Sub llStopConversionClient_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llStopConversionClient.LinkClicked
        ' it should also shut down all running vbtocsexe* processes.
        StopConversionClient()
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        PollDatabase()
    End Sub


End Class
