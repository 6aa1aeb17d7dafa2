''' <summary>
''' Tracks a conversion run spread across several machines. The constructor starts a run for a
''' project group through a stored procedure, then reads back the newest run's id and project count.
''' On first activation the start time and progress bar are set. After that, each timer tick
''' refreshes per-machine results, elapsed time and an estimate of time left. When the Total row
''' shows completion, the run is closed through another procedure; the Stop and Close buttons cancel
''' it instead, and IsConversionRunning decides whether closing needs a confirmation.
''' </summary>
Public Class frmConvertWithMultipleComputers
    Private m_StartTime As Date
    Private ProjectGroupId As Integer
    Private RunId As Integer
    Private TotalProjects As Integer
    ''' <summary>
    ''' Cleared when the run completes or is cancelled, so Close asks for confirmation only while
    ''' work is still going.
    ''' </summary>
    Private IsConversionRunning As Boolean = True
    ''' <summary>
    ''' Starts at the default DateTime, so the first estimate is never held back by the three-second
    ''' throttle.
    ''' </summary>
    Private _lastUpdate As DateTime
    Private m_FirstActivated As Boolean = True

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(ByVal projectGroupId As Integer, ByVal projectGroupName As String)
        Me.New()
        IsConversionRunning = True
        Me.ProjectGroupId = projectGroupId
        Me.Text = Me.Text + " " + projectGroupName

        Dim sql As String = "EXEC dbo.StartMccRun " & projectGroupId
        ExecSql(sql)

        ' The newest run by start time is taken to be the one just started; if no row comes back,
        ' RunId and TotalProjects stay 0.
        sql = "select top 1 MccRunId, NbrProjects from dbo.mccrun order by starttime desc"
        For Each row As DataRow In ExecSqlReturnDataRows(sql)
            RunId = CInt(row(0))
            TotalProjects = CInt(row(1))
        Next row

        Timer1.Enabled = True
    End Sub
    Private Sub UpdateStatus(ByVal msg As String)
        Me.sbpStatus.Text = msg
    End Sub
    Private Function ElapsedTime() As String
        Dim elapsed As TimeSpan = Now.Subtract(m_StartTime)
        Dim s As String = ""
        ' Only the Minutes and Seconds parts are used, each padded to two digits, so 4 min 7 s
        ' gives "04:07".
        If elapsed.Minutes < 10 Then
            s = s + "0"
        End If
        s = s + elapsed.Minutes.ToString() + ":"
        If elapsed.Seconds < 10 Then
            s = s + "0"
        End If
        s = s + elapsed.Seconds.ToString()
        Return s
    End Function
    Private Sub UpdateElapsedTime()
        Me.sbpTime.Text = ElapsedTime()
        System.Windows.Forms.Application.DoEvents()
    End Sub
    Private Sub UpdateEstimatedTimeLeft()
        ' Recalculates at most once every three seconds, however often the timer ticks.
        If DateDiff(DateInterval.Second, _lastUpdate, Now) < 3 Then
            Exit Sub
        End If

        _lastUpdate = Now
        'get pct complete
        If Me.TotalProjects = 0 Then
            Exit Sub
        End If
        ' Progress comes from the progress bar: Value 5 of 20 projects gives 25 percent, and CInt
        ' rounds the result.
        Dim percent As Integer = CInt(100 * pbStatus.Value / Me.TotalProjects)
        ' A zero percent would divide by zero below, so the label is blanked instead.
        If percent = 0 Then
            lblEstimatedTimeLeft.Text = ""
            lblEstimatedTimeLeft.Refresh()
            Exit Sub
        End If

        'total time = elapsed time / percent complete      ' in ticks 
        Dim secondsLeft As Double = (100 - percent) * Now.Subtract(m_StartTime).Ticks / percent

        ' The value is in ticks; for example, 25 percent after 60 seconds leaves 75 * 60 / 25 =
        ' 180 seconds, shown as "3 minutes".
        Dim t As New TimeSpan(CType(secondsLeft, Long))
        If t.TotalMinutes >= 1 Then
            Me.lblEstimatedTimeLeft.Text = CStr(Math.Floor(t.TotalMinutes)) + " minutes"
        Else
            Me.lblEstimatedTimeLeft.Text = "Less than 1 minute"
        End If
        lblEstimatedTimeLeft.Refresh()
    End Sub
    Private Sub ConfigureScreenAfterConversion()
        Me.Timer1.Enabled = False
        Me.pbStatus.Visible = False
    End Sub

    Private Sub frmConverting_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Runs once, so reactivating the form does not reset the start time or the progress bar.
        If m_FirstActivated Then
            m_FirstActivated = False
            MouseBusy()
            m_StartTime = Now 'start timer

            With pbStatus
                ' Minimum is 1, so later updates must never set Value below 1.
                .Minimum = 1
                .Maximum = TotalProjects
                .Value = .Minimum
            End With
            Me.Timer1.Enabled = True
            MouseNormal()
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        UpdateConversionStatus()
        UpdateElapsedTime()
        UpdateEstimatedTimeLeft()
    End Sub
    Private Sub UpdateConversionStatus()
        Dim sql As String = "EXEC dbo.ConversionResults " & _
            Me.RunId
        ExecSql(sql)
        Me.lvComputer.Items.Clear()
        sql = "select Machine, Converting, Successful, Errors, CantConvert, Total from MccResults"
        Dim converting As Integer
        Dim total As Integer
        For Each row As DataRow In ExecSqlReturnDataRows(sql)
            Dim machine As String = CStr(row(0))
            Dim successful As Integer = CInt(row(1))
            Dim converted As Integer = CInt(row(2))
            Dim errors As Integer = CInt(row(3))
            Dim cantConvert As Integer = CInt(row(4))
            Dim machineTotal As Integer = CInt(row(5))
            Dim itm As ListViewItem = New ListViewItem(machine)
            itm.SubItems.Add(successful)
            itm.SubItems.Add(converted)
            itm.SubItems.Add(errors)
            itm.SubItems.Add(cantConvert)
            itm.SubItems.Add(machineTotal)
            Me.lvComputer.Items.Add(itm)
            ' The row named Total carries the run-wide counts: its last column becomes converting
            ' and its Converting column becomes total.
            If machine = "Total" Then
                converting = machineTotal
                total = successful
                itm.BackColor = Color.LightYellow
            End If
        Next row
        Me.lblConverting.Text = String.Format("Converting {0} of {1}", converting, Me.TotalProjects)
        ' Skipped when zero because the bar's minimum is 1 and a lower Value would throw.
        If (converting > 0) Then
            pbStatus.Value = converting
        End If
        ' Completion means the Total row's Converting count is zero and its Total column has
        ' reached the number of projects in the run.
        If ((total = 0) And (converting = TotalProjects)) Then
            CompleteConversion()
        End If
    End Sub
    Private Sub CompleteConversion()
        Dim sql As String = "EXEC dbo.CompleteConversion " & _
            Me.RunId
        ExecSql(sql)
        Me.Timer1.Enabled = False
        pbStatus.Value = pbStatus.Maximum
        Me.lblConverting.Text = String.Format("Converted {0} projects", Me.TotalProjects)
        Me.lblEstimatedTimeLeft.Text = "Done"
        IsConversionRunning = False
        MsgBox("Conversion complete", MsgBoxStyle.OkOnly, "LorneRex Message")
    End Sub

    Private Sub frmConvertWithMultipleComputers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        lblConverting.Text = ""
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        If IsConversionRunning Then
            ' Answering No leaves the form open and the run going.
            If MsgBox("This will cancel the conversions that are running.  Are you sure you want to close?", _
                   MsgBoxStyle.YesNo, "Confirm Cancel") = MsgBoxResult.No Then
                Exit Sub
            End If
            CancelConversions()
        End If
        Me.Close()
    End Sub

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        CancelConversions()
        MsgBox("Conversions Cancelled", MsgBoxStyle.Information, "LorneRex Message")
    End Sub
    Private Sub CancelConversions()
        Dim sql As String = "EXEC dbo.StopConversion " & _
               Me.RunId
        ExecSql(sql)
        Me.Timer1.Enabled = False
        ' Appends to whatever estimate the label currently shows.
        lblEstimatedTimeLeft.Text &= " - Cancelled"
        IsConversionRunning = False
    End Sub

End Class
