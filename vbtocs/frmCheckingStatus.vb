' Shows the progress and outcome of checking a project for conversion problems, driven by messages
' that an external converter process posts to this form's window. When the form is first
' activated, it starts the converter with its own window handle. WndProc then rebuilds each
' event's type and text, one character per message, and passes the event to CheckCodeEventHandler.
' That handler counts problems by severity, updates the status bar and progress bar, and on
' DoneChecking swaps to the results panel. Depending on the saved after-checking setting, it may
' then convert the project or open the problem review. highestSeverityId is shared state that
' links the counting, the result message and the convert decision.
Option Strict Off
Option Explicit On 

Public Class frmCheckingStatus
    Inherits System.Windows.Forms.Form

    Dim m_IsCancelled As Boolean = False
    Dim m_StartTime As Date
    Dim m_ProjectId As Integer
    Dim m_FileName As String
    ''' <summary>
    ''' Set from the project file during the first activation, then passed to the conversion and
    ''' results forms.
    ''' </summary>
    Private Version As VisualStudioVersionEnum
    ''' <summary>
    ''' When set, the form is rechecking for an open results window, which is refreshed in place
    ''' rather than replaced.
    ''' </summary>
    Public frmProjectConversionResults As frmProjectConversionResults

    Dim ConverterProcess As Process
    ''' <summary>
    ''' True while Load fills cboAfterChecking, so that its SelectedIndexChanged handler does not
    ''' save the setting being restored.
    ''' </summary>
    Dim Loading As Boolean
    ''' <summary>
    ''' Most severe problem seen so far, where lower means worse (1 Critical, 2 High, 3 Medium, 4
    ''' Low). The value 999 means no problem has been reported. It also serves as the Id into the
    ''' ProblemSeverity table.
    ''' </summary>
    Dim highestSeverityId As Integer = 999
    ''' <summary>
    ''' Activated fires every time the form regains focus, so this flag keeps the converter from
    ''' being launched more than once.
    ''' </summary>
    Private m_FirstActivated As Boolean = True

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(projectId As Integer, fileName As String)
        Me.New()
        m_ProjectId = projectId
        m_FileName = fileName
    End Sub

    Private Sub frmCheckingStatus_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Loading = True
        pnlChecking.BackColor = NAV_COLOR
        pnlResults.BackColor = NAV_COLOR
        Width = lvSeverity.Width + lvSeverity.Left + 1
        ' Sizes the form so its client area exactly holds the checking panel plus the status bar,
        ' with the border and title height added back.
        Height = pnlChecking.Top + pnlChecking.Height + sbStatus.Height + (Me.Height - Me.ClientSize.Height)

        Dim spacing As Integer
        ' Splits the panel height left over after the four controls into four equal gaps. For
        ' example, a panel of 300 with a list of 150, a bar of 20 and buttons of 30 leaves 70, and
        ' 70/4 = 17.5 rounds to 18 on conversion to Integer.
        spacing = (pnlChecking.Height - lvSeverity.Height - pbStatus.Height - btnConvert.Height - btnViewProblems.Height) / 4
        btnViewProblems.Top = lvSeverity.Height + lvSeverity.Top + spacing
        btnConvert.Top = btnViewProblems.Height + btnViewProblems.Top + spacing
        pbStatus.Top = btnConvert.Height + btnConvert.Top + spacing

        Dim buttonMargin As Integer
        ' Gives a 5% inset on each side, so a list 200 wide yields a margin of 10 and buttons 180
        ' wide.
        buttonMargin = lvSeverity.Width * 0.05
        btnConvert.Left = lvSeverity.Left + buttonMargin
        btnConvert.Width = lvSeverity.Width - 2 * buttonMargin

        btnViewProblems.Left = btnConvert.Left
        btnViewProblems.Width = btnConvert.Width

        pbStatus.Width = btnConvert.Width
        pbStatus.Left = btnConvert.Left

        cboAfterChecking.Width = pbStatus.Width
        ' The combo box takes the progress bar's place, so it appears where the bar was once
        ' checking ends.
        cboAfterChecking.Location = pbStatus.Location

        pnlResults.Location = pnlChecking.Location
        pnlResults.Size = pnlChecking.Size

        pnlChecking.Visible = True
        pnlResults.Visible = False
        pbStatus.Visible = True
        btnConvert.Enabled = False
        btnViewProblems.Enabled = False
        cboAfterChecking.Enabled = False

        lblCheckPicture.Visible = False
        lblWarningPicture.Visible = True
        lblCheckPicture.Location = lblWarningPicture.Location

        ' Rows 2 and 3 are Medium and Low. Severities below the configured minimum are greyed and
        ' marked because they are never counted.
        If ApplicationSettings.MinProblemSeverity = MinProblemSeverityType.High Then
            lvSeverity.Items(3).ForeColor = Color.FromKnownColor(KnownColor.GrayText)
            lvSeverity.Items(2).ForeColor = Color.FromKnownColor(KnownColor.GrayText)
            lvSeverity.Items(3).Text = lvSeverity.Items(3).Text & " (not checked)"
            lvSeverity.Items(2).Text = lvSeverity.Items(2).Text & " (not checked)"
        ElseIf ApplicationSettings.MinProblemSeverity = MinProblemSeverityType.Medium Then
            lvSeverity.Items(3).ForeColor = Color.FromKnownColor(KnownColor.GrayText)
            lvSeverity.Items(3).Text = lvSeverity.Items(3).Text & " (not checked)"
        End If

        pnlChecking.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Bottom
        pnlResults.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Bottom
        lvSeverity.Anchor = AnchorStyles.Left Or AnchorStyles.Top

        Dim rst As Hashtable = GetRow("Project", m_ProjectId)

        If Not Me.frmProjectConversionResults Is Nothing Then
            ' A non-empty results form means this is a recheck, so the existing review button
            ' caption is kept.
            lblHeader.Text = "Rechecking " & rst("NameWithoutDirectory") & " for Potential Conversion Problems"
            Text = "Rechecking " & System.IO.Path.GetFileName(m_FileName)
        Else
            lblHeader.Text = "Checking " & rst("NameWithoutDirectory") & " for Potential Conversion Problems"
            btnViewProblems.Text = "Review Potential Problems (recommended)"
            Text = "Checking " & System.IO.Path.GetFileName(m_FileName)
        End If

        LoadComboBox(cboAfterChecking, ApplicationSettings.AfterCheckingActionStrings)
        ' The first entry is shown with a friendlier caption. The handler for cboAfterChecking
        ' maps it back to "Prompt For Review" before saving.
        cboAfterChecking.Items.Item(0) = "Always stop at this screen"
        Select Case ApplicationSettings.AfterCheckingForProblemsActionString
            Case "Prompt For Review"
                cboAfterChecking.Text = "Always stop at this screen"
            Case Else
                cboAfterChecking.Text = ApplicationSettings.AfterCheckingForProblemsActionString
        End Select

        Loading = False

    End Sub
    ''' <summary>
    ''' Adds one to the count column of the given severity row (0 Critical to 3 Low) and to the
    ''' total row at index 4. The counts are stored as text and parsed each time.
    ''' </summary>
    Private Sub IncrementProblemType(ByVal index As Integer)

        Dim item As System.Windows.Forms.ListViewItem

        item = lvSeverity.Items(index)
        item.SubItems(1).Text = CInt(item.SubItems(1).Text) + 1

        'update total line also
        item = lvSeverity.Items(4)
        item.SubItems(1).Text = CInt(item.SubItems(1).Text) + 1

        lvSeverity.Refresh()

    End Sub
    ''' <summary>
    ''' Central dispatcher for converter events, whether they are posted through WndProc or
    ''' synthesized by Activated when the converter fails to start. obj1, obj2 and msg carry
    ''' event-specific text, and any exception is swallowed so a bad event cannot stop the message
    ''' flow.
    ''' </summary>
    Public Sub CheckCodeEventHandler(ByVal eventtype As ConversionEventType, ByVal obj1 As Object, ByVal obj2 As Object, ByVal msg As String)

        Try

            If m_IsCancelled = True Then
                Cursor = Cursors.Arrow
                Close()
            End If

            Select Case eventtype

                Case ConversionEventType.CheckingAssemblies
                    UpdateStatus(msg)

                Case ConversionEventType.CheckingFile
                    UpdateStatus("Checking " & msg)

                Case ConversionEventType.CheckingProject
                    UpdateStatus(msg)

                Case ConversionEventType.FileParsed
                    UpdateStatus("Reading " & obj1)
                    ' obj2 carries the line count of the parsed file, accumulated in the label.
                    ' The trial limit is tested against this running total.
                    lblLines.Text = CInt(lblLines.Text) + CInt(obj2)
                    If IsTrialVersion Then
                        If CInt(lblLines.Text) > TrialLines Then
                            MouseNormal()
                            Dim frmTrialLimitExceeded As New frmTrialLimitExceeded
                            frmTrialLimitExceeded.ShowDialog()
                            Close()
                        End If
                    End If
                    lblLines.Refresh()

                Case ConversionEventType.LoadingAssembly
                    UpdateStatus("Checking Assembly " & msg)

                Case ConversionEventType.ConversionProblem
                    ' obj1 carries a problem type id whose severity selects the row to increment.
                    ' Each branch only lowers highestSeverityId, so a Low after a High leaves it
                    ' at 2.
                    Select Case GetProblemSeverity(CInt(obj1))
                        Case ProblemSeverity.Critical
                            IncrementProblemType(0)
                            lvSeverity.Items(0).BackColor = Color.Salmon
                            ' Critical is the lowest possible id, so it is assigned
                            ' unconditionally.
                            highestSeverityId = 1
                        Case ProblemSeverity.High
                            IncrementProblemType(1)
                            If 2 < highestSeverityId Then highestSeverityId = 2
                        Case ProblemSeverity.Medium
                            IncrementProblemType(2)
                            If 3 < highestSeverityId Then highestSeverityId = 3
                        Case ProblemSeverity.Low
                            IncrementProblemType(3)
                            If 4 < highestSeverityId Then highestSeverityId = 4
                    End Select
                    ' Lets the list repaint between bursts of problem messages.
                    Application.DoEvents()


                Case ConversionEventType.StartChecking
                    UpdateStatus("Checking for Problems...")

                Case ConversionEventType.DoneChecking
                    pbStatus.Visible = False
                    Cursor = Cursors.Arrow
                    UpdateStatus("Done.")
                    lblEstimatedTimeLeft.Text = "Done"
                    Timer1.Enabled = False
                    Application.DoEvents()

                    ' Any value below the 999 sentinel means at least one counted problem. The
                    ' warning text and title then come from the ProblemSeverity row for the worst
                    ' severity.
                    If highestSeverityId < 999 Then
                        lblWarningPicture.Visible = True
                        lblCheckPicture.Visible = False
                        Dim row As DataRow = ExecSqlReturnFirstRow("SELECT ImageIndex, WarningMessage, WarningTitle FROM ProblemSeverity WHERE Id = " & highestSeverityId)
                        lblMessage.Text = row.Item(1)
                        Text = row.Item(2)
                        If highestSeverityId = 1 Then btnConvert.Enabled = False
                        Select Case ApplicationSettings.AfterCheckingForProblemsAction
                            Case AfterCheckingActionType.Convert_if_Low_Medium_Severity_Problems_Found
                                ' Automatic conversion happens only when the worst problem is
                                ' within the allowed level. For example, a worst of 2 (High) never
                                ' converts here, while a worst of 4 converts under both convert
                                ' settings.
                                If highestSeverityId = 3 OrElse highestSeverityId = 4 Then
                                    ConvertProject()
                                End If
                            Case AfterCheckingActionType.Convert_if_Low_Severity_Problems_Found
                                If highestSeverityId = 4 Then
                                    ConvertProject()
                                End If
                            Case AfterCheckingActionType.Automatically_Review_Problems
                                ReviewProblems()
                            Case AfterCheckingActionType.Prompt_For_Review
                                'do nothing
                            Case Else
                                ShouldntGetHere()
                        End Select
                    Else
                        lblWarningPicture.Visible = False
                        lblCheckPicture.Visible = True
                        lblMessage.Text = "No potential conversion problems found."
                        btnViewProblems.Text = "Review VB.Net Code"
                        Select Case ApplicationSettings.AfterCheckingForProblemsAction
                            Case AfterCheckingActionType.Convert_if_Low_Medium_Severity_Problems_Found
                                ' With no problems found, both convert settings go straight to
                                ' conversion.
                                ConvertProject()
                            Case AfterCheckingActionType.Convert_if_Low_Severity_Problems_Found
                                ConvertProject()
                            Case AfterCheckingActionType.Prompt_For_Review
                                'do nothing
                            Case AfterCheckingActionType.Automatically_Review_Problems
                                'do nothing
                            Case Else
                                ShouldntGetHere()
                        End Select
                    End If
                    pnlChecking.Visible = False
                    pnlResults.Visible = True

                    ' Grows the message label to fit its wrapped text, plus a 20 pixel pad.
                    lblMessage.Height = FindLabelHeight(lblMessage) + 20

                    btnConvert.Top = btnViewProblems.Top + btnViewProblems.Height + 10
                    ' Disables conversion once a critical problem was the worst found.
                    btnConvert.Enabled = (highestSeverityId <> ProblemSeverity.Critical)
                    btnViewProblems.Enabled = True
                    cboAfterChecking.Enabled = True
                    cboAfterChecking.Visible = True

                    MouseNormal()

                Case ConversionEventType.PctDone
                    ' obj1 is a completed fraction, so "0.25" sets the bar to 25.
                    pbStatus.Value = CDbl(obj1) * 100
                    pbStatus.Refresh()

            End Select

        Catch ex As Exception
        End Try

    End Sub
    Private Sub frmCheckingStatus_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        If Me.m_FirstActivated Then 'Only do this the very first time.
            m_StartTime = Now
            UpdateStatus("Determining Visual Basic Version of Project...")
            Me.m_FirstActivated = False
            Timer1.Enabled = True
            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            ' Determines the project's version before the converter starts, and stores it for the
            ' project.
            Version = ModCommon.ProjectFileVersion(m_FileName)
            UpdateStatus("This is a Visual Basic.Net " & VisualStudioVersionToString(Version) & " project.  Starting conversion...")

            UpdateProjectVisualStudioVersion(m_ProjectId, Version)
            UpdateProjectStatus(m_ProjectId, 1)

            Dim failureReason As ProblemTypes

            ' The converter receives this window's handle so it can post its events back through
            ' WndProc.
            ConverterProcess = ModCommon.CallConverter(m_ProjectId, Handle.ToInt32, "F", failureReason)
            ' If the converter does not start, a problem with the returned reason is raised,
            ' followed by DoneChecking, so the form still reaches the results panel.
            If ConverterProcess Is Nothing Then
                CheckCodeEventHandler(ConversionEventType.ConversionProblem, failureReason, vbNullString, "") 'got an unexpected failure
                CheckCodeEventHandler(ConversionEventType.DoneChecking, vbNullString, vbNullString, "")
            End If
        End If
    End Sub


#Region "Code to receive and process messages sent from the converter"

    ''' <summary>
    ''' Buffers filled character by character by WndProc and passed together when a WM_CODE_EVENT
    ''' arrives.
    ''' </summary>
    Private m_EventType As ConversionEventType
    Private object1 As String
    Private object2 As String
    Private m_Message As String

    ''' <summary>
    ''' Rebuilds converter events from custom window messages. A start message clears a buffer, and
    ''' each following message appends one character that ExtractMessageData decodes from the
    ''' parameter. WM_CODE_EVENT then dispatches whatever has accumulated, so the sender must finish
    ''' every field before raising the event.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)

        Dim asciiNum As Integer, lParam As Integer, charCode As Integer
        Dim temp As Integer

        Const WM_CODE_EVENT As Integer = &H5BB6

        Const WM_OBJECT1 As Integer = &H5BB7
        Const WM_OBJECT1_DONE As Integer = &H5BB8
        Const WM_OBJECT2 As Integer = &H5BBA
        Const WM_OBJECT2_DONE As Integer = &H5BBB
        Const WM_MESSAGE As Integer = &H5BBD
        Const WM_MESSAGE_DONE As Integer = &H5BBE
        Const WM_EVENT_TYPE As Integer = &H5BC0
        Const WM_GET_PROJECTID As Integer = &H5BC1
        Const WM_EXEC_SQL As Integer = &H5BC4

        Const WM_EXEC_SQL_RETURN_DATA_TABLE As Integer = &H5BC5
        Const WM_GET_ASSEMBLYID As Integer = &H5BC6

        lParam = m.LParam.ToInt32
        temp = m.WParam.ToInt32
        ' The payload normally comes in LParam, but WParam is used when LParam is zero and WParam
        ' is not.
        If lParam = 0 AndAlso temp <> 0 Then lParam = temp

        Select Case m.Msg
            Case WM_CODE_EVENT
                CheckCodeEventHandler(m_EventType, object1, object2, m_Message)
            Case WM_OBJECT1
                object1 = ""
            Case WM_OBJECT1_DONE
                ExtractMessageData(lParam, asciiNum, charCode)
                object1 = object1 & Chr(charCode)
            Case WM_OBJECT2
                object2 = ""
            Case WM_OBJECT2_DONE
                ExtractMessageData(lParam, asciiNum, charCode)
                object2 = object2 & Chr(charCode)
            Case WM_MESSAGE
                m_Message = ""
            Case WM_MESSAGE_DONE
                ExtractMessageData(lParam, asciiNum, charCode)
                m_Message = m_Message & Chr(charCode)
            Case WM_EVENT_TYPE
                ExtractMessageData(lParam, asciiNum, charCode)
                ' The event type arrives as a single decoded character code, not as a string.
                m_EventType = charCode
            Case WM_GET_PROJECTID
                asciiNum = lParam
                ' Replaces the project id with the one sent by the converter.
                m_ProjectId = asciiNum
            Case WM_EXEC_SQL
                RemoteExecuteSql(lParam)
            Case WM_EXEC_SQL_RETURN_DATA_TABLE
                RemoteExecuteSqlReturnDataTable(lParam)
            Case WM_GET_ASSEMBLYID
                ProvideRequestedAssemblyId(lParam)
        End Select
        ' Every message, custom or not, still goes to the base handler so normal window behaviour
        ' continues.
        MyBase.WndProc(m)

    End Sub
#End Region

    ''' <summary>
    ''' Also refreshes the elapsed time and pumps events, so status changes appear during long
    ''' synchronous work.
    ''' </summary>
    Private Sub UpdateStatus(ByVal msg As String)

        sbpStatus.Text = msg
        UpdateElapsedTime()

    End Sub
    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        UpdateStatus("Cancelling...")

        m_IsCancelled = True

    End Sub
    ''' <summary>
    ''' Projects the remaining time linearly from the elapsed ticks and the bar's percentage. For
    ''' example, 25% done after 40 s gives 75 × 40 / 25 = 120 s, which shows "2 minutes". The
    ''' computed value is a tick count, which is what the TimeSpan constructor expects.
    ''' </summary>
    Private Sub UpdateEstimatedTimeLeft()

        Dim timeLeft As TimeSpan, secondsLeft As Object
        Dim pctCompletedSoFar As Integer

        ' At zero percent there is nothing to project from, and dividing would fail.
        If pbStatus.Value = 0 Then
            lblEstimatedTimeLeft.Text = "Computing"
            Exit Sub
        End If

        pctCompletedSoFar = pbStatus.Value

        secondsLeft = CDbl((100 - pctCompletedSoFar) * (Now.Ticks - m_StartTime.Ticks)) / CDbl(pctCompletedSoFar)
        timeLeft = New TimeSpan(CLng(secondsLeft))
        If timeLeft.TotalMinutes < 1 Then
            lblEstimatedTimeLeft.Text = "Less than 1 minute"
        Else
            ' Whole minutes are shown, so 90 s shows "1 minutes".
            lblEstimatedTimeLeft.Text = Int(timeLeft.TotalMinutes) & " minutes"
        End If
        lblEstimatedTimeLeft.Refresh()

    End Sub
    ''' <summary>
    ''' Formats the time since activation as zero-padded minutes and seconds, so 75 seconds becomes
    ''' "01:15".
    ''' </summary>
    Private Function ElapsedTime() As String

        Dim str As String
        Dim ts As TimeSpan

        ts = New TimeSpan(Now.Ticks - m_StartTime.Ticks)
        str = ""
        If ts.Minutes < 10 Then str = str & "0"
        str = str & ts.Minutes.ToString & ":"
        If ts.Seconds < 10 Then str = str & "0"
        str = str & ts.Seconds.ToString

        ElapsedTime = str

    End Function
    Private Sub UpdateElapsedTime()

        sbpTime.Text = ElapsedTime()
        Application.DoEvents()

    End Sub
    ''' <summary>
    ''' Runs only between first activation and DoneChecking, which is when the timer is switched on
    ''' and off.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick

        UpdateElapsedTime()
        UpdateEstimatedTimeLeft()

    End Sub
    Private Sub btnViewProblems_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnViewProblems.Click

        ReviewProblems()

    End Sub

    ''' <summary>
    ''' Opens the problem review. With no results form, a new one opens on the Problems view and
    ''' this form closes. On a recheck, the existing form reloads its project, files, problems and
    ''' code, then shows the first problem.
    ''' </summary>
    Private Sub ReviewProblems()

        Try
            MouseBusy()
            If Me.frmProjectConversionResults Is Nothing Then
                Dim frmProjectConversionResults As New frmProjectConversionResults(m_ProjectId, Version, InitialView.Problems)
                Close()
                frmProjectConversionResults.Show()
            Else
                With Me.frmProjectConversionResults
                    .LoadProjectData()
                    .LoadFiles()
                    .LoadProblems()
                    .ReloadCurrentCodeFiles()
                    .ShowProblem(0)
                    Me.Close()
                End With
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    Private Sub btnConvert_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnConvert.Click

        ConvertProject()

    End Sub
    ''' <summary>
    ''' When the setting asks for it, a High or Critical worst result first shows a warning dialog,
    ''' whose shared ShouldConvert flag can cancel. Otherwise the form closes and conversion runs
    ''' modally. Afterwards a new results form opens on the Files view, but only when none was
    ''' passed in.
    ''' </summary>
    Private Sub ConvertProject()

        If ApplicationSettings.WarnConvertingHighSeverityProblems Then
            If highestSeverityId = 2 OrElse highestSeverityId = 1 Then
                Dim dlg As New frmHighSeverityWarning
                dlg.ShowDialog()
                If Not frmHighSeverityWarning.ShouldConvert Then Exit Sub
            End If
        End If

        Me.Close()
        Dim frmConverting As New frmConverting(m_ProjectId, Version)
        frmConverting.frmProjectConversionResults = Me.frmProjectConversionResults
        frmConverting.ShowDialog()

        If Me.frmProjectConversionResults Is Nothing Then
            MouseBusy()
            Dim frmProjectConversionResults As New frmProjectConversionResults(m_ProjectId, Version, InitialView.Files)
            frmProjectConversionResults.Show()
        End If
    End Sub


    Private Sub frmCheckingStatus_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Try
            ' The first column takes whatever width the second column leaves, less 10 pixels.
            ' Errors while resizing are ignored.
            lvSeverity.Columns(0).Width = lvSeverity.Width - lvSeverity.Columns(1).Width - 10
        Catch ex As Exception

        End Try
    End Sub

    Private Sub llPrintableReport_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llPrintableReport.LinkClicked
        ' Prints the problem report for this project by severity, passing 0 as the last argument.
        PrintProblemsBySeverity(m_ProjectId, m_FileName, 0)
    End Sub

    Private Sub llProjectSeverityOptions_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llProjectSeverityOptions.LinkClicked
        Try
            Dim dlg As New frmOptions
            ' Opens the options dialog on its problem-severity settings, which control which rows
            ' Load greys out.
            dlg.InitialNode = "nodNotesAndProblems"
            dlg.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub llRecheck_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llRecheck.LinkClicked
        Try
            Close()
            Application.DoEvents()
            ' Rechecking uses a fresh instance, and it keeps the results form reference so the new
            ' form refreshes that window and labels itself "Rechecking".
            Dim dlg As New frmCheckingStatus(m_ProjectId, m_FileName)
            dlg.frmProjectConversionResults = Me.frmProjectConversionResults
            dlg.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    Private Sub cboAfterChecking_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboAfterChecking.SelectedIndexChanged
        Try
            If Not Loading Then
                Dim s As String = cboAfterChecking.Text
                ' Reverses the caption substitution made in Load, so the stored action string
                ' matches the value the Load Select Case expects.
                If s = "Always stop at this screen" Then s = "Prompt For Review"
                ApplicationSettings.AfterCheckingForProblemsActionString = s
                ApplicationSettings.SaveSettings()
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
End Class
