' Runs a batch conversion of many projects by starting several external converter processes and
' showing their progress. Projects are first grouped by Visual Studio version. Processes are
' started per version, and each idle process asks this form for its next project through window
' messages that WndProc decodes. Conversion events arrive one character at a time, are rebuilt per
' id, and then update counters, labels and the per-process list. The final result panel appears
' once the outcome counters add up to the project total, all processes have been killed, or a
' requested stop has drained every active process.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Diagnostics
Imports System.Windows.Forms.Cursor

Public Class frmConvertingMultipleProjects
    ''' <summary>
    ''' True until the first Activated event, which does the one-time setup. It is cleared before
    ''' udProcesses is set, so later value changes are treated as user edits.
    ''' </summary>
    Private m_FirstActivated As Boolean = True

    Private m_StartTime As Date

    ''' <summary>
    ''' Project id mapped to its Visual Studio version. An entry may be Undetermined until
    ''' PopulateProjectsToConvert resolves it.
    ''' </summary>
    Private m_Projects As Dictionary(Of Integer, VisualStudioVersionEnum)

    ''' <summary>
    ''' Outcome counters. Whenever a project finishes, their sum (with NbrKilled) is compared with
    ''' TotalProjects to decide whether the whole batch is done.
    ''' </summary>
    Private m_NbrSuccessful As Integer = 0
    Private m_NbrWithErrors As Integer = 0
    Private m_NbrNotConverted As Integer = 0
    Private m_NbrExceedingTrial As Integer = 0
    Private m_CurrentProjectNbr As Integer = 0
    Private NbrKilled As Integer = 0

    ''' <summary>
    ''' Shared, so the flag stays readable after this form is closed by the reconvert links.
    ''' </summary>
    Public Shared ReconvertProjectsWithErrors As Boolean = False
    Public Shared ReconvertVBProjectsWithErrors As Boolean = False

    ''' <summary>
    ''' A process that has already been given this many projects is handed 0 on its next request,
    ''' which retires it; CreateProcesses then starts a fresh one if work remains.
    ''' </summary>
    Private Const MaxProjectsPerProcess As Integer = 200

    Private TotalProjects As Integer

    Private m_ProjectId As Integer

    Private NbrExceptions As Integer

    Private frmMultipleProjects As frmMultipleProjects

    Private ConverterProcess As Process

    ''' <summary>
    ''' Work queue: for each version, the project ids not yet handed to any process, in the order
    ''' they were added.
    ''' </summary>
    Private ProjectsToConvert As New Dictionary(Of VisualStudioVersionEnum, List(Of Integer))
    ''' <summary>
    ''' Running converter processes keyed by process id, with the version each one serves. It only
    ''' gets projects of that version.
    ''' </summary>
    Private ActiveProcesses As New Dictionary(Of Integer, VisualStudioVersionEnum)
    ''' <summary>
    ''' Number of projects handed to each process so far, checked against MaxProjectsPerProcess.
    ''' </summary>
    Private ProjectsPerProcess As New Dictionary(Of Integer, Integer)

    ''' <summary>
    ''' Set by the stop link. Once set, no new processes are created and requesting processes
    ''' receive 0 instead of a project.
    ''' </summary>
    Private IsStopping As Boolean = False

    ''' <summary>
    ''' Per-project progress kept while a project is converting. Created on demand by
    ''' GetProjectConversion and removed when the project's result is recorded.
    ''' </summary>
    Private Class ProjectConversion
        Public NbrErrors As Integer
        Public HasCriticalProblem As Boolean
        Public PctDone As Integer
        Public Checking As Boolean = False
        Public Version As VisualStudioVersionEnum
    End Class

    ''' <summary>
    ''' Holds an event while its parts arrive in separate window messages; message and arguments are
    ''' built one character per message.
    ''' </summary>
    Private Class ConversionEvent
        Public message As String
        Public eventType As ConversionEventType
        Public object1 As String
        Public object2 As String
    End Class
    Private Structure ProjectGroup
        Dim VSVersion As VisualStudioVersionEnum
        Dim ProjectIds As ArrayList
    End Structure

    ''' <summary>
    ''' One list row per process, reused as the process moves from project to project.
    ''' </summary>
    Private ListViewItemForProcess As New Dictionary(Of Integer, ListViewItem)

    Private ProcessesShown As Boolean = False

    Private ConversionsStopped As Boolean = False

    Private FinalFormHeightSet As Boolean = False

    ''' <summary>
    ''' Keyed by the id passed to ConversionEventHandler.
    ''' </summary>
    Private ProjectConversions As New Dictionary(Of Integer, ProjectConversion)

    ''' <summary>
    ''' Partially received events, keyed by the id carried in the window message.
    ''' </summary>
    Private ProjectConversionEvent As New Dictionary(Of Integer, ConversionEvent)

    ''' <summary>
    ''' Shared across instances; throttles how often the estimated-time label is recomputed.
    ''' </summary>
    Private Shared LastUpdatedEstimatedTime As Date = Now

    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Used when projects come from the multiple-projects form; that form is kept so DoneChecking
    ''' can push a project's final figures back into it.
    ''' </summary>
    Public Sub New(ByVal projects As Dictionary(Of Integer, VisualStudioVersionEnum), ByVal frmMultipleProjects As frmMultipleProjects)
        Me.New()

        SetLanguageName(lblYourProjectsBeingConverted)
        SetLanguageName(lblTotalCSharpLinesPrompt)
        SetLanguageName(lblCSharpLinesInErrorPrompt)
        SetLanguageName(lblCongratulations)
        SetLanguageName(lblConvertingMultiple)
        SetLanguageName(lblCongratulations2)
        SetLanguageName(lblManuallyFixCompilerErrors)

        m_Projects = projects

        Me.frmMultipleProjects = frmMultipleProjects
    End Sub

    ''' <summary>
    ''' Loads the projects of a saved group. Clears the reconvert flag so a value left by an earlier
    ''' form does not carry over.
    ''' </summary>
    Public Sub New(ByVal projectGroupId As Integer)
        Me.New()

        m_Projects = GetProjectsInProjectGroup(projectGroupId)

        ReconvertProjectsWithErrors = False
    End Sub

    ''' <summary>
    ''' With growOnly, a smaller width is ignored, so resizes only ever widen the form. The progress
    ''' bar and process list are then stretched to the client's right edge, less 5 pixels.
    ''' </summary>
    Private Sub SetFormWidth(ByVal newWidth As Integer, ByVal growOnly As Boolean)
        If growOnly Then
            If newWidth <= Width Then
                Exit Sub
            End If

            Width = newWidth
        Else
            Width = newWidth
        End If

        pbStatus.Width = ClientSize.Width - pbStatus.Left - 5
        lvProcesses.Width = ClientSize.Width - lvProcesses.Left - 5
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Fits the form to the bottom of the process list plus the status bar and the window frame
    ''' (Height - ClientSize.Height). It does nothing after the final layout, so list changes late
    ''' in the run cannot undo the collapsed final height.
    ''' </summary>
    Private Sub SetFormHeight()
        If FinalFormHeightSet Then Exit Sub

        Dim newHeight As Integer = lvProcesses.Top + lvProcesses.Height + sbStatus.Height + (Height - ClientSize.Height) + 10

        Height = newHeight

        Refresh()
    End Sub

    ''' <summary>
    ''' One-time layout. It trims trial-only rows, stacks every result panel over the progress
    ''' panel, and places the progress bar, close button, process controls and list. Exceptions are
    ''' reported rather than stopping the conversion.
    ''' </summary>
    Private Sub Initialize()
        Try
            ConfigureLocksExceptions()

            pnlCompilerErrors.BackColor = NAV_COLOR
            pnlNoCompilerErrors.BackColor = NAV_COLOR
            pnlConverting.BackColor = NAV_COLOR

            Dim currentPadding As Padding = tlpRight.Padding

            tlpRight.Padding = New Padding(currentPadding.Left, currentPadding.Top, SystemInformation.VerticalScrollBarWidth, currentPadding.Bottom)

            ' When not a trial, the trial rows are dropped from the table. Each RemoveAt(9) shifts
            ' the next row into index 9, so three removals at the same index take out three
            ' consecutive rows: the trial-limit prompt and value, the buy link, and the blank row.
            If Not IsTrialVersion Then
                lblProjectsExceedingTrialPrompt.Visible = True
                lblProjectsExceedingTrialLimitation.Visible = True
                llBuy.Visible = True

                tlpRight.RowStyles.RemoveAt(9)
                tlpRight.Controls.Remove(lblProjectsExceedingTrialPrompt)
                tlpRight.Controls.Remove(lblProjectsExceedingTrialLimitation)

                tlpRight.RowCount -= 1

                tlpRight.RowStyles.RemoveAt(9)
                tlpRight.Controls.Remove(llBuy)

                tlpRight.RowCount -= 1

                tlpRight.RowStyles.RemoveAt(9)
                tlpRight.Controls.Remove(lblBlankRow)

                tlpRight.RowCount -= 1
            End If

            ResizeListView()

            Dim g As Graphics = lblPctAccuratePrompt.CreateGraphics()

            ' The progress bar sits one text-line height below the table for a trial and two line
            ' heights otherwise.
            If IsTrialVersion Then
                pbStatus.Top = tlpRight.Top + tlpRight.Height + g.MeasureString("X", lblPctAccuratePrompt.Font).Height
            Else
                pbStatus.Top = tlpRight.Top + tlpRight.Height + (2 * g.MeasureString("X", lblPctAccuratePrompt.Font).Height)
            End If

            btnClose.Top = pbStatus.Top + pbStatus.Height + 5

            ' Centers the close button horizontally under the progress bar. The Double result
            ' rounds when assigned to Left.
            btnClose.Left = pbStatus.Left + ((pbStatus.Width - btnClose.Width) / 2)

            'fit panel to controls
            If btnClose.Top + btnClose.Height + 5 > pnlConverting.Top + pnlConverting.Height Then
                pnlConverting.Height = btnClose.Top + btnClose.Height - pnlConverting.Top + 5
            End If

            ' Every result panel takes the same parent, dock, position and size as pnlConverting
            ' and starts hidden. ConfigureScreenAfterAllConversions later shows exactly one of
            ' them in that same spot.
            For Each p As Panel In {pnlCompilerErrors, pnlNoCompilerErrors, pnlTrialLimitExceeded, pnlStopped, pnlKilled, pnlCriticalProblems}
                p.Parent = pnlConverting.Parent
                p.Dock = pnlConverting.Dock
                p.Left = pnlConverting.Left
                p.Top = pnlConverting.Top
                p.Width = pnlConverting.Width
                p.Height = pnlConverting.Height
                p.Visible = False
            Next

            Dim slnExpandHeight As Integer = pnlConverting.Top + pnlConverting.Height

            Dim btnCloseHeight As Integer = btnClose.Top + btnClose.Height

            ' The process controls go below whichever is lower, the progress panel or the close
            ' button.
            Dim controlHeight As Integer = Max(slnExpandHeight, btnCloseHeight)

            flpProcessControl.Top = controlHeight + 5

            lvProcesses.Top = flpProcessControl.Top + flpProcessControl.Height

            ' Reserves room right of the table for the wider of a full percentage such as
            ' "100.00%" and the formatted project total.
            Dim w As Integer = g.MeasureString("100.00%", lblProjectsSuccessful.Font).Width
            Dim projectsWidth As Integer = g.MeasureString(FormatNumber(TotalProjects), lblProjectsSuccessful.Font).Width

            If projectsWidth > w Then
                w = projectsWidth
            End If

            SetFormWidth(tlpRight.Left + tlpRight.Width + w, False)

            SetFormHeight()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub ConfigureLocksExceptions()
        flpLocksExceptions.Visible = False
    End Sub

    ''' <summary>
    ''' Groups the project ids into ProjectsToConvert by version. Undetermined versions are looked
    ''' up via VisualStudioVersion, and DoEvents keeps the status line repainting during that
    ''' lookup.
    ''' </summary>
    Private Sub PopulateProjectsToConvert()
        Dim n As Integer = 0

        For Each projectId As Integer In m_Projects.Keys
            Dim vsVersion As VisualStudioVersionEnum = m_Projects(projectId)

            n += 1

            If vsVersion = VisualStudioVersionEnum.Undetermined Then
                UpdateStatus("Analyzing project " & n & " of " & TotalProjects)
                System.Windows.Forms.Application.DoEvents()

                vsVersion = VisualStudioVersion(projectId)
            End If

            If Not ProjectsToConvert.ContainsKey(vsVersion) Then
                ProjectsToConvert.Add(vsVersion, New List(Of Integer))
            End If

            ProjectsToConvert.Item(vsVersion).Add(projectId)
        Next
    End Sub

    ''' <summary>
    ''' Runs its body only on the first activation. Order matters: layout, then the start time and
    ''' timer, then TotalProjects, the work queue, and finally the processes that will start
    ''' requesting projects.
    ''' </summary>
    Private Sub frmConvertingMultipleProjects_Activated(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If Not m_FirstActivated Then Exit Sub

        m_FirstActivated = False

        MouseBusy()

        Initialize()

        System.Windows.Forms.Application.DoEvents()

        ' If the stored value differs, this raises udProcesses_ValueChanged. Its CreateProcesses
        ' call exits at once because ProjectsToConvert is still empty at this point.
        udProcesses.Value = ApplicationSettings.NbrParallelProcesses

        UpdateStatus("Starting Conversion...")

        m_StartTime = Now

        Timer1.Enabled = True

        System.Windows.Forms.Application.DoEvents()

        TotalProjects = m_Projects.Count

        m_CurrentProjectNbr = 0

        PopulateProjectsToConvert()

        CreateProcesses()
    End Sub

    ''' <summary>
    ''' Fills each free parallel slot with a new converter process, cycling through versions from
    ''' the most to the fewest queued projects. Each version gets no more new processes in this call
    ''' than it has queued projects.
    ''' </summary>
    Private Sub CreateProcesses()
        If IsStopping Then Exit Sub

        Const MaxTries As Integer = 400

        Dim nbrVersions As Integer = ProjectsToConvert.Count

        If nbrVersions = 0 Then Exit Sub

        ' Two parallel arrays: Array.Sort orders versions by their project count ascending, and
        ' reversing both puts the largest queue first.
        Dim projectCount(nbrVersions - 1) As Integer
        Dim versions(nbrVersions - 1) As VisualStudioVersionEnum

        Dim n As Integer = 0

        For Each version As VisualStudioVersionEnum In ProjectsToConvert.Keys
            projectCount(n) = ProjectsToConvert(version).Count
            versions(n) = version
            n += 1
        Next

        Array.Sort(projectCount, versions)

        Array.Reverse(projectCount)
        Array.Reverse(versions)

        Dim nbrProcessesCreated As New Dictionary(Of VisualStudioVersionEnum, Integer)

        Dim i As Integer = 0

        ' Starts at the number already running, so only the empty slots are filled. For example,
        ' with versions A (10 projects) and B (3), 4 slots and none active, the loop picks A, B,
        ' A, B.
        For n = ActiveProcesses.Count To ApplicationSettings.NbrParallelProcesses - 1
            Dim version As VisualStudioVersionEnum = versions(i)

            Dim nProcessesCreated As Integer = 0

            If nbrProcessesCreated.ContainsKey(version) Then
                nProcessesCreated = nbrProcessesCreated.Item(version)
            End If

            ' The ContainsKey check skips a version that an earlier pass of this loop removed
            ' after its process could not be started.
            If ProjectsToConvert.ContainsKey(version) AndAlso nProcessesCreated < ProjectsToConvert(version).Count Then

                Dim problemType As ProblemTypes

                ' The process starts with an empty project list and this form's window handle. It
                ' then asks for projects one at a time through ProvideRequestedProjectIdMsg.
                Dim newProcess As Process = CallConverter(New List(Of Integer), Handle.ToInt32(), "R", problemType)

                If Not newProcess Is Nothing Then
                    Dim processId As Integer = newProcess.Id

                    If Not ActiveProcesses.ContainsKey(processId) Then
                        ActiveProcesses.Add(processId, version)
                    End If

                    If Not ProjectsPerProcess.ContainsKey(processId) Then
                        ProjectsPerProcess.Add(processId, 0)
                    End If

                    If Not nbrProcessesCreated.ContainsKey(version) Then
                        nbrProcessesCreated.Add(version, 0)
                    End If

                    nbrProcessesCreated.Item(version) += 1
                Else    'Critical problem
                    m_NbrNotConverted += ProjectsToConvert(version).Count
                    lblProjectsWithProblems.Text = FormatNumber(m_NbrNotConverted)

                    For Each projectId As Integer In ProjectsToConvert(version)
                        m_ProjectId = projectId

                        ProcessNewProjectId(projectId)

                        DeleteNotes(projectId)
                        DeleteCompilerErrors(projectId)

                        ConversionEventHandler(projectId, ConversionEventType.StartChecking, Nothing, Nothing, "")
                        ConversionEventHandler(projectId, ConversionEventType.ConversionProblem, problemType, Nothing, "")
                        UpdateProjectStatus(projectId, ProjectStatus.CantConvert)
                        ConversionEventHandler(projectId, ConversionEventType.DoneChecking, Nothing, Nothing, "")

                        ' Summary line block sent with ProjectConverted: the id, "Can't Convert",
                        ' then six numeric lines.
                        Dim msg As String = projectId & vbCrLf & "Can't Convert" & vbCrLf &
                        "0" & vbCrLf &
                        "0" & vbCrLf &
                        "1" & vbCrLf &
                        "0" & vbCrLf &
                        "0" & vbCrLf &
                        "0"

                        ConversionEventHandler(projectId, ConversionEventType.ProjectConverted, Nothing, Nothing, msg)
                    Next

                    ProjectsToConvert.Remove(version)

                    ' All projects may now have an outcome, for example when every version failed
                    ' to start, so the batch can finish here without any process running.
                    If TotalProjects = m_NbrSuccessful + m_NbrWithErrors + m_NbrNotConverted + m_NbrExceedingTrial + NbrKilled Then
                        ConfigureScreenAfterAllConversions()
                        MouseNormal()
                    End If
                End If
            End If

            i += 1

            ' Wraps the version index so slots are assigned round-robin.
            If i > UBound(versions) Then i = 0
        Next
    End Sub

    ''' <summary>
    ''' Adds the project's line counts to the running totals kept in the labels, recomputes
    ''' accuracy, and drops the project's progress entry. For example, 1,000 C# lines with 50 in
    ''' error shows 95.00%.
    ''' </summary>
    Private Sub UpdateScreenAfterConversion(ByVal projectId As Integer)
        Dim vbLines As Integer
        Dim csLines As Integer
        Dim csLinesInError As Integer

        GetProjectLines(projectId, vbLines, csLines, csLinesInError)

        lblVBLines.Text = FormatNumber(CInt(lblVBLines.Text) + vbLines)
        lblCsLines.Text = FormatNumber(CInt(lblCsLines.Text) + csLines)
        lblCsLinesInError.Text = FormatNumber(CInt(lblCsLinesInError.Text) + csLinesInError)

        ' Avoids dividing by zero before any C# lines have been counted.
        If CInt(lblCsLines.Text) = 0 Then
            lblPctAccurate.Text = "0%"
        Else
            lblPctAccurate.Text = FormatPercent((CDbl(lblCsLines.Text) - CDbl(lblCsLinesInError.Text)) / CDbl(lblCsLines.Text), 2)
        End If

        ProjectConversions.Remove(projectId)

        If TotalProjects = m_NbrSuccessful + m_NbrWithErrors + m_NbrNotConverted + m_NbrExceedingTrial + NbrKilled Then
            ConfigureScreenAfterAllConversions()
            MouseNormal()
        End If

        UpdateElapsedTime()
    End Sub

    ''' <summary>
    ''' Shows the project's own percentage in its process row, then the overall percentage. The
    ''' overall value counts every started project as whole plus the current one's fraction. With 4
    ''' projects, 2 started and the current one at 50%, that gives 100*(0.5+2)/4 = 62.5, stored as
    ''' 62.
    ''' </summary>
    Private Sub UpdatePctDone(ByVal projectId As Integer, ByVal processId As Integer, ByVal currentProjectPctDone As Integer)
        If ListViewItemForProcess.ContainsKey(processId) Then
            ListViewItemForProcess.Item(processId).SubItems(3).Text = currentProjectPctDone & "%"
        End If

        GetProjectConversion(projectId).PctDone = currentProjectPctDone

        Dim pctDone As Integer = 100 * ((currentProjectPctDone / 100) + m_CurrentProjectNbr) / TotalProjects

        ' Skips the redraw when the whole-number percentage has not changed.
        If pctDone = pbStatus.Value Then Exit Sub

        ' Caps at 99 when the sum passes 100; the bar is hidden rather than filled when the batch
        ' ends.
        If pctDone > 100 Then
            pctDone = 99
        End If

        pbStatus.Value = pctDone

        UpdateElapsedTime()

        pbStatus.Refresh()

        UpdateStatus(pctDone & "% Done")
    End Sub

    Private Sub UpdateStatus(ByVal msg As String)
        sbpStatus.Text = msg
    End Sub

    ''' <summary>
    ''' Returns the progress entry for the id, creating an empty one the first time, so every event
    ''' handler can assume it exists.
    ''' </summary>
    Private Function GetProjectConversion(ByVal projectId As Integer) As ProjectConversion
        If Not ProjectConversions.ContainsKey(projectId) Then
            ProjectConversions.Add(projectId, New ProjectConversion)
        End If

        GetProjectConversion = ProjectConversions.Item(projectId)
    End Function

    ''' <summary>
    ''' Central dispatcher for conversion events, whether rebuilt from window messages or raised
    ''' locally by CreateProcesses. Every event first refreshes the time estimate. Any exception
    ''' inside is discarded so a bad event cannot stop message processing.
    ''' </summary>
    Public Sub ConversionEventHandler(ByVal projectId As Integer, ByVal eventtype As ConversionEventType, ByVal obj1 As Object, ByVal obj2 As Object, ByVal msg As String)
        Try
            Dim pc As ProjectConversion = GetProjectConversion(projectId)

            UpdateEstimatedTimeLeft(pc)

            Select Case eventtype
                Case ConversionEventType.StatusMessage
                    sbpConverting.Text = msg

                Case ConversionEventType.CompileStarted
                    ' Errors are counted per compile, so only the last compile before
                    ' ConversionDone decides success versus errors.
                    pc.NbrErrors = 0

                Case ConversionEventType.CompilerError
                    pc.NbrErrors += 1

                Case ConversionEventType.TrialLimitExceeded
                    m_NbrExceedingTrial += 1

                    lblProjectsExceedingTrialLimitation.Text = FormatNumber(m_NbrExceedingTrial)

                    UpdateScreenAfterConversion(projectId)

                Case ConversionEventType.Exception
                    NbrExceptions += 1

                    llExceptions.Text = "Exceptions (" & FormatNumber(NbrExceptions) & ")"

                Case ConversionEventType.ConversionDone
                    If pc.NbrErrors > 0 Then
                        m_NbrWithErrors += 1
                        lblProjectsWithErrors.Text = FormatNumber(m_NbrWithErrors)
                    Else
                        m_NbrSuccessful += 1
                        lblProjectsSuccessful.Text = FormatNumber(m_NbrSuccessful)
                    End If

                    UpdateScreenAfterConversion(projectId)

                Case ConversionEventType.PctDone
                    ' Progress is ignored while the project is still being checked, because
                    ' ProcessNewProjectId sets Checking and DoneChecking clears it.
                    If pc.Checking Then Exit Sub

                    ' obj1 is a fraction of 0 to 1 and obj2 the process id; for example, 0.37
                    ' becomes 37%.
                    Dim currentProjectPctDone As Integer = CInt(CDbl(obj1) * 100)
                    Dim processId As Integer = CInt(obj2)

                    UpdatePctDone(projectId, processId, currentProjectPctDone)

                Case ConversionEventType.StartChecking
                    pc.HasCriticalProblem = False

                Case ConversionEventType.DoneChecking
                    pc.Checking = False

                    UpdateElapsedTime()

                    ' A critical problem found during checking ends the project as not converted.
                    ' Its stored row and counts are pushed to the multiple-projects form, and its
                    ' progress entry is removed.
                    If pc.HasCriticalProblem Then
                        m_NbrNotConverted += 1
                        lblProjectsWithProblems.Text = FormatNumber(m_NbrNotConverted)

                        Dim ht As Hashtable = GetRow("Project", projectId)
                        Dim projectStatusId As Integer = CInt(ht.Item("ProjectStatusId"))

                        frmMultipleProjects.UpdateProject(m_ProjectId,
                            ProjectStatusDescription(projectStatusId),
                            ht.Item("VBLinesOfCode"),
                            ht.Item("CSLinesOfCode"),
                            GetNbrProblems(projectId),
                            GetNbrNotes(projectId),
                            GetNbrCompilerErrors(projectId),
                            ht.Item("PctAccurate"),
                            ht.Item("ElapsedTime")
                        )

                        ProjectConversions.Remove(projectId)

                        If TotalProjects = m_NbrSuccessful + m_NbrWithErrors + m_NbrNotConverted + m_NbrExceedingTrial Then
                            ConfigureScreenAfterAllConversions()
                            MouseNormal()
                        End If
                    End If

                Case ConversionEventType.ConversionProblem
                    Dim problemTypeId As Integer = CInt(obj1)

                    ' Only severity 1 marks the project as critical; any other severity leaves the
                    ' flag unchanged.
                    Dim dr As DataRow = ProblemTypeRows.Item(problemTypeId)

                    If dr Is Nothing Then
                        ShouldntGetHere()
                    Else
                        If CInt(dr.Item("ProblemSeverityId")) = 1 Then    'critial problem
                            pc.HasCriticalProblem = True
                        End If
                    End If

                Case ConversionEventType.CompileEnded

                Case ConversionEventType.ConversionNote

                Case ConversionEventType.ErrorConvertingToTargetLanguage

                Case ConversionEventType.ErrorFixingCompilerError

                Case ConversionEventType.AbortConversion

                Case ConversionEventType.ProjectConverted

            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Formats with group separators and no decimals, for example 12345 becomes "12,345".
    ''' </summary>
    Private Function FormatNumber(ByVal nbr As Integer) As String
        Return String.Format("{0:n0}", nbr)
    End Function

    ''' <summary>
    ''' Switches to the final screen: hides progress and the process list, stops the timer, shows
    ''' one result panel, and shrinks the form. Panel priority is killed, stopped, trial limit, all
    ''' successful, critical problems, and otherwise compiler errors.
    ''' </summary>
    Private Sub ConfigureScreenAfterAllConversions()
        pbStatus.Visible = False

        lblProjectNo.Text = "Done"

        sbpConverting.AutoSize = StatusBarPanelAutoSize.None
        sbpConverting.Text = ""
        sbpConverting.Icon = Nothing
        sbpConverting.Width = sbpConverting.MinWidth

        sbpStatus.Width = MaxProjectsPerProcess
        sbpStatus.AutoSize = StatusBarPanelAutoSize.Spring

        Timer1.Enabled = False

        pnlConverting.Visible = False
        pnlCompilerErrors.Visible = False
        pnlNoCompilerErrors.Visible = False
        pnlTrialLimitExceeded.Visible = False
        pnlKilled.Visible = False
        pnlCriticalProblems.Visible = False

        If NbrKilled > 0 Then
            pnlKilled.Visible = True
            UpdateStatus("Conversion processes killed")
        ElseIf ConversionsStopped Then
            UpdateStatus("Conversions stopped")
            pnlStopped.Visible = True
        ElseIf m_NbrExceedingTrial > 0 Then
            pnlTrialLimitExceeded.Visible = True
            UpdateStatus("Trial limitation exceeded")
        ElseIf m_NbrSuccessful > 0 AndAlso m_NbrWithErrors = 0 Then
            pnlNoCompilerErrors.Visible = True
            UpdateStatus("Conversions complete")
        Else
            If CInt(lblProjectsWithProblems.Text) > 0 Then
                pnlCriticalProblems.Visible = True
                UpdateStatus("Critical problems")
            Else
                pnlCompilerErrors.Visible = True
                UpdateStatus("Conversions complete")
            End If
        End If

        flpProcessControl.Visible = False

        lvProcesses.Visible = False

        ' Cuts the form off at the top of the hidden process controls. FinalFormHeightSet then
        ' stops SetFormHeight from enlarging it again.
        Height = flpProcessControl.Top + sbStatus.Height + (Height - ClientSize.Height) - 5

        FinalFormHeightSet = True

        SetCloseButtonFinalPosition()

        btnClose.Enabled = True

        llReconvertProjectsWithErrors.Visible = False
        llReconvertVBProjectsWithErrors.Visible = False

        Refresh()

        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub Timer1_Tick(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        UpdateElapsedTime()
    End Sub

    Private Sub UpdateElapsedTime()
        sbpTime.Text = ElapsedTime()
    End Sub

    ''' <summary>
    ''' Measured from m_StartTime, which is set on first activation.
    ''' </summary>
    Private Function ElapsedTime() As String
        ElapsedTime = TimeSpanShortDescription(Now.Subtract(m_StartTime))
    End Function

    ''' <summary>
    ''' Projects the remaining time linearly from the overall percentage. For example, at 25% after
    ''' 10 minutes, (100-25)*10/25 gives 30 minutes.
    ''' </summary>
    Private Sub UpdateEstimatedTimeLeft(ByVal pc As ProjectConversion)
        ' Returns early while the Seconds component of the time since the last update is 0.
        If Now.Subtract(LastUpdatedEstimatedTime).Seconds < 1 Then Exit Sub

        LastUpdatedEstimatedTime = Now

        Dim pctSofar As Double = 100 * ((pc.PctDone / 100) + m_CurrentProjectNbr) / TotalProjects

        ' At 0% no rate is known yet, and the division below would fail.
        If pctSofar = 0 Then
            lblEstimatedTimeLeft.Text = "Computing..."
            lblEstimatedTimeLeft.Refresh()
            Exit Sub
        End If

        Dim timeSofar As Double = Now.Subtract(m_StartTime).Ticks
        Dim estTicksLeft As Double = (100 - pctSofar) * timeSofar / pctSofar
        Dim estTimeLeft As New TimeSpan(estTicksLeft)

        Dim msg As String = ""

        ' Under one minute gets a fixed phrase. Otherwise days and hours appear only when
        ' non-zero, with singular or plural wording, and minutes are always shown.
        If estTimeLeft.Days = 0 And estTimeLeft.Hours = 0 And estTimeLeft.Minutes = 0 Then
            msg = "Less than 1 minute"
        Else
            If estTimeLeft.Days = 1 Then
                msg = estTimeLeft.Days & " day, "
            ElseIf estTimeLeft.Days > 1 Then
                msg = estTimeLeft.Days & " days, "
            End If

            If estTimeLeft.Hours = 1 Then
                msg &= estTimeLeft.Hours & " hour, "
            ElseIf estTimeLeft.Hours > 1 Then
                msg &= estTimeLeft.Hours & " hours, "
            End If

            If estTimeLeft.Minutes = 1 Then
                msg &= estTimeLeft.Minutes & " minute"
            Else
                msg &= estTimeLeft.Minutes & " minutes"
            End If
        End If

        lblEstimatedTimeLeft.Text = msg

        lblEstimatedTimeLeft.Refresh()
    End Sub

    ''' <summary>
    ''' Receives requests and events from the converter processes as window messages. The id comes
    ''' from LParam, or from WParam when LParam is 0; for some messages it is used as a process id
    ''' and for others as a project id. An event is built in steps: StartNewArgumentMsg creates the
    ''' entry, the StartNew and Append messages fill its fields, and ConversionEventMsg dispatches
    ''' and discards it.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        Const ConversionEventMsg As Integer = 23478
        Const StartNewArgumentMsg = 23479
        Const AppendToArgumentMsg = 23480
        Const StartNewArgument2Msg = 23482
        Const AppendToArgument2Msg = 23483
        Const StartNewMessage As Integer = 23485
        Const AppendToMessage As Integer = 23486
        Const SaveEventType As Integer = 23488
        Const ProvideProjectIdToProcessMsg As Integer = 23489
        Const ProvideRequestedProjectIdMsg As Integer = 23491
        Const ExecuteSql As Integer = 23492
        Const GetDataTable As Integer = 23493
        Const ProvideAssemblyId As Integer = 23494

        Try
            Dim processId As Integer = m.LParam.ToInt32()

            Dim wParam As Integer = m.WParam.ToInt32()

            If processId = 0 AndAlso wParam <> 0 Then processId = wParam

            Select Case m.Msg
                ' Dispatches the completed event under the same id, then clears it so the next
                ' event starts empty. The second ContainsKey check covers the handler having
                ' already removed the entry.
                Case ConversionEventMsg
                    If ProjectConversionEvent.ContainsKey(processId) Then
                        Dim ce As ConversionEvent = ProjectConversionEvent(processId)
                        ConversionEventHandler(processId, ce.eventType, ce.object1, ce.object2, ce.message)
                        If ProjectConversionEvent.ContainsKey(processId) Then
                            ProjectConversionEvent.Remove(processId)
                        End If
                    End If

                Case StartNewArgumentMsg
                    ' This is the only message that creates an entry; the other StartNew and
                    ' Append messages are ignored for an id that has none.
                    If Not ProjectConversionEvent.ContainsKey(processId) Then
                        ProjectConversionEvent.Add(processId, New ConversionEvent)
                    End If

                    ProjectConversionEvent.Item(processId).object1 = ""

                ' ExtractMessageData splits the message into val1, the event key, and val2, one
                ' character code appended to the field.
                Case AppendToArgumentMsg
                    Dim val1 As Integer
                    Dim val2 As Integer

                    ExtractMessageData(processId, val1, val2)

                    If ProjectConversionEvent.ContainsKey(val1) Then
                        ProjectConversionEvent.Item(val1).object1 &= Chr(val2)
                    End If

                Case StartNewArgument2Msg
                    If ProjectConversionEvent.ContainsKey(processId) Then
                        ProjectConversionEvent.Item(processId).object2 = ""
                    End If

                Case AppendToArgument2Msg
                    Dim val1 As Integer
                    Dim val2 As Integer

                    ExtractMessageData(processId, val1, val2)

                    If ProjectConversionEvent.ContainsKey(val1) Then
                        ProjectConversionEvent.Item(val1).object2 &= Chr(val2)
                    End If

                Case StartNewMessage
                    If ProjectConversionEvent.ContainsKey(processId) Then
                        ProjectConversionEvent.Item(processId).message = ""
                    End If

                Case AppendToMessage
                    Dim val1 As Integer
                    Dim val2 As Integer

                    ExtractMessageData(processId, val1, val2)

                    If ProjectConversionEvent.ContainsKey(val1) Then
                        ProjectConversionEvent.Item(val1).message &= Chr(val2)
                    End If

                ' Stores the event type as a number cast to ConversionEventType.
                Case SaveEventType
                    Dim val1 As Integer
                    Dim val2 As Integer

                    ExtractMessageData(processId, val1, val2)

                    If ProjectConversionEvent.ContainsKey(val1) Then
                        ProjectConversionEvent.Item(val1).eventType = val2
                    End If

                ' Here the id is a project that a process has begun, so it advances the project
                ' counter and marks the project as being checked.
                Case ProvideProjectIdToProcessMsg
                    m_ProjectId = processId

                    ProcessNewProjectId(processId)

                Case ProvideRequestedProjectIdMsg
                    ProvideProjectIdToProcess(processId)

                Case ExecuteSql
                    RemoteExecuteSql(processId)

                Case GetDataTable
                    RemoteExecuteSqlReturnDataTable(processId)

                Case ProvideAssemblyId
                    ProvideRequestedAssemblyId(processId)

            End Select

            ' Default processing runs for every message, including after a handled exception, so
            ' the form's normal messages are never swallowed.
            MyBase.WndProc(m)
        Catch ex As Exception
            HandleException(ex)
            MyBase.WndProc(m)
        End Try
    End Sub

    ''' <summary>
    ''' Drops the process's row and shrinks the list and form to match.
    ''' </summary>
    Private Sub RemoveListViewItemForProcess(ByVal processId As Integer)
        Try
            If ListViewItemForProcess.ContainsKey(processId) Then
                Dim item As ListViewItem = ListViewItemForProcess.Item(processId)

                lvProcesses.Items.Remove(item)

                ListViewItemForProcess.Remove(processId)

                ResizeListView()

                SetFormHeight()
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Answers a process's request for work with the next queued project of its version, or 0 to
    ''' tell it to exit. A 0 is sent when stopping, when more processes run than the current setting
    ''' allows, when the process reached MaxProjectsPerProcess, or when its version's queue is
    ''' empty.
    ''' </summary>
    Private Sub ProvideProjectIdToProcess(ByVal processId As Integer)
        Try
            If Not ActiveProcesses.ContainsKey(processId) Then Exit Sub

            Dim version As VisualStudioVersionEnum = ActiveProcesses.Item(processId)

            Dim projectList As New List(Of Integer)

            ' The count check lets a lowered setting take effect gradually. With 4 running and the
            ' setting lowered to 2, the next two requesters get 0, and then 2 <= 2 lets work
            ' continue.
            If ProjectsToConvert.ContainsKey(version) AndAlso
            Not IsStopping AndAlso
            ActiveProcesses.Count <= ApplicationSettings.NbrParallelProcesses AndAlso
            ProjectsPerProcess(processId) < MaxProjectsPerProcess Then
                ' This aliases the queue itself, so an empty queue also reaches the retire branch
                ' below.
                projectList = ProjectsToConvert.Item(version)
            End If

            Dim projectId As Integer

            If projectList.Count > 0 Then
                projectId = projectList.Item(0)

                ProjectsToConvert.Item(version).Remove(projectId)

                ProjectsPerProcess.Item(processId) += 1
            Else
                ' Retiring path: forget the process, finish the batch if a stop has drained every
                ' process, drop an emptied version, and remove its row.
                projectId = 0

                ActiveProcesses.Remove(processId)

                If ActiveProcesses.Count = 0 AndAlso IsStopping Then
                    ConfigureScreenAfterAllConversions()
                End If

                If ProjectsToConvert.ContainsKey(version) AndAlso ProjectsToConvert(version).Count = 0 Then
                    ProjectsToConvert.Remove(version)
                End If

                RemoveListViewItemForProcess(processId)

                ' Replaces the retired process, for example one that reached the per-process
                ' limit, while projects are still queued. CreateProcesses fills only slots below
                ' the setting.
                If ProjectsToConvert.Count <> 0 Then
                    CreateProcesses()
                End If
            End If

            ' The reply goes out before the row is updated, so the process is not kept waiting on
            ' screen work.
            modVbtocs.ProvideProjectIdToProcess(processId, projectId)

            If projectId <> 0 Then
                Dim project As String = ""
                Dim vsVersion As String = ""
                Dim pctDone As String = "0%"

                GetProjectNameVersion(projectId, project, vsVersion)

                Dim item As ListViewItem = Nothing

                If ListViewItemForProcess.ContainsKey(processId) Then
                    item = ListViewItemForProcess.Item(processId)
                End If

                ' A process's first project gets a new row with empty subitems for project,
                ' version and percent. Later projects reuse that row.
                If item Is Nothing Then
                    item = New ListViewItem(CStr(processId))

                    item.SubItems.Add("")
                    item.SubItems.Add("")
                    item.SubItems.Add("")

                    lvProcesses.Items.Add(item)

                    ResizeListView()

                    SetFormHeight()

                    If Not ListViewItemForProcess.ContainsKey(processId) Then
                        ListViewItemForProcess.Add(processId, item)
                    End If
                End If

                item.Tag = projectId

                item.SubItems(1).Text = project
                item.SubItems(2).Text = vsVersion
                item.SubItems(3).Text = pctDone
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sizes the list to show one row per allowed process, or per existing row if there are more.
    ''' For example, rows 17 pixels high, 4 processes and a header offset of 20 give 17*4+20+5 = 93.
    ''' </summary>
    Private Sub ResizeListView()
        Dim nbrProcesses As Integer = udProcesses.Value

        If lvProcesses.Items.Count > nbrProcesses Then
            nbrProcesses = lvProcesses.Items.Count
        End If

        Dim addedItem As Boolean = False

        ' An empty list has no row to measure, so a temporary row is added and cleared afterwards.
        If lvProcesses.Items.Count = 0 Then
            Dim item As New ListViewItem("Test")
            lvProcesses.Items.Add(item)
            addedItem = True
        End If

        Dim itemHeight As Integer = lvProcesses.Items(0).GetBounds(ItemBoundsPortion.Entire).Height

        Dim topOffset As Integer = lvProcesses.TopItem.Bounds.Top

        If itemHeight > 0 Then
            Dim listHeight As Integer = (itemHeight * nbrProcesses) + topOffset + 5

            lvProcesses.Height = listHeight

            lvProcesses.Refresh()
        End If

        If addedItem Then
            lvProcesses.Items.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Called when a project starts. The counter drives "n of total" and the overall percentage,
    ''' and Checking holds back progress events until DoneChecking.
    ''' </summary>
    Private Sub ProcessNewProjectId(ByVal projectId As Integer)
        m_CurrentProjectNbr += 1

        lblProjectNo.Text = FormatNumber(m_CurrentProjectNbr) & " of " & FormatNumber(TotalProjects)
        lblProjectNo.Refresh()

        Dim pc As ProjectConversion = GetProjectConversion(projectId)

        pc.Checking = True

        pc.Version = VisualStudioVersion(projectId)
    End Sub

    ''' <summary>
    ''' Requests a graceful stop. Running processes finish their current project, then receive 0 on
    ''' their next request, and the final screen appears when the last one is removed.
    ''' </summary>
    Private Sub llStopConverting_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llStopConverting.LinkClicked
        If IsStopping Then Exit Sub

        If MessageBox.Show("After the projects currently being converted are done, conversion of this project list will stop. Are you sure you want to proceed?",
            "Confirm Stopping of Conversion", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub

        llStopConverting.Enabled = False

        llStopConverting.Text = "Stopping conversions..."

        IsStopping = True

        ' Tags each current row so it shows that this is the process's last project.
        For Each item As ListViewItem In lvProcesses.Items
            item.SubItems(1).Text &= " (final)"
        Next
    End Sub

    ''' <summary>
    ''' Ignored during first-activation setup. Afterwards the new count is saved to settings and, if
    ''' raised, new processes fill the extra slots at once.
    ''' </summary>
    Private Sub udProcesses_ValueChanged(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles udProcesses.ValueChanged
        Try
            If m_FirstActivated Then Exit Sub

            ResizeListView()

            SetFormHeight()

            ApplicationSettings.NbrParallelProcesses = CType(Sender, NumericUpDown).Value

            ApplicationSettings.SaveSettings()

            CreateProcesses()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Kills every running process after confirmation, then shows the final screen whether or not
    ''' an error occurs.
    ''' </summary>
    Private Sub llKillProcesses_LinkClicked(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llKillProcesses.LinkClicked
        If MessageBox.Show("This will kill current conversion processes and stop conversion of this project list.  Some C# projects may be left in an unknown state and require reconversion.  Are you sure you want to proceed?",
            "Confirm Killing of Conversion Processes", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub

        Try
            ' Copies the ids first because KillProcess removes entries from ActiveProcesses, and
            ' changing a Dictionary while enumerating it throws.
            Dim processes As New List(Of Integer)

            For Each processId As Integer In ActiveProcesses.Keys
                processes.Add(processId)
            Next

            For Each processId As Integer In processes
                KillProcess(processId)
            Next

            ConfigureScreenAfterAllConversions()
        Catch ex As Exception
            ConfigureScreenAfterAllConversions()
        End Try
    End Sub

    ''' <summary>
    ''' Marks the process row, kills the process and waits for it, then removes its row and its
    ''' ActiveProcesses entry. If GetProcessById throws because the process is no longer running,
    ''' the outer Catch ends the method without error.
    ''' </summary>
    Private Sub KillProcess(ByVal processId As Integer)
        Try
            Dim p As Process = Process.GetProcessById(processId)

            If p IsNot Nothing Then
                Dim item As ListViewItem = ListViewItemForProcess.Item(processId)

                item.BackColor = Color.Salmon

                item.SubItems(1).Text = "Killing..."
                item.SubItems(2).Text = ""
                item.SubItems(3).Text = ""

                lvProcesses.Refresh()

                System.Windows.Forms.Application.DoEvents()

                Try
                    ' Counted before the kill so the final screen chooses the killed panel even if
                    ' Kill throws.
                    NbrKilled += 1

                    p.Kill()

                    p.WaitForExit()

                    If p.HasExited Then
                        RemoveListViewItemForProcess(processId)
                    End If
                Catch ex As Exception
                    HandleException(ex)
                End Try
            End If

            ActiveProcesses.Remove(processId)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub llPurchase_LinkClicked(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llPurchase.LinkClicked
        BuyProgram()
    End Sub

    Private Sub llBuy_LinkClicked(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llBuy.LinkClicked
        BuyProgram()
    End Sub

    Private Sub btnClose_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Close()
    End Sub

    Private Sub KillProcessToolStripMenuItem_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles KillProcessToolStripMenuItem.Click
        If lvProcesses.SelectedItems.Count = 0 Then Exit Sub

        For Each item As ListViewItem In lvProcesses.SelectedItems
            ' The row text is the process id written by ProvideProjectIdToProcess; Option Strict
            ' Off converts it to Integer.
            Dim processId As Integer = item.Text

            KillProcess(processId)
        Next

        ' Starts replacement processes for the freed slots when projects are still queued.
        CreateProcesses()

        If ActiveProcesses.Count = 0 Then
            ConfigureScreenAfterAllConversions()
        End If
    End Sub

    ''' <summary>
    ''' Widens the form, but never narrows it, to keep one character's width of margin right of the
    ''' table.
    ''' </summary>
    Private Sub tlpRight_Resize(ByVal Sender As Object, ByVal e As System.EventArgs) Handles tlpRight.Resize
        Try
            Dim g As Graphics = lblProjectsSuccessful.CreateGraphics()

            SetFormWidth(tlpRight.Left + tlpRight.Width + g.MeasureString("X", lblProjectsSuccessful.Font).Width, True)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub pbStatus_Resize(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles pbStatus.Resize
        Try
            btnClose.Left = pbStatus.Left + ((pbStatus.Width - btnClose.Width) / 2)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Centers the close button vertically between the bottom of the table and the status bar in
    ''' the collapsed final layout.
    ''' </summary>
    Private Sub SetCloseButtonFinalPosition()
        btnClose.Top = tlpRight.Top + tlpRight.Height + ((ClientSize.Height - (tlpRight.Top + tlpRight.Height) - sbStatus.Height - btnClose.Height) / 2)
    End Sub

    ''' <summary>
    ''' The project column takes whatever width the other three columns leave, less 5 pixels.
    ''' </summary>
    Private Sub lvProcesses_Resize(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles lvProcesses.Resize
        Try
            chProject.Width = lvProcesses.Width - chProcessId.Width - chPctDone.Width - chVersion.Width - 5
        Catch ex As Exception

        End Try
    End Sub

    Private Sub llReconvertProjectsWithErrors_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llReconvertProjectsWithErrors.LinkClicked
        Try
            ReconvertProjectsWithErrors = True

            Close()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub llReconvertVBProjectsWithErrors_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llReconvertVBProjectsWithErrors.LinkClicked
        Try
            ReconvertVBProjectsWithErrors = True

            Close()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub frmConvertingMultipleProjects_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
