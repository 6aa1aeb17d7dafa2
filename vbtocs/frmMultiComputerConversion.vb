' Runs one conversion spread over several machines: it lists machines from the MccMachine table,
' starts a run in the database, launches the set number of vbtocsexe worker processes on each
' checked and enabled machine, then polls the database on a timer to show progress. Each machine
' is a ComputerStruct in the Computers dictionary, keyed by machine name. That object owns a
' PowerShell instance whose remote $session is created by StartPowershellSession and reused by
' every later script, so that call must come first. Remote workers are started through PowerShell
' remoting and local ones through Process start info. The run id read from dbo.mccrun goes to
' every worker on its command line and is used again by the status and completion procedures.
Imports System.IO
Imports System.Management.Automation
Imports System.Threading

Public Class frmMultiComputerConversion
    ''' <summary>
    ''' Set when Convert runs; the elapsed time and the remaining-time estimate are both measured
    ''' from it.
    ''' </summary>
    Private m_StartTime As DateTime
    ''' <summary>
    ''' Project group passed to dbo.StartMccRun each time a run is started.
    ''' </summary>
    Private m_ProjectGroupId As Integer
    ''' <summary>
    ''' Id of the newest row in dbo.mccrun, read by the constructor and again by StartMccRun, then
    ''' copied into each ComputerStruct.
    ''' </summary>
    Private RunId As Integer
    ''' <summary>
    ''' NbrProjects of that run; it is the count that must be reached before the run is treated as
    ''' complete.
    ''' </summary>
    Private TotalProjects As Integer
    ''' <summary>
    ''' Summary row added after the machine rows; UpdateConversionStatus writes the "Total" results
    ''' into it, and ParticipatingComputers has to skip it.
    ''' </summary>
    Public TotalListViewItem As ListViewItem
    ''' <summary>
    ''' Per-machine state: the settings loaded from MccMachine, its list row, the last counts read,
    ''' and the PowerShell instance whose runspace keeps the remote session between calls.
    ''' </summary>
    Private Class ComputerStruct
        Public Name As String
        Public Enabled As Boolean
        Public UserName As String
        Public Password As String
        Public NbrProcesses As Integer
        Public listViewItem As ListViewItem
        Public Successful As Integer
        Public Errors As Integer
        Public PSInstance As PowerShell
        Public PSOutput As Collections.ObjectModel.Collection(Of PSObject)
        ''' <summary>
        ''' Ids of the vbtocsexe processes found by the latest GetConversionProcesses; an id that
        ''' could not be read is stored as 0.
        ''' </summary>
        Public ConversionProcesses As New List(Of Integer)
        Public RunId As Integer
        ''' <summary>
        ''' Handle of the asynchronous start script; CreateConversionProcesses polls IsCompleted on
        ''' it, and it is set only for remote machines.
        ''' </summary>
        Public ConversionProcessesResult As IAsyncResult

        ''' <summary>
        ''' A machine counts as local only when its name equals My.Computer.Name under the =
        ''' operator; local machines skip remoting and are handled directly.
        ''' </summary>
        Public Function IsThisComputer() As Boolean
            If Name = My.Computer.Name Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Gives "\\name" for a remote machine and an empty string for the local one, the form a
        ''' target takes on PsTools-style command lines.
        ''' </summary>
        Public Function NameForPsTools() As String
            If IsThisComputer() Then
                Return String.Empty
            Else
                Return "\\" & Name
            End If
        End Function

        ''' <summary>
        ''' The credential switches are left out for the local machine, which runs under the current
        ''' user.
        ''' </summary>
        Public Function UserNamePasswordForPsTools() As String
            If IsThisComputer() Then
                Return String.Empty
            Else
                Return "-u " & UserName & " -p " & Password
            End If
        End Function

        ''' <summary>
        ''' The later scripts refer to $session, $cred, $dir, $computer and $nbrProcesses set here,
        ''' so they depend on running in this same instance's runspace. For the local machine only
        ''' an empty instance is created.
        ''' </summary>
        Public Sub StartPowershellSession()
            PSInstance = PowerShell.Create()
            If Not IsThisComputer() Then
                PSInstance.AddScript("param
                (
                    [string] $userName,
                    [string] $password,
                    [string] $computer,
                    [string] $dir,
                    [int] $nbrProcesses
                )
                $securePassword = ConvertTo-SecureString $password -AsPlainText -Force
                $cred = New-Object System.Management.Automation.PSCredential ($userName, $securePassword)
                $session = New-PSSession -ComputerName $computer -Credential $cred")
                AddPowershellParameters()
                ' Invoke is synchronous, so the remote session exists before any kill or start
                ' script is added.
                PSOutput = PSInstance.Invoke()
            End If
        End Sub

        Public Sub StartConversionProcesses()
            ' Clearing stops the connection script and its parameters from running again, while
            ' the runspace and its variables remain.
            PSInstance.Commands.Clear()
            If Not IsThisComputer() Then
                ' The script ends running client, devenv, converter and worker processes on the
                ' remote machine. It mirrors the current directory to the admin share path made by
                ' swapping ":" for "$" (C:\x\ becomes \\name\C$\x\) and copies vbtocsdll2.dll over
                ' vbtocsdll.dll there. It then starts $nbrProcesses workers with the arguments M,
                ' 0, this machine's name and RunId, the last joined into the script text.
                PSInstance.AddScript("
# kill processes
Invoke-Command -Session $session -ScriptBlock {Get-Process | Where-Object {$_.Name -eq ""MccClient""} | kill}
Invoke-Command -Session $session -ScriptBlock {Get-Process | Where-Object {$_.Name -eq ""devenv""} | kill}
Invoke-Command -Session $session -ScriptBlock {Get-Process | Where-Object {$_.Name -eq ""vbtocs""} | kill}
Invoke-Command -Session $session -ScriptBlock {Get-Process | Where-Object {$_.Name -eq ""vbtocsexe""} | kill}

# robocopy executables
$destDir = ""\\$computer\$dir"".Replace("":"", ""$"")
robocopy $dir $destdir -R:0

# copy vbtocsdll file
Invoke-Command -Session $session -ArgumentList $dir -ScriptBlock {param($dir) Copy-Item -Path ($dir + ""vbtocsdll2.dll"") -Destination ($dir + ""vbtocsdll.dll"")} 

# start clients
$processIds = New-Object System.Collections.ArrayList
$serverName = $env:COMPUTERNAME

Write-Output ""Nbr Processes: $nbrProcesses""

for ($i = 1; $i -le $nbrProcesses; $i++) {
    # $p = Invoke-Command -Session $session -ArgumentList $dir, $serverName, $cred -ScriptBlock {param($dir, $serverName, $cred) Start-Process -FilePath ($dir + ""mccclient.exe"") -ArgumentList $serverName, 1 -WorkingDirectory $dir -passThru}      
    $p = Invoke-Command -Session $session -ArgumentList $dir, $serverName, $cred -ScriptBlock {param($dir, $serverName, $cred) Start-Process -FilePath ($dir + ""vbtocsexe.exe"") -ArgumentList M, 0, $serverName, " & RunId & " -WorkingDirectory $dir -passThru}      
    $processIds.Add($p.Id) | Out-Null
    Write-Output ""Process $($p.Id)""
}
")
                ' BeginInvoke returns at once, so every remote machine can be started before any
                ' of them is waited on.
                ConversionProcessesResult = PSInstance.BeginInvoke()
            End If
        End Sub

        ''' <summary>
        ''' Lists the vbtocsexe processes, through the session for a remote machine or in the local
        ''' runspace, and rebuilds ConversionProcesses from their Id property.
        ''' </summary>
        Public Sub GetConversionProcesses()
            PSInstance.Commands.Clear()
            If Not IsThisComputer() Then
                PSInstance.AddScript("Invoke-Command -Session $session -ScriptBlock {Get-Process | Where-Object {$_.Name -eq ""vbtocsexe""} }")
            Else
                PSInstance.AddScript("Get-Process | Where-Object {$_.Name -eq ""vbtocsexe""}")
            End If
            PSOutput = PSInstance.Invoke()

            ConversionProcesses = New List(Of Integer)
            For Each outputObject As PSObject In PSOutput

                Dim processId As Integer = 0
                Try
                    ' A result without a readable Id leaves processId at 0, and that value is
                    ' still added.
                    processId = CInt(outputObject.Members("Id").Value)
                Catch ex As Exception

                End Try
                ConversionProcesses.Add(processId)
            Next
        End Sub

        ''' <summary>
        ''' Does nothing when no PowerShell instance exists, as for a machine whose session was
        ''' never started in this form.
        ''' </summary>
        Public Sub KillConversionProcesses()
            If Not PSInstance Is Nothing Then
                PSInstance.Commands.Clear()
                If Not IsThisComputer() Then
                    PSInstance.AddScript("Invoke-Command -Session $session -ScriptBlock {Get-Process | Where-Object {$_.Name -eq ""vbtocsexe""} | Kill }")
                Else
                    PSInstance.AddScript("Get-Process | Where-Object {$_.Name -eq ""vbtocsexe""} | Kill")
                End If
                PSOutput = PSInstance.Invoke()
            End If
        End Sub

        ''' <summary>
        ''' Binds the param block of the connection script, so it must run after that script is
        ''' added and before Invoke.
        ''' </summary>
        Public Sub AddPowershellParameters()
            PSInstance.AddParameter("userName", UserName)
            PSInstance.AddParameter("password", Password)
            PSInstance.AddParameter("computer", Name)
            PSInstance.AddParameter("nbrProcesses", NbrProcesses)
            ' A trailing backslash is added because the scripts build file paths by plain
            ' concatenation, such as $dir + "vbtocsexe.exe".
            Dim currentDir As Object = Directory.GetCurrentDirectory()
            If Strings.Right(currentDir, 1) <> "\" Then currentDir += "\"
            PSInstance.AddParameter("dir", currentDir)
        End Sub
    End Class


    ''' <summary>
    ''' Rebuilt on every LoadComputers; Dictionary.Add throws if the query returns the same machine
    ''' name twice.
    ''' </summary>
    Private Computers As New Dictionary(Of String, ComputerStruct)
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Starts a run as soon as the form opens, so RunId and TotalProjects are known; Convert starts
    ''' another run and reads both again.
    ''' </summary>
    Public Sub New(projectGroupId As Integer, projectGroupName As String)
        Me.New()
        m_ProjectGroupId = projectGroupId
        Text = Text + " " + projectGroupName

        Dim sql As String = "EXEC dbo.StartMccRun " & projectGroupId
        ModOleDb.ExecSql(sql)

        ' The latest run by start time is taken as the one just started. If no row comes back,
        ' RunId and TotalProjects stay 0.
        sql = "select top 1 MccRunId, NbrProjects from dbo.mccrun order by starttime desc"

        ' get latest runid and total nbr files
        For Each dr As DataRow In ModDatabaseCommon.ExecSqlReturnDataRows(sql)
            RunId = CInt(dr(0))
            TotalProjects = CInt(dr(1))
        Next

    End Sub

    Private Sub BtnClose_Click(sender As Object, e As System.EventArgs) Handles btnClose.Click
        ' The timer is stopped first so no tick runs against a closing form.
        Timer1.Enabled = False
        CloseScreen()
    End Sub

    Private Sub MnuAddComputer_Click(sender As Object, e As System.EventArgs) Handles mnuAddComputer.Click
        AddComputer()
    End Sub

    Private Sub MnuDeleteComputer_Click(sender As Object, e As System.EventArgs) Handles mnuDeleteComputer.Click
        DeleteComputer()
    End Sub

    Private Sub MnuEditComputer_Click(sender As Object, e As System.EventArgs) Handles mnuEditComputer.Click
        EditComputer()
    End Sub

    Private Sub CloseScreen()
        Close()
    End Sub

    Private Sub AddComputer()
        Try
            Dim frmComputer As New frmAddEditComputer
            frmComputer.ComputerName = ""
            frmComputer.ShowDialog()
            ' The list is reloaded whatever the dialog did, so saved changes show.
            LoadComputers()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub DeleteComputer()
        Try
            If SelectedComputer() = String.Empty Then Exit Sub
            If vbYes = MsgBox("Are you sure you want to delete " & SelectedComputer() & "?", vbYesNo, "Confirm Delete") Then
                ' The name goes through SqlStr before it is joined into the statement.
                ExecuteSql("delete from mccmachine where machine=" & SqlStr(SelectedComputer()))
            End If

            ' The list is reloaded even when the user answers No.
            LoadComputers()

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Function SelectedComputer() As String
        ' Only the first selected row counts; an empty string means nothing is selected.
        Dim item As ListViewItem = If(lvComputers.SelectedItems.Count > 0, lvComputers.SelectedItems(0), Nothing)
        If item Is Nothing Then
            Return String.Empty
        Else
            Return item.Text
        End If
    End Function

    Private Sub EditComputer()

        Try
            If SelectedComputer() = String.Empty Then Exit Sub

            Dim frmComputer As New frmAddEditComputer
            frmComputer.ComputerName = SelectedComputer()
            frmComputer.ShowDialog()
            LoadComputers()

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each row gets seven cells: the name, the enabled state, the process count, and four blanks
    ''' (converting, successful, errors, percent) that UpdateConversionStatus fills by index 3 to 6.
    ''' </summary>
    Private Sub LoadComputers()
        Status("Scanning computers")
        lvComputers.Items.Clear()
        ' coalesce makes a missing enabled value count as enabled.
        Dim sql As Object = "select Machine, NbrProcesses, UserName, Password, coalesce(enabled, 1) from MccMachine Order by 1"
        Computers = New Dictionary(Of String, ComputerStruct)
        ' Sums the process counts of every machine, enabled or not, for the Total row; machines
        ' with 4 and 2 give 6.
        Dim NbrProcesses As Integer = 0
        For Each dr As DataRow In ModDatabaseCommon.ExecSqlReturnDataRows(CStr(sql))
            Dim computerName As String = CStr(dr(0))
            Dim nbrProcesses1 As Integer = CInt(dr(1))
            Dim UserName As String = CStr(dr(2))
            Dim password As String = CStr(dr(3))
            Dim isEnabled As Boolean = CBool(ConvertToBool(CStr(dr(4)), ""))

            NbrProcesses += nbrProcesses1

            Dim item As New ListViewItem(computerName)
            ' Needed so that cell colours set later, as in BtnTestConnections, show instead of the
            ' row style.
            item.UseItemStyleForSubItems = False
            If isEnabled Then
                ' The checked state starts from the enabled flag; ParticipatingComputers needs
                ' both to be true.
                item.Checked = True
                item.SubItems.Add("Enabled")
            Else
                item.Checked = False
                item.SubItems.Add("Disabled")
                item.Font = New Font(item.Font, FontStyle.Strikeout)
            End If

            item.SubItems.Add(CStr(nbrProcesses1))
            item.SubItems.Add("")
            item.SubItems.Add("")
            item.SubItems.Add("")
            item.SubItems.Add("")

            Dim comp As New ComputerStruct
            comp.Name = computerName
            comp.NbrProcesses = nbrProcesses1
            comp.UserName = UserName
            comp.Password = password
            comp.Enabled = isEnabled
            comp.listViewItem = item
            ' Holds the RunId known now; StartMccRun overwrites it when a conversion begins.
            comp.RunId = RunId
            lvComputers.Items.Add(item)

            Computers.Add(computerName, comp)
        Next

        TotalListViewItem = New ListViewItem("Total")

        With TotalListViewItem
            .SubItems.Add("")
            .SubItems.Add(CStr(NbrProcesses))
            .SubItems.Add("")
            .SubItems.Add("")
            .SubItems.Add("")
            .SubItems.Add("")
            .BackColor = Color.LightYellow
        End With
        lvComputers.Items.Add(TotalListViewItem)
        Application.DoEvents()
        Status("Ready")
    End Sub

    ''' <summary>
    ''' DoEvents lets the message paint during the long blocking steps that call this.
    ''' </summary>
    Private Sub Status(msg As String)
        sbpStatus.Text = msg
        Application.DoEvents()
    End Sub

    Private Sub lvComputers_DoubleClick(sender As Object, e As EventArgs) Handles lvComputers.DoubleClick
        EditComputer()
    End Sub

    Private Sub BtnConvert_Click(sender As Object, e As EventArgs) Handles btnConvert.Click
        Convert()
    End Sub

    ''' <summary>
    ''' The run is started in the database before workers launch, because each worker is given
    ''' RunId; the timer starts last.
    ''' </summary>
    Private Sub Convert()
        m_StartTime = Now
        With pbStatus
            .Minimum = 0
            .Maximum = TotalProjects
            .Value = 0
        End With

        StartMccRun()

        CreateConversionProcesses()

        Timer1.Enabled = True
    End Sub
    Private Sub StartMccRun()

        ExecSql("EXEC dbo.StartMccRun " & m_ProjectGroupId)
        ' The workers are handed the run just started, not the one started when the form opened.
        For Each dr As DataRow In ModDatabaseCommon.ExecSqlReturnDataRows("select top 1 MccRunId, NbrProjects from dbo.mccrun order by starttime desc")
            RunId = CInt(dr(0))
            TotalProjects = CInt(dr(1))
        Next
        For Each comp As ComputerStruct In Computers.Values
            comp.RunId = RunId
        Next

    End Sub

    ''' <summary>
    ''' Checked rows other than the total row, whose machine is also enabled, in list order.
    ''' </summary>
    Private Function ParticipatingComputers() As List(Of ComputerStruct)
        Dim computersToConvert As New List(Of ComputerStruct)
        For Each item As ListViewItem In lvComputers.Items
            ' The Total row has no entry in Computers, so it is passed over even when checked.
            If item.Checked AndAlso item IsNot TotalListViewItem Then
                Dim comp As ComputerStruct = Computers(item.Text)
                If comp.Enabled Then computersToConvert.Add(comp)
            End If
        Next
        Return computersToConvert

    End Function

    ''' <summary>
    ''' Each machine runs its own kill script; a machine without a PowerShell instance is passed
    ''' over by the check inside ComputerStruct.
    ''' </summary>
    Private Sub KillConversionProcesses()

        Status("Killing conversion processes")
        Dim computerProcesses As New List(Of Process)

        For Each comp As ComputerStruct In ParticipatingComputers()
            comp.KillConversionProcesses()
        Next

        Status("Conversion processes killed")

    End Sub

    ''' <summary>
    ''' Order: open the sessions, kill the existing workers, start all remote workers without
    ''' waiting, wait for each, then start the local workers.
    ''' </summary>
    Private Sub CreateConversionProcesses()

        Status("Creating conversion processes")

        Dim dir As Object = Directory.GetCurrentDirectory
        If Strings.Right(dir, 1) <> "\" Then dir += "\"

        ' start powershell session
        Status("Starting Powershell Sessions")
        ' Must come before the kill and start steps, since their scripts use $session.
        For Each comp As ComputerStruct In ParticipatingComputers()
            comp.StartPowershellSession()
        Next

        ' kill all conversion processes
        KillConversionProcesses()

        Status("Starting Remote Processes")

        For Each comp As ComputerStruct In ParticipatingComputers()
            If Not comp.IsThisComputer() Then
                comp.StartConversionProcesses()
            End If
        Next


        Status("Waiting for Remote Processes to Finish Starting")
        For Each comp As ComputerStruct In ParticipatingComputers()
            If Not comp.IsThisComputer() Then
                ' Blocks the UI thread, polling every 100 ms until each remote start script has
                ' finished.
                While Not comp.ConversionProcessesResult.IsCompleted
                    Thread.Sleep(100)
                End While
            End If
        Next

        Status("Starting Local Processes")

        For Each comp As ComputerStruct In ParticipatingComputers()
            If comp.IsThisComputer() Then
                Dim processes As New List(Of Process)
                ' Local workers get the same arguments as remote ones; on machine PC1 with run 57
                ' they read "M 0 PC1 57".
                For i As Integer = 1 To comp.NbrProcesses
                    Dim p As New Process
                    Dim pInfo As New ProcessStartInfo
                    pInfo.CreateNoWindow = True
                    pInfo.UseShellExecute = False
                    pInfo.FileName = ConverterFileName()
                    pInfo.Arguments = "M 0 " & My.Computer.Name & " " & RunId
                    p.StartInfo = pInfo
                    processes.Add(p)
                Next
                StartAllInParallel(processes, False)
            End If
        Next

        Status("Conversion processes created")

    End Sub

    ''' <summary>
    ''' Ensures the list loads once, on first activation, not each time the form regains focus.
    ''' </summary>
    Private firstActivated As Boolean = True
    Private Sub frmMultiComputerConversion_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        If firstActivated Then
            LoadComputers()
            firstActivated = False
        End If
    End Sub

    Private Sub MnuDisableComputer_Click(sender As Object, e As EventArgs) Handles mnuDisableComputer.Click
        UpdateEnabled(False)
    End Sub

    Private Sub MnuEnableComputer_Click(sender As Object, e As EventArgs) Handles mnuEnableComputer.Click
        UpdateEnabled(True)
    End Sub

    ''' <summary>
    ''' Writes the flag and then reloads, so the strike-out style and the Computers entries match
    ''' the table.
    ''' </summary>
    Private Sub UpdateEnabled(isEnabled As Boolean)
        ExecSql("update mccmachine set enabled=" + BoolToSql(isEnabled) & " where machine=" & SqlStr(SelectedComputer()))
        LoadComputers()
    End Sub

    ''' <summary>
    ''' Two passes: first every checked row is marked and the list repaints, then each machine is
    ''' pinged in turn.
    ''' </summary>
    Private Sub BtnTestConnections_Click(sender As Object, e As EventArgs) Handles btnTestConnections.Click
        Try
            For Each item As ListViewItem In lvComputers.Items
                If item.Checked Then
                    item.SubItems(1).BackColor = Color.LightYellow
                    item.SubItems(1).Text = "Detecting..."

                End If
            Next
            Application.DoEvents()

            For Each item As ListViewItem In lvComputers.Items
                If item.Checked Then
                    Dim nm As Object = item.Text
                    Dim communicating As Boolean = False
                    Try
                        ' A ping that throws, for example for an unknown host, is treated as not
                        ' detected.
                        communicating = My.Computer.Network.Ping(nm)
                    Catch ex As Exception

                    End Try

                    If communicating Then
                        item.SubItems(1).Text = "Detected"
                        ' Restores the cell colour by copying it from column 2.
                        item.SubItems(1).BackColor = item.SubItems(2).BackColor
                        item.Checked = True
                    Else
                        item.SubItems(1).Text = "Not Detected"
                        item.SubItems(1).BackColor = item.SubItems(2).BackColor
                        ' Unchecking removes the machine from ParticipatingComputers for the next
                        ' conversion.
                        item.Checked = False
                        item.Font = New Font(item.Font, FontStyle.Strikeout)
                    End If
                End If
            Next

        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

    Private Sub BtnStop_Click(sender As Object, e As EventArgs) Handles btnStop.Click
        KillConversionProcesses()
        Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' Each tick refreshes the counts and the elapsed time; the estimate limits itself to once
    ''' every three seconds.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        UpdateConversionStatus()
        UpdateElapsedTime()
        UpdateEstimatedTimeLeft()

    End Sub

    ''' <summary>
    ''' Replaces each participating machine's mccprocess rows with the ids of its current workers.
    ''' </summary>
    Private Sub GetProcesses()
        For Each comp As ComputerStruct In ParticipatingComputers()
            ExecSql("delete from mccprocess where machine = " + SqlStr(comp.Name))
            comp.GetConversionProcesses()
            For Each processId As Integer In comp.ConversionProcesses
                ExecSql("insert into dbo.mccprocess(processid, machine) " +
                    "select " & processId & "," & SqlString(comp.Name))
            Next

        Next
    End Sub
    Private Sub UpdateConversionStatus()

        ' dbo.ConversionResults fills MccResults for this run; the rows are read back with errors
        ' and can't-convert counts added together.
        Dim sql As String = "EXEC dbo.ConversionResults " & RunId
        ExecSql(sql)
        sql = "select Machine, Converting, Successful, Errors+CantConvert, Total from MccResults order by resultsorder, machine"
        Dim totalConverting As Integer = 0
        Dim totalFiles As Integer = 0
        For Each dr As DataRow In ModDatabaseCommon.ExecSqlReturnDataRows(sql)
            Dim machineName As String = CStr(dr(0))
            Dim converting As Integer = CInt(dr(1))
            Dim successful As Integer = CInt(dr(2))
            Dim errors As Integer = CInt(dr(3))
            Dim total As Integer = CInt(dr(4))

            ' The "Total" row holds the overall counts. Its Total column becomes totalFiles, the
            ' divisor of each machine's percentage, so machine rows read before it get no
            ' percentage.
            If machineName = "Total" Then
                totalConverting = converting
                totalFiles = total
                TotalListViewItem.SubItems(3).Text = CStr(converting)
                TotalListViewItem.SubItems(4).Text = CStr(successful)
                TotalListViewItem.SubItems(5).Text = CStr(errors)

                If totalFiles > 0 Then _
                    TotalListViewItem.SubItems(6).Text = FormatPercent(CDbl(total) / CDbl(totalFiles), 2)
            Else
                ' Result rows for machines not in the list are ignored.
                If Computers.ContainsKey(machineName) Then
                    Dim comp As ComputerStruct = Computers(machineName)
                    comp.Successful = successful
                    comp.Errors = errors

                    comp.listViewItem.SubItems(3).Text = CStr(converting)
                    comp.listViewItem.SubItems(4).Text = CStr(successful)
                    comp.listViewItem.SubItems(5).Text = CStr(errors)

                    If totalFiles > 0 Then _
                        comp.listViewItem.SubItems(6).Text = FormatPercent(CDbl(total) / CDbl(totalFiles), 2)

                End If
            End If

        Next

        For Each comp As ComputerStruct In ParticipatingComputers()
            FormatPercent((comp.Successful + comp.Errors) / totalFiles, 2)
        Next

        Status(String.Format("Converted {0} of {1}", totalFiles, TotalProjects))

        If totalFiles > 0 Then
            pbStatus.Value = totalFiles

        End If

        ' The run is finished when nothing is converting and the processed count equals
        ' TotalProjects, for example 0 converting and 120 of 120.
        If totalConverting = 0 And totalFiles = TotalProjects Then
            CompleteConversion()
        End If
    End Sub

    Private Sub CompleteConversion()
        ExecSql("EXEC dbo.CompleteConversion " & RunId)

        ' The timer is stopped before the modal message, so no tick runs while it is open.
        Timer1.Enabled = False
        pbStatus.Value = pbStatus.Maximum
        Status(String.Format("Converted {0} projects", TotalProjects))
        lblEstimatedTimeLeft.Text = "Done"
        MsgBox("Conversion complete", MsgBoxStyle.OkOnly, "LorneRex Message")

    End Sub
    Private Sub UpdateElapsedTime()
        sbpTime.Text = ElapsedTime()
        Application.DoEvents()

    End Sub
    ''' <summary>
    ''' Gives minutes and seconds with the minutes unbounded: 75 seconds gives "01:15", and 125
    ''' minutes 3 seconds gives "125:03".
    ''' </summary>
    Private Function ElapsedTime() As String
        Dim span As TimeSpan = Now.Subtract(m_StartTime)
        Dim totalMinutes As Integer = CInt(Fix(span.TotalMinutes))
        Dim elapsedTime1 As String = ""
        If totalMinutes < 10 Then elapsedTime1 += "0"
        elapsedTime1 += totalMinutes.ToString + ":"
        If span.Seconds < 10 Then elapsedTime1 += "0"
        elapsedTime1 += span.Seconds.ToString
        Return elapsedTime1
    End Function
    ''' <summary>
    ''' Starts at DateTime.MinValue, so the first call always passes the throttle.
    ''' </summary>
    Private _lastUpdate As DateTime
    Private Sub UpdateEstimatedTimeLeft()

        ' Recomputes at most once every three seconds.
        If DateDiff(DateInterval.Second, _lastUpdate, Now) < 3 Then Exit Sub

        _lastUpdate = Now

        If TotalProjects = 0 Then Exit Sub

        ' Percent done comes from the progress bar value, rounded by CInt; 30 of 120 gives 25.
        Dim pctDone As Integer = CInt(100 * pbStatus.Value / TotalProjects)
        If pctDone = 0 Then
            lblEstimatedTimeLeft.Text = ""
            lblEstimatedTimeLeft.Refresh()
            Exit Sub
        End If

        ' Remaining time is elapsed × (100 − pct) / pct; 25 percent done after 10 minutes gives 75
        ' × 10 / 25 = 30 minutes.
        Dim estimate As Double = CDbl((100 - pctDone) * Now.Subtract(m_StartTime).Ticks) / CDbl(pctDone)
        Dim span As New TimeSpan(CLng(estimate))
        Dim minutesLeft As Integer = CInt(Fix(span.TotalMinutes))
        ' Exactly one minute left also shows "Less than 1 minute".
        If minutesLeft > 1 Then
            lblEstimatedTimeLeft.Text = minutesLeft & " minutes"
        Else
            lblEstimatedTimeLeft.Text = "Less than 1 minute"
        End If
        lblEstimatedTimeLeft.Refresh()

    End Sub

    Private Sub FrmMultiComputerConversion_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub
End Class
