''' <summary>
''' Runs a queue of prepared external processes (project compiles, or conversions when the
''' conversion flag is set), up to eight at a time, while showing progress and counting outcomes.
''' The whole run happens once inside the Activated handler. GetNextProcess picks the first queued
''' process whose solution's projects don't overlap any running process's, and it is started and
''' tracked in RunningProcesses and RelatedProjects. RemoveExitedProcesses reaps finished processes
''' and reads each result file into the shared CompilerResults, keyed by the project id. Both the
''' project file name and the id are parsed from each process's command-line arguments, and
''' ProcessList must be assigned before the form is shown.
''' </summary>
Public Class frmCompileProjects

    Public ProcessList As List(Of Process)
    ''' <summary>
    ''' Shared so callers can read outcomes after the form closes; it is replaced at the start of
    ''' each run, each entry starts as Not_Compiled and is updated when its process exits.
    ''' </summary>
    Public Shared CompilerResults As New Dictionary(Of Integer, CompileResult)

    Public IsInstantCSharpConversion As Boolean = False

    Private RunningProcesses As New List(Of Process)
    Private firstTime As Boolean = True

    ''' <summary>
    ''' The start loop stops and waits once RunningProcesses reaches this count.
    ''' </summary>
    Private ParallelProcesses As Integer = 8
    ''' <summary>
    ''' Set when the form instance is created, so elapsed time and the estimate include any time
    ''' before activation.
    ''' </summary>
    Private StartTime As DateTime = Now
    ''' <summary>
    ''' Holds, for each started process, the project file names (without folder) from the solution
    ''' found above its project, so processes sharing a solution never overlap.
    ''' </summary>
    Private RelatedProjects As New Dictionary(Of Process, List(Of String))

    Private TotalProjects As Integer
    Public Shared ElapsedTime As TimeSpan

    Private StopCompiling As Boolean = False
    ''' <summary>
    ''' Counts processes started, not finished; Timer1_Tick reads it for the estimate.
    ''' </summary>
    Private i As Integer = 0

    Public Sub New(Optional isInstantCSharpConversion As Boolean = False)
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.IsInstantCSharpConversion = isInstantCSharpConversion
        If IsInstantCSharpConversion Then
            Me.Text = "Converting with Instant C#"
            Me.lblCompilingProjects.Text = "Converting Projects"
            Me.llKill.Text = "Stop Converting"
        End If

    End Sub

    ''' <summary>
    ''' Example: "00:01:05.1234567" splits into three parts, and the seconds part becomes "5.12"
    ''' through Val and FormatNumber, is padded to "05.12" and rejoined as "00:01:05.12".
    ''' </summary>
    Shared Function ElapsedTimeString() As String

        Dim timeParts As String() = Split(frmCompileProjects.ElapsedTime.ToString, ":")
        timeParts(UBound(timeParts)) = FormatNumber(Val(timeParts(UBound(timeParts))))
        If timeParts(UBound(timeParts)) < 10 Then timeParts(UBound(timeParts)) = "0" & timeParts(UBound(timeParts))

        Return String.Join(":", timeParts)

    End Function


    ''' <summary>
    ''' Activated fires again whenever the form regains focus, so firstTime makes the run happen
    ''' only once; DoEvents calls inside keep the form and the stop link responsive.
    ''' </summary>
    Private Sub frmCompileProjects_Activated(sender As Object, e As EventArgs) Handles Me.Activated

        Try

            If ProcessList.Count = 0 Then
                Exit Sub
            End If

            If Not firstTime Then

                Log("Non-first Activated Event")
                Exit Sub
            End If

            firstTime = False

            If IsInstantCSharpConversion Then
                Me.Text = "Converting with Instant C#"
                Me.lblCompilingProjects.Text = "Converting Projects"
                Me.llKill.Text = "Stop Converting"
            End If

            CompilerResults = New Dictionary(Of Integer, CompileResult)

            TotalProjects = ProcessList.Count
            ' With Minimum and Value at 1 and one step per start, the bar hits Maximum one start
            ' early and then stays clamped there.
            With ProgressBar1
                .Minimum = 1
                .Maximum = TotalProjects
                .Step = 1
                .Value = 1
            End With

            Do Until i >= TotalProjects

                If StopCompiling Then Exit Do

                Log(String.Format("Loop i = {0}, TotalProjects = {1}", i, TotalProjects))


                Dim p As Process = GetNextProcess()

                ' Nothing means every remaining queued process conflicts with a running one, so
                ' this spins until a process is reaped, a stop is requested or nothing is running,
                ' then retries.
                If p Is Nothing Then
                    Log("GetNextProcess returned nothing")
                    If StopCompiling Then
                        Exit Do
                    End If

                    Do
                        If RemoveExitedProcesses() Then Exit Do
                        If StopCompiling Then Exit Do
                        If RunningProcesses.Count = 0 Then Exit Do
                    Loop

                Else

                    i += 1
                    Me.Text = String.Format("Compiling {0} of {1} Projects", i, TotalProjects)
                    If IsInstantCSharpConversion Then
                        Me.Text = Replace(Me.Text, "Compiling", "Converting")
                    End If

                    ProgressBar1.PerformStep()
                    ProgressBar1.Refresh()
                    Me.Refresh()

                    Application.DoEvents()

                    ' Reaping before the start frees a slot and records finished results.
                    RemoveExitedProcesses()
                    Log("Starting Process")
                    p.Start()
                    RunningProcesses.Add(p)
                    lstProjects.Items.Add(FileName(p))
                    RelatedProjects.Add(p, FindRelatedProjects(p))
                    ' Add throws if two processes yield the same id, which ends the run through
                    ' the outer Catch without closing the form.
                    CompilerResults.Add(ProjectId(p), CompileResult.Not_Compiled)

                    RemoveExitedProcesses()

                    ' Waits here so no more than ParallelProcesses run at once.
                    If RunningProcesses.Count >= ParallelProcesses Then
                        Log("Waiting for exited processes")
                        Do
                            Application.DoEvents()
                            If RemoveExitedProcesses() Then Exit Do
                            If StopCompiling Then Exit Do
                            If RunningProcesses.Count = 0 Then Exit Do
                        Loop
                    End If

                End If

            Loop

            Log("Final WaitForExit")

            If Not StopCompiling Then
                For Each p As Process In RunningProcesses
                    ' Polls in 100 ms slices with DoEvents so a stop click is still seen while
                    ' waiting.
                    Do Until p.WaitForExit(100) OrElse StopCompiling
                        Application.DoEvents()
                    Loop
                Next
            End If

            ' Records processes that finished during the final wait, or kills the rest after a
            ' stop.
            RemoveExitedProcesses()

            ElapsedTime = Now.Subtract(StartTime)

            Me.Close()

        Catch ex As Exception
            modVbtocs.HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the file names of all projects listed in the first solution found at or above the
    ''' project's folder; the list is empty when none is found or reading fails.
    ''' </summary>
    Private Function FindRelatedProjects(p As Process) As List(Of String)

        Dim relatedProjectNames As New List(Of String)

        Try

            Dim projectFileName As String = FileName(p)

            Dim solutionFileName As String = GetSolutionFileName(projectFileName)

            If solutionFileName = "" Then
                Return relatedProjectNames
            End If

            Dim sln As New SolutionFile(solutionFileName)

            For Each pd As ProjectDefinition In sln.ProjectDefinitions
                relatedProjectNames.Add(FileNameWithoutDirectory(pd.ProjectFileName))
            Next

            Return relatedProjectNames

        Catch ex As Exception
            HandleException(ex)
            Return relatedProjectNames
        End Try

    End Function

    ''' <summary>
    ''' Walks up one backslash at a time and returns the first .sln in the first folder that has
    ''' one; folders that can't be listed are skipped. For example, for C:\a\b\x.vbproj it checks
    ''' C:\a\b, then C:\a, then C:, and returns "" once no backslash remains.
    ''' </summary>
    Private Function GetSolutionFileName(projectFileName As String) As String

        Try

            Dim projectFolder As String = System.IO.Path.GetDirectoryName(projectFileName)


            Do

                Try

                    For Each f As String In IO.Directory.GetFiles(projectFolder, "*.sln")
                        Return f
                    Next

                Catch

                End Try

                Dim pos As Integer = projectFolder.LastIndexOf("\")
                If pos = -1 Then
                    Return ""
                End If
                projectFolder = projectFolder.Substring(0, pos)

            Loop

        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try


    End Function

    ''' <summary>
    ''' Removing inside the For is harmless because the method returns at once.
    ''' </summary>
    Private Function GetNextProcess() As Process

        If ProcessList.Count = 0 Then Return Nothing

        For i As Integer = 0 To ProcessList.Count - 1
            Dim p As Process = ProcessList.Item(i)
            If Not ProjectRelatedToRunningProcesses(p) Then
                ProcessList.Remove(p)
                Return p
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' A conflict is any case-insensitive match between one of p's solution projects and a running
    ''' project or any project in that running process's solution; the solution file is re-read for
    ''' each candidate.
    ''' </summary>
    Private Function ProjectRelatedToRunningProcesses(p As Process) As Boolean

        For Each relatedProject As String In FindRelatedProjects(p)

            For Each rp As Process In RunningProcesses
                ' is this project in the process of compiling?
                If relatedProject.ToUpper = FileNameWithoutDirectory(FileName(rp)).ToUpper Then
                    Return True
                End If

                ' is the related project in the process of compiling

                For Each relatedProject2 As String In RelatedProjects.Item(rp)
                    If relatedProject.ToUpper = relatedProject2.ToUpper Then
                        Return True
                    End If
                Next
            Next

        Next

        Return False

    End Function

    ''' <summary>
    ''' Returns True when at least one process was reaped or a stop was requested, which ends the
    ''' callers' wait loops; after an exception it shows the error and returns False.
    ''' </summary>
    Private Function RemoveExitedProcesses() As Boolean

        Try


            Dim exitedProcesses As New List(Of Process)

            If StopCompiling Then
                ' After a stop, running processes are killed and returning True ends every wait loop at once.
                For Each p As Process In RunningProcesses
                    If Not p.HasExited Then p.Kill()
                Next
                Return True
            End If

            ' Exited processes are gathered first because removing from RunningProcesses while
            ' iterating it would throw.
            For Each p As Process In RunningProcesses
                If StopCompiling Then
                    p.Kill()
                End If

                If p.HasExited Then
                    Log("Exited Process")
                    exitedProcesses.Add(p)
                End If
            Next

            For Each p As Process In exitedProcesses

                RunningProcesses.Remove(p)
                Log("Removed Process")
                lstProjects.Items.Remove(FileName(p))

                Dim resultsFileName As String = CompilerResultsFileName(ProjectId(p))

                ' Any result other than Success or Fail is counted and stored as Not_Compiled.
                Dim result As CompileResult = CompileResultFromResultsFile(resultsFileName)
                If result = CompileResult.Success Then
                    ' The label text doubles as the counter and is parsed back each time.
                    lblSuccessful.Text = CInt(lblSuccessful.Text) + 1
                    Log(String.Format("Compile Successful Project Id: {0}", ProjectId(p)))
                    CompilerResults.Item(ProjectId(p)) = CompileResult.Success
                ElseIf result = CompileResult.Fail Then
                    lblFailed.Text = CInt(lblFailed.Text) + 1
                    Log(String.Format("Compile Failed Project Id: {0}", ProjectId(p)))
                    CompilerResults.Item(ProjectId(p)) = CompileResult.Fail
                Else
                    lblNotCompiled.Text = CInt(lblNotCompiled.Text) + 1
                    Log(String.Format("Compile Not Completed Project Id: {0}", ProjectId(p)))
                    CompilerResults.Item(ProjectId(p)) = CompileResult.Not_Compiled
                End If

                ' The result file is deleted after reading so it isn't read again.
                Try
                    If IO.File.Exists(resultsFileName) Then
                        IO.File.Delete(resultsFileName)
                    End If
                Catch ex As Exception
                    modVbtocs.HandleException(ex)

                End Try

                p.Dispose()


            Next

            If exitedProcesses.Count > 0 Then
                Return True
            Else
                Return False
            End If


        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Function

    <DebuggerStepThrough()>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Try

            Dim elapsed As TimeSpan = Now.Subtract(StartTime)

            ' Average seconds per started process times the unstarted count, in whole minutes;
            ' e.g. 300 s elapsed, i = 5, TotalProjects = 20 gives 900 s, shown as "15 minutes
            ' left". Before the first start i is 0, CInt overflows and the empty Catch leaves the
            ' label blank.
            Dim minutesRemaining As Integer = Math.Floor(CInt(elapsed.TotalSeconds / i * (TotalProjects - i)) / 60)
            Dim hoursRemaining As Integer = Math.Floor(minutesRemaining / 60)
            If minutesRemaining < 1 Then
                lblTimeRemaining.Text = "Less than 1 minute left"
            ElseIf hoursRemaining < 1 Then
                lblTimeRemaining.Text = String.Format("{0} minutes left", minutesRemaining)
            Else
                ' Example: 10800 s remaining gives 180 minutes, shown as "3 hours, 0 minutes
                ' left".
                lblTimeRemaining.Text = String.Format("{0} hours, {1} minutes left", hoursRemaining, minutesRemaining - (60 * hoursRemaining))
            End If

        Catch ex As Exception

        End Try


    End Sub

    Private Sub frmCompileProjects_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        lblTimeRemaining.Text = ""

    End Sub

    ''' <summary>
    ''' In conversion mode the arguments start with a quote and the name is the text up to the next
    ''' quote; otherwise it is the text before "/rebuild" with quotes removed, and Left throws if
    ''' "/rebuild" is absent.
    ''' </summary>
    Private Function FileName(p As Process) As String

        Dim s As String = p.StartInfo.Arguments
        If IsInstantCSharpConversion Then
            s = Mid(s, 2, InStr(Mid(s, 2), """") - 1)
        Else
            s = Strings.Left(s, InStr(s, "/rebuild") - 1)
            s = Replace(s, """", "").Trim

        End If

        Return s

    End Function

    ''' <summary>
    ''' In conversion mode the id is the text after the last "compilerresults_" up to the first dot;
    ''' otherwise it is the text after the last underscore once ".txt" and quotes are removed, e.g.
    ''' arguments ending in "_17.txt" give 17. On a parse failure it returns 0.
    ''' </summary>
    Private Function ProjectId(p As Process) As Integer

        Try

            Dim s As String = p.StartInfo.Arguments
            If IsInstantCSharpConversion Then
                Dim l As String() = Split(s, "compilerresults_")
                s = l(UBound(l))
                Dim p2 As Integer = InStr(s, ".")
                s = Strings.Left(s, p2 - 1)
            Else
                s = Replace(s, ".txt", "").Trim
                s = Replace(s, """", "").Trim()
                Dim l As String() = Split(s, "_")
                s = l(UBound(l))
            End If
            Return CInt(s)

        Catch ex As Exception
            modVbtocs.HandleException(ex)
        End Try

    End Function

    Private Sub Log(msg As String)
    End Sub

    Private Sub llKill_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llKill.LinkClicked
        ' Only sets the flag; the wait loops see it on their next poll, and RemoveExitedProcesses
        ' kills whatever is still running.
        StopCompiling = True
        Application.DoEvents()
    End Sub
End Class
