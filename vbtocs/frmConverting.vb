''' <summary>
''' Shows progress while one project is converted, then swaps in a panel that summarises the
''' outcome. On first activation the form runs the conversion on its own thread. Progress comes back
''' through ConversionEventHandler, either from the project's ConversionEvent or from WndProc, which
''' builds an event type and three strings one character per window message. Note and compiler-error
''' counters carry across events and are read when ConversionDone arrives.
''' ConfigureScreenAfterConversion then shows one of the overlaid outcome panels, and ViewResults
''' refreshes the results form before closing this one.
''' </summary>
Public Class frmConverting
    Private m_StartTime As Date
    ''' <summary>
    ''' Incremented once per ConversionNote event, then shown on the form and passed to
    ''' frmMultipleProjects when conversion finishes.
    ''' </summary>
    Private m_ConversionNotes As Integer = 0
    ''' <summary>
    ''' Reset by CompileStarted and incremented by each CompilerError; whether it is zero decides
    ''' which outcome panel ConfigureScreenAfterConversion shows.
    ''' </summary>
    Private m_CompilerErrors As Integer = 0
    ''' <summary>
    ''' Read at construction and read again on ConversionDone and on severity-1 problems, so the
    ''' figures shown include what the conversion wrote back.
    ''' </summary>
    Private ProjectRow As Hashtable
    Private m_ProjectId As Integer
    Private m_Version As VisualStudioVersionEnum
    Public frmMultipleProjects As frmMultipleProjects
    Public frmProjectConversionResults As frmProjectConversionResults
    Private ConverterProcess As Process
    ''' <summary>
    ''' Set while Load fills the combo box, so cboAfterConverting_SelectedIndexChanged does not save
    ''' settings during setup.
    ''' </summary>
    Private Loading As Boolean
    ''' <summary>
    ''' Set by the TrialLimitExceeded event; while it is True, ViewResults closes the form without
    ''' reloading the results form.
    ''' </summary>
    Dim trialLimitExceeded As Boolean = False
    Private NbrExceptions As Integer = 0

    ''' <summary>
    ''' Coordinates conversion of the project.  Handles events.
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents m_Project As VBProjectFile

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Stacks the outcome panels exactly over pnlConverting by copying its parent, dock and bounds.
    ''' Toggling Visible then swaps them in place without moving anything. pnlStopped gets the same
    ''' bounds, but its visibility is left as designed.
    ''' </summary>
    Public Sub New(ByVal projectId As Integer, ByVal version As VisualStudioVersionEnum)
        Me.New()
        Me.m_ProjectId = projectId
        Me.m_Version = version
        Me.ProjectRow = GetRow("Project", projectId)
        Me.Width = 720
        Me.Height = 520
        Me.lblConvertingProject.Text = "Converting " & Me.ProjectRow.Item("NameWithoutDirectory") & " to C#"
        SetLanguageName(Me.lblConvertingProject)
        SetLanguageName(Me.lblTotalTargetLines)
        SetLanguageName(Me.lblTargetLinesInError)
        SetLanguageName(Me.lblYourProjectBeingConverted)
        SetLanguageName(Me.lblCongratulations)
        SetLanguageName(Me.lblCongratulations2)
        SetLanguageName(Me.lblTargetCompilerErrors)
        Me.pnlCompilerErrors.Parent = Me.pnlConverting.Parent
        Me.pnlCompilerErrors.Dock = Me.pnlConverting.Dock
        Me.pnlCompilerErrors.Left = Me.pnlConverting.Left
        Me.pnlCompilerErrors.Top = Me.pnlConverting.Top
        Me.pnlCompilerErrors.Width = Me.pnlConverting.Width
        Me.pnlCompilerErrors.Height = Me.pnlConverting.Height
        Me.pnlNoCompilerErrors.Parent = Me.pnlConverting.Parent
        Me.pnlNoCompilerErrors.Dock = Me.pnlConverting.Dock
        Me.pnlNoCompilerErrors.Left = Me.pnlConverting.Left
        Me.pnlNoCompilerErrors.Top = Me.pnlConverting.Top
        Me.pnlNoCompilerErrors.Width = Me.pnlConverting.Width
        Me.pnlNoCompilerErrors.Height = Me.pnlConverting.Height
        Me.pnlTrialLimitExceeded.Parent = Me.pnlConverting.Parent
        Me.pnlTrialLimitExceeded.Dock = Me.pnlConverting.Dock
        Me.pnlTrialLimitExceeded.Left = Me.pnlConverting.Left
        Me.pnlTrialLimitExceeded.Top = Me.pnlConverting.Top
        Me.pnlTrialLimitExceeded.Width = Me.pnlConverting.Width
        Me.pnlTrialLimitExceeded.Height = Me.pnlConverting.Height
        Me.pnlStopped.Parent = Me.pnlConverting.Parent
        Me.pnlStopped.Dock = Me.pnlConverting.Dock
        Me.pnlStopped.Left = Me.pnlConverting.Left
        Me.pnlStopped.Top = Me.pnlConverting.Top
        Me.pnlStopped.Width = Me.pnlConverting.Width
        Me.pnlStopped.Height = Me.pnlConverting.Height
        Me.pnlNoCompilerErrors.Visible = False
        Me.pnlCompilerErrors.Visible = False
        Me.pnlTrialLimitExceeded.Visible = False
        Me.pnlCompilerErrors.BackColor = NAV_COLOR
        Me.pnlNoCompilerErrors.BackColor = NAV_COLOR
        Me.pnlConverting.BackColor = NAV_COLOR
        Me.llExceptions.Visible = False
        ' Processes pending window messages before the form is shown.
        Application.DoEvents()
    End Sub

    Private Sub UpdateStatus(ByVal msg As String)
        Me.sbpStatus.Text = msg
    End Sub

    ''' <summary>
    ''' Returns the elapsed conversion time as mm:ss.
    ''' </summary>
    Private Function ElapsedTime() As String
        ' Only the Minutes and Seconds components are used, so hours drop out: 1 h 5 min 7 s
        ' displays as "05:07".
        Dim ts As System.TimeSpan = Now.Subtract(Me.m_StartTime)
        Dim estr As String = ""
        ' Pads to two digits, so 3 minutes 7 seconds becomes "03:07".
        If ts.Minutes < 10 Then estr = estr & "0"
        estr = estr & ts.Minutes.ToString & ":"
        If ts.Seconds < 10 Then estr = estr & "0"
        estr = estr & ts.Seconds.ToString
        Return estr
    End Function

    Private Sub UpdateElapsedTime()
        Me.sbpTime.Text = ElapsedTime()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Starts at the default Date value, so the very first call passes the three-second test.
    ''' </summary>
    Private _lastUpdate As Date
    Private Sub UpdateEstimatedTimeLeft()
        'The estimated time left is only updated after 3 seconds pass since the last
        'time it was updated.
        If DateDiff(DateInterval.Second, _lastUpdate, Now) >= 3 Then
            _lastUpdate = Now
            Dim pct As Integer = Me.pbStatus.Value
            ' At 0% the estimate would divide by zero, so the label is cleared instead.
            If pct = 0 Then
                Me.lblEstimatedTimeLeft.Text = ""
                Me.lblEstimatedTimeLeft.Refresh()
                Exit Sub
            End If
            ' Extrapolates linearly from elapsed time, remaining = elapsed × (100 − pct) / pct.
            ' For example, 25% after 60 s gives 60 × 75 / 25 = 180 s, which displays as "3
            ' minutes".
            Dim est As Double = ((100 - pct) * (Now.Subtract(Me.m_StartTime)).Ticks) / pct 'est remaining time in ticks
            Dim esttime As New TimeSpan(CType(est, Int64))
            ' Floors the total minutes, so 90 s shows "1 minutes" and anything under 60 s falls to
            ' the else branch.
            Dim estMinutes As Integer = CInt(Math.Floor(esttime.TotalMinutes))
            If estMinutes >= 1 Then
                Me.lblEstimatedTimeLeft.Text = CStr(estMinutes) & " minutes"
            Else
                Me.lblEstimatedTimeLeft.Text = "Less than 1 minute"
            End If
            Me.lblEstimatedTimeLeft.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Handles conversion events raised by the project or received
    ''' through window messages.
    ''' </summary>
    Public Sub ConversionEventHandler(ByVal eventtype As ConversionEventType, ByVal obj1 As Object, ByVal obj2 As Object, ByVal msg As String) Handles m_Project.ConversionEvent
        Try
            UpdateEstimatedTimeLeft()
            Select Case eventtype
                Case ConversionEventType.AbortConversion
                    ' Closes the form outright, with no results screen.
                    Me.Close()
                Case ConversionEventType.StatusMessage
                    Me.sbpConverting.Text = msg
                Case ConversionEventType.CompileStarted
                    Me.m_CompilerErrors = 0
                Case ConversionEventType.CompilerError
                    Me.m_CompilerErrors += 1
                Case ConversionEventType.TrialLimitExceeded
                    trialLimitExceeded = True
                    ' ConfigureScreenAfterConversion may reveal a compiler-error panel, so both
                    ' outcome panels are hidden afterwards to leave only the trial panel showing.
                    ConfigureScreenAfterConversion()
                    pnlCompilerErrors.Visible = False
                    pnlNoCompilerErrors.Visible = False
                    pnlTrialLimitExceeded.Visible = True
                    UpdateStatus("Trial Limit Exceeded")
                    MouseNormal()
                Case ConversionEventType.ConversionNote
                    Me.m_ConversionNotes += 1
                    Me.lblConversionNotes.Text = CStr(Me.m_ConversionNotes)
                Case ConversionEventType.ConversionDone
                    Me.lblCompilerErrors.Text = CStr(Me.m_CompilerErrors)
                    Me.lblConversionNotes.Text = CStr(Me.m_ConversionNotes)
                    ' Re-reads the project row so the line counts and accuracy reflect what the
                    ' conversion stored.
                    ProjectRow = GetRow("Project", m_ProjectId)
                    Me.lblVBLines.Text = CStr(ProjectRow.Item("VBLinesOfCode"))
                    Me.lblCsLines.Text = CStr(ProjectRow.Item("CSLinesOfCode"))
                    Me.lblCsLinesInError.Text = CStr(ProjectRow.Item("CSLinesInError"))
                    Me.lblPctAccurate.Text = FormatPercent(ProjectRow.Item("PctAccurate"), 2)
                    ' Only this event sets 100; PctDone caps at 99, so the bar reaches 100 only
                    ' when conversion is really finished.
                    Me.pbStatus.Value = 100
                    Me.sbpConverting.AutoSize = StatusBarPanelAutoSize.None
                    Me.sbpConverting.Text = ""
                    Me.sbpConverting.Icon = Nothing
                    Me.sbpConverting.Width = Me.sbpConverting.MinWidth
                    Me.sbpStatus.Width = 200
                    Me.sbpStatus.AutoSize = StatusBarPanelAutoSize.Spring
                    ConfigureScreenAfterConversion()
                    UpdateStatus("Conversion Done")
                    ' Refreshes this project's entry in the multi-project form with the final
                    ' status, counts and elapsed time.
                    If Me.frmMultipleProjects IsNot Nothing Then
                        Dim psi As Integer = CInt(Me.ProjectRow.Item("ProjectStatusId"))
                        frmMultipleProjects.UpdateProject(Me.m_ProjectId, _
                            ProjectStatusDescription(psi), _
                            CInt(ProjectRow.Item("VBLinesOfCode")), _
                            CInt(ProjectRow.Item("CSLinesOfCode")), _
                            GetNbrProblems(Me.m_ProjectId), _
                            Me.m_ConversionNotes, _
                            Me.m_CompilerErrors, _
                            CDbl(ProjectRow.Item("PctAccurate")), _
                            CDbl(ProjectRow.Item("ElapsedTime")))
                    End If 'If Me.frmMultipleProjects
                    Me.llStopConverting.Visible = False
                    ' Depending on the saved preference, results open automatically; ViewResults
                    ' also closes this form.
                    If ApplicationSettings.AfterConvertingAction = _
                        AfterConvertingActionType.Proceed_to_Conversion_Results Then
                        ViewResults()
                    End If
                Case ConversionEventType.ConversionProblem
                    ' obj1 is converted to an integer index into ProblemTypeRows. A severity id of
                    ' 1 refreshes the multi-project entry and goes straight to ViewResults, which
                    ' closes this form.
                    If CInt(CType(ProblemTypeRows(CInt(obj1)), DataRow).Item("ProblemSeverityId")) = 1 Then
                        If Me.frmMultipleProjects IsNot Nothing Then
                            Me.ProjectRow = GetRow("Project", Me.m_ProjectId)
                            Dim psi As Integer = CInt(Me.ProjectRow.Item("ProjectStatusId"))
                            frmMultipleProjects.UpdateProject(Me.m_ProjectId, _
                                ProjectStatusDescription(psi), _
                                CInt(ProjectRow.Item("VBLinesOfCode")), _
                                CInt(ProjectRow.Item("CSLinesOfCode")), _
                                GetNbrProblems(Me.m_ProjectId), _
                                Me.m_ConversionNotes, _
                                Me.m_CompilerErrors, _
                                CDbl(ProjectRow.Item("PctAccurate")), _
                                CDbl(ProjectRow.Item("ElapsedTime")))
                        End If 'If Me.frmMultipleProjects
                        ViewResults()
                    End If
                Case ConversionEventType.PctDone
                    ' obj1 carries a fraction. For example, 0.456 → CInt(45.6) = 46, and 0.996 →
                    ' 100, which is clamped to 99. The display updates only when the whole
                    ' percentage changes.
                    Dim newval As Integer = CInt(CDbl(obj1) * 100)
                    If newval > 99 Then newval = 99
                    If Me.pbStatus.Value <> newval Then
                        Me.pbStatus.Value = newval
                        UpdateElapsedTime()
                        UpdateStatus(CStr(newval) & "% Done")
                    End If
                ' These event types are accepted and deliberately ignored.
                Case ConversionEventType.CompileEnded
                Case ConversionEventType.StartChecking
                Case Else
            End Select
        Catch ex As Exception
            ' Exceptions are reported rather than thrown, so a failing update does not propagate
            ' back into the code that raised the event.
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets up the screen with conversion activities disabled, and
    ''' the view results button visible.
    ''' </summary>
    Private Sub ConfigureScreenAfterConversion()
        ' Stops the timer so the elapsed time shown freezes at the finish.
        Me.Timer1.Enabled = False
        Me.pnlConverting.Visible = False
        Me.btnViewResults.Visible = True
        Me.btnViewResults.Enabled = True
        Me.cboAfterConverting.Enabled = True
        Me.cboAfterConverting.Visible = True
        Me.pbStatus.Visible = False
        ' Exactly one of the two compile-outcome panels becomes visible, based on the error count.
        If Me.m_CompilerErrors = 0 Then
            Me.pnlNoCompilerErrors.Visible = True
        Else
            Me.pnlCompilerErrors.Visible = True
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        UpdateElapsedTime()
    End Sub

    Private m_FirstActivated As Boolean = True
    ''' <summary>
    ''' Activated fires every time the form regains focus, so m_FirstActivated makes the conversion
    ''' run only once.
    ''' </summary>
    Private Sub frmConverting_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If m_FirstActivated Then
            m_FirstActivated = False
            MouseBusy()
            ' The clock starts here rather than in the constructor, so elapsed time and estimates
            ' measure the conversion itself.
            Me.m_StartTime = Now
            Me.Timer1.Enabled = True
            Me.lblVBLines.Text = CStr(Me.ProjectRow.Item("VBLinesOfCode"))
            ' Runs synchronously on the form's thread. The screen stays live through the DoEvents
            ' calls in UpdateElapsedTime and the explicit Refresh calls.
            ConvertProject()
            MouseNormal()
        End If
    End Sub

    ''' <summary>
    ''' Steps run in order: keyword cache, then problem detection, then conversion. The conversion
    ''' runs only if no critical problems were recorded.
    ''' </summary>
    Private Sub ConvertProject()
        Try
            ' Taken before problem detection, so the seconds recorded in the statistics include
            ' detection time as well as conversion.
            Dim st As Date = Now
            m_Project = New VBProjectFile(Me.m_ProjectId, True)

            m_Project.PopulateKeywordCache()
            m_Project.FindVBCodeProblems()

            If Not HasCriticalProblems(Me.m_ProjectId) Then
                m_Project.DoConversion()
                m_Project.UpdateProjectConversionStats(Now.Subtract(st).TotalSeconds)
                ' Waits for the cross-reference thread to finish before returning, so the busy
                ' cursor stays up until that work ends.
                If m_Project.CrossReferenceFileThread IsNot Nothing Then
                    m_Project.CrossReferenceFileThread.Join()
                End If
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' These four fields act as buffers that WndProc fills piece by piece across messages. Message
    ''' 23478 then passes them to ConversionEventHandler as one event.
    ''' </summary>
    Private message As String
    Private m_EventType As ConversionEventType
    Private object1 As String
    Private object2 As String

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Try
            ' The payload comes from LParam. If LParam is zero and WParam is not, WParam is used
            ' instead.
            Dim id As Integer = m.LParam.ToInt32
            Dim param As Integer = m.WParam.ToInt32
            If id = 0 AndAlso param <> 0 Then id = param
            Select Case m.Msg
                ' object1 and object2 are strings here. Consumers such as PctDone's CDbl and
                ' ConversionProblem's CInt therefore parse the text that was built up.
                Case 23478 'conversion event
                    ConversionEventHandler(m_EventType, object1, object2, message)
                Case 23479 'reset object1
                    object1 = ""
                Case 23480 'add a character to object1
                    ' Each message contributes one character code. A string is sent as a reset
                    ' message followed by one append message per character.
                    object1 &= CStr(Chr(ExtractParamDataFromMessage(id)))
                Case 23482 'reset object2
                    object2 = ""
                Case 23483 'add a character to object2
                    object2 &= CStr(Chr(ExtractParamDataFromMessage(id)))
                Case 23485 'reset message
                    message = ""
                Case 23486 'add a character to message
                    message &= CStr(Chr(ExtractParamDataFromMessage(id)))
                Case 23488 'event type
                    ' Sets the event type used by the next 23478 dispatch; it persists until
                    ' replaced.
                    m_EventType = CType(ExtractParamDataFromMessage(id), ConversionEventType)
                Case 23489 'project id
                    Dim pid As Integer = id
                    ' Overwrites the id this form uses for all later row lookups and multi-project
                    ' updates.
                    m_ProjectId = pid
                Case 23491
                    ProvideProjectIdToProcess(id, m_ProjectId)
                Case 23492
                    RemoteExecuteSql(id)
                Case 23493
                    RemoteExecuteSqlReturnDataTable(id)
                Case 23494
                    ProvideRequestedAssemblyId(id)
            End Select
            ' The base handler still runs after every message, including the custom ones, so
            ' normal window processing continues.
            MyBase.WndProc(m)

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub btnViewResults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewResults.Click
        ViewResults()
    End Sub

    ''' <summary>
    ''' Reloads the results form in a fixed order, with its Loading flag set around the reload, and
    ''' then closes this form. The reload is skipped when there is no results form or the trial
    ''' limit was hit.
    ''' </summary>
    Private Sub ViewResults()
        Try
            MouseBusy()
            If Not Me.frmProjectConversionResults Is Nothing AndAlso trialLimitExceeded = False Then
                With Me.frmProjectConversionResults
                    .Loading = True
                    .LoadProjectData()
                    .LoadFiles()
                    .LoadProblems()
                    .ReloadCurrentCodeFiles()
                    .ConfigureInitialViewNotes()
                    .Loading = False
                End With
            End If
            Me.Close()

        Catch ex As Exception
            ' Clears the results form's Loading flag so it does not remain set after a failed
            ' reload.
            Me.frmProjectConversionResults.Loading = False
            HandleException(ex)
        Finally
            ' Restores the cursor whether or not the reload succeeded.
            MouseNormal()
        End Try
    End Sub

    ''' <summary>
    ''' The button reads "View Conversion Results" when no results form exists and "Close" when one
    ''' does. The rest of the method fills the after-converting combo box and lays out the controls.
    ''' </summary>
    Private Sub frmConverting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Loading = True
            If Me.frmProjectConversionResults Is Nothing Then
                Me.btnViewResults.Text = "View Conversion Results"
            Else
                Me.btnViewResults.Text = "Close"
            End If
            Dim s As String

            LoadComboBox(Me.cboAfterConverting, ApplicationSettings.AfterConvertingActionStrings)
            LoadComboBox(Me.cboAfterConverting, ApplicationSettings.AfterConvertingActionStrings)
            ' Relabels the first item. The stored setting "Pause to review conversion statistics"
            ' is displayed as this text, and SelectedIndexChanged maps it back.
            Me.cboAfterConverting.Items.Item(0) = "Always stop at this screen"
            s = ApplicationSettings.AfterConvertingActionString
            If s = "Pause to review conversion statistics" Then
                Me.cboAfterConverting.Text = "Always stop at this screen"
            Else
                Me.cboAfterConverting.Text = s
            End If
            Me.Loading = False

            ' Splits the space below the prompt label into three equal gaps. For example, with
            ' client height 480, prompt top 300 and height 20, button 30, progress bar 20 and
            ' status bar 20, the gap is (480−20−300−30−20−20)/3 = 30, placing the button at 350
            ' and the progress bar at 410.
            Dim vDiff As Integer = (Me.ClientSize.Height - Me.lblPctAccuratePrompt.Height - Me.lblPctAccuratePrompt.Top - Me.btnViewResults.Height - Me.pbStatus.Height - Me.sbStatus.Height) / 3
            Me.btnViewResults.Top = Me.lblPctAccuratePrompt.Top + Me.lblPctAccuratePrompt.Height + vDiff
            Me.pbStatus.Top = Me.btnViewResults.Height + Me.btnViewResults.Top + vDiff
            Me.pbStatus.Width = Me.btnViewResults.Width
            Me.pbStatus.Left = Me.btnViewResults.Left
            ' Puts the combo box where the progress bar sits; after conversion the bar is hidden
            ' and the combo box takes its place.
            Me.cboAfterConverting.Location = Me.pbStatus.Location

            ' Centres the header picture vertically within the header panel.
            Me.pbHeader.Top = (Me.pnlHeader.Height - Me.pbHeader.Height) / 2
            ' Centres the label against the picture's height rather than the panel's height.
            Me.lblConvertingProject.Top = (Me.pbHeader.Height - Me.lblConvertingProject.Height) / 2

            AdjustLabelHeight(Me.lblCongratulations2)
            AdjustLabelHeight(Me.lblFixCompilerErrors)
            AdjustLabelHeight(Me.lblReviewConversionNotes)
            AdjustLabelHeight(Me.lblCongratulations)
            AdjustLabelHeight(Me.lblReviewConversionNotes2)
            AdjustLabelHeight(Me.lblTestRuntimeBehavour)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the label to the height FindLabelHeight returns plus one line of "X" in the label's
    ''' font, as padding. The temporary Graphics object is disposed afterwards.
    ''' </summary>
    Private Sub AdjustLabelHeight(ByVal l As Label)
        Dim g As Graphics = Me.CreateGraphics
        l.Height = FindLabelHeight(l) + (1.0 * g.MeasureString("X", l.Font).Height)
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Ignores changes made while Load is filling the combo box. A user's choice is mapped back to
    ''' the stored wording and saved immediately.
    ''' </summary>
    Private Sub cboAfterConverting_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboAfterConverting.SelectedIndexChanged
        Try
            If Not Loading Then
                Dim s As String = Me.cboAfterConverting.Text
                If s = "Always stop at this screen" Then s = "Pause to review conversion statistics"
                ApplicationSettings.AfterConvertingActionString = s
                ApplicationSettings.SaveSettings()
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub llPurchase_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llPurchase.LinkClicked
        BuyProgram()
    End Sub

    ''' <summary>
    ''' Opens the exceptions window without blocking this form.
    ''' </summary>
    Private Sub llExceptions_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llExceptions.LinkClicked
        Try
            Dim f As New frmExceptions
            f.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
End Class
