<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConvertingMultipleProjects
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConvertingMultipleProjects))
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlTrialLimitExceeded = New System.Windows.Forms.Panel()
        Me.llPurchase = New System.Windows.Forms.LinkLabel()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlCompilerErrors = New System.Windows.Forms.Panel()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.lblCongratulations = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pbStatus = New System.Windows.Forms.ProgressBar()
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.flpLocksExceptions = New System.Windows.Forms.FlowLayoutPanel()
        Me.llLocks = New System.Windows.Forms.LinkLabel()
        Me.llExceptions = New System.Windows.Forms.LinkLabel()
        Me.lblProjectNo = New System.Windows.Forms.Label()
        Me.lblConvertingMultiple = New System.Windows.Forms.Label()
        Me.sbStatus = New System.Windows.Forms.StatusBar()
        Me.sbpStatus = New System.Windows.Forms.StatusBarPanel()
        Me.sbpConverting = New System.Windows.Forms.StatusBarPanel()
        Me.sbpTime = New System.Windows.Forms.StatusBarPanel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.pnlConverting = New System.Windows.Forms.Panel()
        Me.llStopConverting = New System.Windows.Forms.LinkLabel()
        Me.lblEstimatedTimeLeft = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblYourProjectsBeingConverted = New System.Windows.Forms.Label()
        Me.pnlNoCompilerErrors = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblCongratulations2 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lblProjectsWithProblems = New System.Windows.Forms.Label()
        Me.lblProjectsSuccessful = New System.Windows.Forms.Label()
        Me.lblProjectsWithErrors = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.lblManuallyFixCompilerErrors = New System.Windows.Forms.Label()
        Me.lblProjectsExceedingTrialPrompt = New System.Windows.Forms.Label()
        Me.lblProjectsExceedingTrialLimitation = New System.Windows.Forms.Label()
        Me.lblPctAccurate = New System.Windows.Forms.Label()
        Me.lblPctAccuratePrompt = New System.Windows.Forms.Label()
        Me.lblCsLinesInError = New System.Windows.Forms.Label()
        Me.lblCSharpLinesInErrorPrompt = New System.Windows.Forms.Label()
        Me.lblCsLines = New System.Windows.Forms.Label()
        Me.lblTotalCSharpLinesPrompt = New System.Windows.Forms.Label()
        Me.lblVBLines = New System.Windows.Forms.Label()
        Me.lblTotalVbLinesPrompt = New System.Windows.Forms.Label()
        Me.lblLinesOfCodePrompt = New System.Windows.Forms.Label()
        Me.pnlStopped = New System.Windows.Forms.Panel()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.udProcesses = New System.Windows.Forms.NumericUpDown()
        Me.lblParallelProcesses = New System.Windows.Forms.Label()
        Me.lvProcesses = New System.Windows.Forms.ListView()
        Me.chProcessId = New System.Windows.Forms.ColumnHeader()
        Me.chProject = New System.Windows.Forms.ColumnHeader()
        Me.chVersion = New System.Windows.Forms.ColumnHeader()
        Me.chPctDone = New System.Windows.Forms.ColumnHeader()
        Me.cmProcesses = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.KillProcessToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.llBuy = New System.Windows.Forms.LinkLabel()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.flpProcessControl = New System.Windows.Forms.FlowLayoutPanel()
        Me.llKillProcesses = New System.Windows.Forms.LinkLabel()
        Me.pnlKilled = New System.Windows.Forms.Panel()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.tlpRight = New System.Windows.Forms.TableLayoutPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblBlankRow = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.pnlCriticalProblems = New System.Windows.Forms.Panel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.llReconvertProjectsWithErrors = New System.Windows.Forms.LinkLabel()
        Me.llReconvertVBProjectsWithErrors = New System.Windows.Forms.LinkLabel()
        Me.pnlTrialLimitExceeded.SuspendLayout()
        Me.pnlCompilerErrors.SuspendLayout()
        Me.pnlHeader.SuspendLayout()
        Me.flpLocksExceptions.SuspendLayout()
        CType(Me.sbpStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpConverting, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlConverting.SuspendLayout()
        Me.pnlNoCompilerErrors.SuspendLayout()
        Me.pnlStopped.SuspendLayout()
        CType(Me.udProcesses, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmProcesses.SuspendLayout()
        Me.flpProcessControl.SuspendLayout()
        Me.pnlKilled.SuspendLayout()
        Me.tlpRight.SuspendLayout()
        Me.pnlCriticalProblems.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "")
        Me.ImageList2.Images.SetKeyName(1, "")
        Me.ImageList2.Images.SetKeyName(2, "")
        Me.ImageList2.Images.SetKeyName(3, "")
        '
        'pnlTrialLimitExceeded
        '
        Me.pnlTrialLimitExceeded.BackColor = System.Drawing.Color.MistyRose
        Me.pnlTrialLimitExceeded.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTrialLimitExceeded.Controls.Add(Me.llPurchase)
        Me.pnlTrialLimitExceeded.Controls.Add(Me.Label28)
        Me.pnlTrialLimitExceeded.Controls.Add(Me.Label34)
        Me.pnlTrialLimitExceeded.Controls.Add(Me.Label35)
        Me.pnlTrialLimitExceeded.Controls.Add(Me.Label37)
        Me.pnlTrialLimitExceeded.Location = New System.Drawing.Point(968, 355)
        Me.pnlTrialLimitExceeded.Margin = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.pnlTrialLimitExceeded.Name = "pnlTrialLimitExceeded"
        Me.pnlTrialLimitExceeded.Size = New System.Drawing.Size(254, 307)
        Me.pnlTrialLimitExceeded.TabIndex = 73
        Me.pnlTrialLimitExceeded.Visible = False
        '
        'llPurchase
        '
        Me.llPurchase.AutoSize = True
        Me.llPurchase.Location = New System.Drawing.Point(13, 174)
        Me.llPurchase.Name = "llPurchase"
        Me.llPurchase.Size = New System.Drawing.Size(71, 20)
        Me.llPurchase.TabIndex = 6
        Me.llPurchase.TabStop = True
        Me.llPurchase.Text = "Buy Now"
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(13, 102)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(217, 70)
        Me.Label28.TabIndex = 5
        Me.Label28.Text = "You must purchase the full version to convert these programs."
        '
        'Label34
        '
        Me.Label34.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label34.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.Label34.Location = New System.Drawing.Point(13, 269)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(179, 23)
        Me.Label34.TabIndex = 4
        Me.Label34.Text = "Done"
        '
        'Label35
        '
        Me.Label35.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label35.Location = New System.Drawing.Point(13, 246)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(179, 35)
        Me.Label35.TabIndex = 3
        Me.Label35.Text = "Estimated Time Left:"
        '
        'Label37
        '
        Me.Label37.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label37.Location = New System.Drawing.Point(13, 12)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(230, 93)
        Me.Label37.TabIndex = 0
        Me.Label37.Text = "Some projects could not be converted because they are longer than the trial limit of 2000 lines.  "
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "")
        Me.ImageList1.Images.SetKeyName(6, "")
        '
        'pnlCompilerErrors
        '
        Me.pnlCompilerErrors.BackColor = System.Drawing.Color.GhostWhite
        Me.pnlCompilerErrors.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlCompilerErrors.Controls.Add(Me.Label22)
        Me.pnlCompilerErrors.Controls.Add(Me.Label23)
        Me.pnlCompilerErrors.Controls.Add(Me.lblCongratulations)
        Me.pnlCompilerErrors.Location = New System.Drawing.Point(1352, 241)
        Me.pnlCompilerErrors.Name = "pnlCompilerErrors"
        Me.pnlCompilerErrors.Size = New System.Drawing.Size(254, 385)
        Me.pnlCompilerErrors.TabIndex = 72
        Me.pnlCompilerErrors.Visible = False
        '
        'Label22
        '
        Me.Label22.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label22.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.Label22.Location = New System.Drawing.Point(21, 349)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(179, 24)
        Me.Label22.TabIndex = 4
        Me.Label22.Text = "Done"
        '
        'Label23
        '
        Me.Label23.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label23.Location = New System.Drawing.Point(21, 326)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(179, 35)
        Me.Label23.TabIndex = 3
        Me.Label23.Text = "Estimated Time Left:"
        '
        'lblCongratulations
        '
        Me.lblCongratulations.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblCongratulations.Location = New System.Drawing.Point(13, 12)
        Me.lblCongratulations.Name = "lblCongratulations"
        Me.lblCongratulations.Size = New System.Drawing.Size(230, 302)
        Me.lblCongratulations.TabIndex = 0
        Me.lblCongratulations.Text = resources.GetString("lblCongratulations.Text")
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(3, 3)
        Me.Label5.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(289, 20)
        Me.Label5.TabIndex = 61
        Me.Label5.Text = "Projects Converted Successfully:"
        '
        'pbStatus
        '
        Me.pbStatus.Location = New System.Drawing.Point(262, 412)
        Me.pbStatus.Name = "pbStatus"
        Me.pbStatus.Size = New System.Drawing.Size(450, 28)
        Me.pbStatus.TabIndex = 59
        '
        'pnlHeader
        '
        Me.pnlHeader.BackColor = System.Drawing.Color.White
        Me.pnlHeader.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlHeader.Controls.Add(Me.flpLocksExceptions)
        Me.pnlHeader.Controls.Add(Me.lblProjectNo)
        Me.pnlHeader.Controls.Add(Me.lblConvertingMultiple)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(457, 61)
        Me.pnlHeader.TabIndex = 57
        '
        'flpLocksExceptions
        '
        Me.flpLocksExceptions.AutoSize = True
        Me.flpLocksExceptions.Controls.Add(Me.llLocks)
        Me.flpLocksExceptions.Controls.Add(Me.llExceptions)
        Me.flpLocksExceptions.Location = New System.Drawing.Point(498, 15)
        Me.flpLocksExceptions.Name = "flpLocksExceptions"
        Me.flpLocksExceptions.Size = New System.Drawing.Size(240, 29)
        Me.flpLocksExceptions.TabIndex = 102
        '
        'llLocks
        '
        Me.llLocks.AutoSize = True
        Me.llLocks.Location = New System.Drawing.Point(3, 0)
        Me.llLocks.Name = "llLocks"
        Me.llLocks.Size = New System.Drawing.Size(51, 20)
        Me.llLocks.TabIndex = 100
        Me.llLocks.TabStop = True
        Me.llLocks.Text = "Locks"
        '
        'llExceptions
        '
        Me.llExceptions.AutoSize = True
        Me.llExceptions.Location = New System.Drawing.Point(60, 0)
        Me.llExceptions.Name = "llExceptions"
        Me.llExceptions.Size = New System.Drawing.Size(87, 20)
        Me.llExceptions.TabIndex = 101
        Me.llExceptions.TabStop = True
        Me.llExceptions.Text = "Exceptions"
        '
        'lblProjectNo
        '
        Me.lblProjectNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProjectNo.ForeColor = System.Drawing.Color.Blue
        Me.lblProjectNo.Location = New System.Drawing.Point(123, 10)
        Me.lblProjectNo.Name = "lblProjectNo"
        Me.lblProjectNo.Size = New System.Drawing.Size(170, 35)
        Me.lblProjectNo.TabIndex = 1
        Me.lblProjectNo.Text = "0 of 0"
        Me.lblProjectNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblConvertingMultiple
        '
        Me.lblConvertingMultiple.BackColor = System.Drawing.Color.White
        Me.lblConvertingMultiple.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConvertingMultiple.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblConvertingMultiple.ImageList = Me.ImageList1
        Me.lblConvertingMultiple.Location = New System.Drawing.Point(5, 15)
        Me.lblConvertingMultiple.Name = "lblConvertingMultiple"
        Me.lblConvertingMultiple.Size = New System.Drawing.Size(384, 26)
        Me.lblConvertingMultiple.TabIndex = 0
        Me.lblConvertingMultiple.Text = "Converting:"
        Me.lblConvertingMultiple.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'sbStatus
        '
        Me.sbStatus.Location = New System.Drawing.Point(0, 470)
        Me.sbStatus.Name = "sbStatus"
        Me.sbStatus.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbpStatus, Me.sbpConverting, Me.sbpTime})
        Me.sbStatus.ShowPanels = True
        Me.sbStatus.Size = New System.Drawing.Size(457, 34)
        Me.sbStatus.TabIndex = 60
        Me.sbStatus.Text = "Ready"
        '
        'sbpStatus
        '
        Me.sbpStatus.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.sbpStatus.Name = "sbpStatus"
        Me.sbpStatus.Width = 10
        '
        'sbpConverting
        '
        Me.sbpConverting.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbpConverting.Name = "sbpConverting"
        Me.sbpConverting.Width = 336
        '
        'sbpTime
        '
        Me.sbpTime.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.sbpTime.Icon = CType(resources.GetObject("sbpTime.Icon"), System.Drawing.Icon)
        Me.sbpTime.Name = "sbpTime"
        Me.sbpTime.Text = "00:00"
        Me.sbpTime.Width = 86
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(3, 123)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(377, 20)
        Me.Label6.TabIndex = 62
        Me.Label6.Text = "Projects Not Converted (Critical Problems):"
        '
        'pnlConverting
        '
        Me.pnlConverting.BackColor = System.Drawing.Color.GhostWhite
        Me.pnlConverting.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlConverting.Controls.Add(Me.llStopConverting)
        Me.pnlConverting.Controls.Add(Me.lblEstimatedTimeLeft)
        Me.pnlConverting.Controls.Add(Me.Label9)
        Me.pnlConverting.Controls.Add(Me.Label4)
        Me.pnlConverting.Controls.Add(Me.Label3)
        Me.pnlConverting.Controls.Add(Me.lblYourProjectsBeingConverted)
        Me.pnlConverting.Location = New System.Drawing.Point(0, 60)
        Me.pnlConverting.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.pnlConverting.Name = "pnlConverting"
        Me.pnlConverting.Size = New System.Drawing.Size(256, 434)
        Me.pnlConverting.TabIndex = 58
        '
        'llStopConverting
        '
        Me.llStopConverting.AutoSize = True
        Me.llStopConverting.Location = New System.Drawing.Point(13, 162)
        Me.llStopConverting.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.llStopConverting.Name = "llStopConverting"
        Me.llStopConverting.Size = New System.Drawing.Size(120, 20)
        Me.llStopConverting.TabIndex = 93
        Me.llStopConverting.TabStop = True
        Me.llStopConverting.Text = "Stop converting"
        '
        'lblEstimatedTimeLeft
        '
        Me.lblEstimatedTimeLeft.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblEstimatedTimeLeft.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.lblEstimatedTimeLeft.Location = New System.Drawing.Point(64, 371)
        Me.lblEstimatedTimeLeft.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblEstimatedTimeLeft.Name = "lblEstimatedTimeLeft"
        Me.lblEstimatedTimeLeft.Size = New System.Drawing.Size(179, 57)
        Me.lblEstimatedTimeLeft.TabIndex = 4
        Me.lblEstimatedTimeLeft.Text = "Computing"
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label9.Location = New System.Drawing.Point(64, 346)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(179, 35)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Estimated Time Left:"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.Image = CType(resources.GetObject("Label4.Image"), System.Drawing.Image)
        Me.Label4.Location = New System.Drawing.Point(13, 341)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 35)
        Me.Label4.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(13, 82)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(230, 146)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "There may be intermittant pauses as your projects are being converted." & vbCrLf
        '
        'lblYourProjectsBeingConverted
        '
        Me.lblYourProjectsBeingConverted.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblYourProjectsBeingConverted.Location = New System.Drawing.Point(13, 23)
        Me.lblYourProjectsBeingConverted.Name = "lblYourProjectsBeingConverted"
        Me.lblYourProjectsBeingConverted.Size = New System.Drawing.Size(230, 47)
        Me.lblYourProjectsBeingConverted.TabIndex = 0
        Me.lblYourProjectsBeingConverted.Text = "Your VB.Net projects are now being converted to C#."
        '
        'pnlNoCompilerErrors
        '
        Me.pnlNoCompilerErrors.BackColor = System.Drawing.Color.GhostWhite
        Me.pnlNoCompilerErrors.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlNoCompilerErrors.Controls.Add(Me.Label7)
        Me.pnlNoCompilerErrors.Controls.Add(Me.Label8)
        Me.pnlNoCompilerErrors.Controls.Add(Me.lblCongratulations2)
        Me.pnlNoCompilerErrors.Location = New System.Drawing.Point(406, 732)
        Me.pnlNoCompilerErrors.Margin = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.pnlNoCompilerErrors.Name = "pnlNoCompilerErrors"
        Me.pnlNoCompilerErrors.Size = New System.Drawing.Size(322, 323)
        Me.pnlNoCompilerErrors.TabIndex = 71
        Me.pnlNoCompilerErrors.Visible = False
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.Label7.Location = New System.Drawing.Point(16, 278)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(179, 23)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Done"
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label8.Location = New System.Drawing.Point(16, 254)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(179, 35)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Estimated Time Left:"
        '
        'lblCongratulations2
        '
        Me.lblCongratulations2.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblCongratulations2.Location = New System.Drawing.Point(13, 12)
        Me.lblCongratulations2.Name = "lblCongratulations2"
        Me.lblCongratulations2.Size = New System.Drawing.Size(230, 209)
        Me.lblCongratulations2.TabIndex = 0
        Me.lblCongratulations2.Text = "Congratulations - all your projects were successfully converted without any C# compiler errors!  " & vbCrLf & vbCrLf & "You should now review the conversion notes and test the runtime behavior of each C# project."
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(3, 23)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(202, 20)
        Me.Label12.TabIndex = 70
        Me.Label12.Text = "(Check runtime behavour)"
        '
        'lblProjectsWithProblems
        '
        Me.lblProjectsWithProblems.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProjectsWithProblems.AutoSize = True
        Me.lblProjectsWithProblems.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.lblProjectsWithProblems.Location = New System.Drawing.Point(386, 123)
        Me.lblProjectsWithProblems.Name = "lblProjectsWithProblems"
        Me.lblProjectsWithProblems.Size = New System.Drawing.Size(18, 20)
        Me.lblProjectsWithProblems.TabIndex = 64
        Me.lblProjectsWithProblems.Text = "0"
        Me.lblProjectsWithProblems.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblProjectsSuccessful
        '
        Me.lblProjectsSuccessful.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProjectsSuccessful.AutoSize = True
        Me.lblProjectsSuccessful.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.lblProjectsSuccessful.Location = New System.Drawing.Point(386, 0)
        Me.lblProjectsSuccessful.Name = "lblProjectsSuccessful"
        Me.lblProjectsSuccessful.Size = New System.Drawing.Size(18, 20)
        Me.lblProjectsSuccessful.TabIndex = 74
        Me.lblProjectsSuccessful.Text = "0"
        Me.lblProjectsSuccessful.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblProjectsWithErrors
        '
        Me.lblProjectsWithErrors.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProjectsWithErrors.AutoSize = True
        Me.lblProjectsWithErrors.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.lblProjectsWithErrors.Location = New System.Drawing.Point(386, 63)
        Me.lblProjectsWithErrors.Name = "lblProjectsWithErrors"
        Me.lblProjectsWithErrors.Size = New System.Drawing.Size(18, 20)
        Me.lblProjectsWithErrors.TabIndex = 76
        Me.lblProjectsWithErrors.Text = "0"
        Me.lblProjectsWithErrors.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(3, 63)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(279, 20)
        Me.Label30.TabIndex = 75
        Me.Label30.Text = "Projects Converted With Errors:"
        '
        'lblManuallyFixCompilerErrors
        '
        Me.lblManuallyFixCompilerErrors.AutoSize = True
        Me.lblManuallyFixCompilerErrors.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblManuallyFixCompilerErrors.Location = New System.Drawing.Point(3, 83)
        Me.lblManuallyFixCompilerErrors.Name = "lblManuallyFixCompilerErrors"
        Me.lblManuallyFixCompilerErrors.Size = New System.Drawing.Size(249, 20)
        Me.lblManuallyFixCompilerErrors.TabIndex = 77
        Me.lblManuallyFixCompilerErrors.Text = "(Fix VB.Net code and reconvert)"
        '
        'lblProjectsExceedingTrialPrompt
        '
        Me.lblProjectsExceedingTrialPrompt.AutoSize = True
        Me.lblProjectsExceedingTrialPrompt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProjectsExceedingTrialPrompt.Location = New System.Drawing.Point(3, 183)
        Me.lblProjectsExceedingTrialPrompt.Name = "lblProjectsExceedingTrialPrompt"
        Me.lblProjectsExceedingTrialPrompt.Size = New System.Drawing.Size(310, 20)
        Me.lblProjectsExceedingTrialPrompt.TabIndex = 79
        Me.lblProjectsExceedingTrialPrompt.Text = "Projects Exceeding Trial Limitation:"
        '
        'lblProjectsExceedingTrialLimitation
        '
        Me.lblProjectsExceedingTrialLimitation.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProjectsExceedingTrialLimitation.AutoSize = True
        Me.lblProjectsExceedingTrialLimitation.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.lblProjectsExceedingTrialLimitation.Location = New System.Drawing.Point(386, 183)
        Me.lblProjectsExceedingTrialLimitation.Name = "lblProjectsExceedingTrialLimitation"
        Me.lblProjectsExceedingTrialLimitation.Size = New System.Drawing.Size(18, 20)
        Me.lblProjectsExceedingTrialLimitation.TabIndex = 80
        Me.lblProjectsExceedingTrialLimitation.Text = "0"
        Me.lblProjectsExceedingTrialLimitation.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPctAccurate
        '
        Me.lblPctAccurate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPctAccurate.AutoSize = True
        Me.lblPctAccurate.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.lblPctAccurate.Location = New System.Drawing.Point(386, 323)
        Me.lblPctAccurate.Name = "lblPctAccurate"
        Me.lblPctAccurate.Size = New System.Drawing.Size(18, 20)
        Me.lblPctAccurate.TabIndex = 90
        Me.lblPctAccurate.Text = "0"
        Me.lblPctAccurate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPctAccuratePrompt
        '
        Me.lblPctAccuratePrompt.AutoSize = True
        Me.lblPctAccuratePrompt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPctAccuratePrompt.Location = New System.Drawing.Point(15, 323)
        Me.lblPctAccuratePrompt.Margin = New System.Windows.Forms.Padding(15, 0, 3, 0)
        Me.lblPctAccuratePrompt.Name = "lblPctAccuratePrompt"
        Me.lblPctAccuratePrompt.Size = New System.Drawing.Size(237, 20)
        Me.lblPctAccuratePrompt.TabIndex = 89
        Me.lblPctAccuratePrompt.Text = "d) Percent accurate: (b - c) / b"
        '
        'lblCsLinesInError
        '
        Me.lblCsLinesInError.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCsLinesInError.AutoSize = True
        Me.lblCsLinesInError.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.lblCsLinesInError.Location = New System.Drawing.Point(386, 303)
        Me.lblCsLinesInError.Name = "lblCsLinesInError"
        Me.lblCsLinesInError.Size = New System.Drawing.Size(18, 20)
        Me.lblCsLinesInError.TabIndex = 88
        Me.lblCsLinesInError.Text = "0"
        Me.lblCsLinesInError.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCSharpLinesInErrorPrompt
        '
        Me.lblCSharpLinesInErrorPrompt.AutoSize = True
        Me.lblCSharpLinesInErrorPrompt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCSharpLinesInErrorPrompt.Location = New System.Drawing.Point(15, 303)
        Me.lblCSharpLinesInErrorPrompt.Margin = New System.Windows.Forms.Padding(15, 0, 3, 0)
        Me.lblCSharpLinesInErrorPrompt.Name = "lblCSharpLinesInErrorPrompt"
        Me.lblCSharpLinesInErrorPrompt.Size = New System.Drawing.Size(154, 20)
        Me.lblCSharpLinesInErrorPrompt.TabIndex = 87
        Me.lblCSharpLinesInErrorPrompt.Text = "c) C# lines in error:"
        '
        'lblCsLines
        '
        Me.lblCsLines.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCsLines.AutoSize = True
        Me.lblCsLines.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.lblCsLines.Location = New System.Drawing.Point(386, 283)
        Me.lblCsLines.Name = "lblCsLines"
        Me.lblCsLines.Size = New System.Drawing.Size(18, 20)
        Me.lblCsLines.TabIndex = 86
        Me.lblCsLines.Text = "0"
        Me.lblCsLines.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotalCSharpLinesPrompt
        '
        Me.lblTotalCSharpLinesPrompt.AutoSize = True
        Me.lblTotalCSharpLinesPrompt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalCSharpLinesPrompt.Location = New System.Drawing.Point(15, 283)
        Me.lblTotalCSharpLinesPrompt.Margin = New System.Windows.Forms.Padding(15, 0, 3, 0)
        Me.lblTotalCSharpLinesPrompt.Name = "lblTotalCSharpLinesPrompt"
        Me.lblTotalCSharpLinesPrompt.Size = New System.Drawing.Size(132, 20)
        Me.lblTotalCSharpLinesPrompt.TabIndex = 85
        Me.lblTotalCSharpLinesPrompt.Text = "b) Total C# lines"
        '
        'lblVBLines
        '
        Me.lblVBLines.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVBLines.AutoSize = True
        Me.lblVBLines.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.lblVBLines.Location = New System.Drawing.Point(386, 263)
        Me.lblVBLines.Name = "lblVBLines"
        Me.lblVBLines.Size = New System.Drawing.Size(18, 20)
        Me.lblVBLines.TabIndex = 84
        Me.lblVBLines.Text = "0"
        Me.lblVBLines.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotalVbLinesPrompt
        '
        Me.lblTotalVbLinesPrompt.AutoSize = True
        Me.lblTotalVbLinesPrompt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalVbLinesPrompt.Location = New System.Drawing.Point(15, 263)
        Me.lblTotalVbLinesPrompt.Margin = New System.Windows.Forms.Padding(15, 0, 3, 0)
        Me.lblTotalVbLinesPrompt.Name = "lblTotalVbLinesPrompt"
        Me.lblTotalVbLinesPrompt.Size = New System.Drawing.Size(164, 20)
        Me.lblTotalVbLinesPrompt.TabIndex = 83
        Me.lblTotalVbLinesPrompt.Text = "a) Total VB.Net lines"
        '
        'lblLinesOfCodePrompt
        '
        Me.lblLinesOfCodePrompt.AutoSize = True
        Me.lblLinesOfCodePrompt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLinesOfCodePrompt.Location = New System.Drawing.Point(3, 243)
        Me.lblLinesOfCodePrompt.Name = "lblLinesOfCodePrompt"
        Me.lblLinesOfCodePrompt.Size = New System.Drawing.Size(132, 20)
        Me.lblLinesOfCodePrompt.TabIndex = 82
        Me.lblLinesOfCodePrompt.Text = "Lines of Code:"
        '
        'pnlStopped
        '
        Me.pnlStopped.BackColor = System.Drawing.Color.GhostWhite
        Me.pnlStopped.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlStopped.Controls.Add(Me.Label24)
        Me.pnlStopped.Controls.Add(Me.Label26)
        Me.pnlStopped.Controls.Add(Me.Label31)
        Me.pnlStopped.Location = New System.Drawing.Point(878, 115)
        Me.pnlStopped.Margin = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.pnlStopped.Name = "pnlStopped"
        Me.pnlStopped.Size = New System.Drawing.Size(373, 174)
        Me.pnlStopped.TabIndex = 92
        Me.pnlStopped.Visible = False
        '
        'Label24
        '
        Me.Label24.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label24.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.Label24.Location = New System.Drawing.Point(16, 127)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(179, 24)
        Me.Label24.TabIndex = 5
        Me.Label24.Text = "Done"
        '
        'Label26
        '
        Me.Label26.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label26.Location = New System.Drawing.Point(16, 105)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(179, 35)
        Me.Label26.TabIndex = 3
        Me.Label26.Text = "Estimated Time Left:"
        '
        'Label31
        '
        Me.Label31.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label31.Location = New System.Drawing.Point(13, 12)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(230, 117)
        Me.Label31.TabIndex = 0
        Me.Label31.Text = "Conversions stopped before all projects were converted."
        '
        'udProcesses
        '
        Me.udProcesses.Location = New System.Drawing.Point(137, 3)
        Me.udProcesses.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udProcesses.Name = "udProcesses"
        Me.udProcesses.Size = New System.Drawing.Size(61, 23)
        Me.udProcesses.TabIndex = 93
        Me.udProcesses.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'lblParallelProcesses
        '
        Me.lblParallelProcesses.AutoSize = True
        Me.lblParallelProcesses.Location = New System.Drawing.Point(3, 5)
        Me.lblParallelProcesses.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lblParallelProcesses.Name = "lblParallelProcesses"
        Me.lblParallelProcesses.Size = New System.Drawing.Size(128, 17)
        Me.lblParallelProcesses.TabIndex = 94
        Me.lblParallelProcesses.Text = "Parallel processes:"
        '
        'lvProcesses
        '
        Me.lvProcesses.BackColor = System.Drawing.SystemColors.Window
        Me.lvProcesses.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chProcessId, Me.chProject, Me.chVersion, Me.chPctDone})
        Me.lvProcesses.ContextMenuStrip = Me.cmProcesses
        Me.lvProcesses.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvProcesses.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.lvProcesses.FullRowSelect = True
        Me.lvProcesses.GridLines = True
        Me.lvProcesses.Location = New System.Drawing.Point(8, 544)
        Me.lvProcesses.Name = "lvProcesses"
        Me.lvProcesses.Scrollable = False
        Me.lvProcesses.Size = New System.Drawing.Size(704, 150)
        Me.lvProcesses.TabIndex = 95
        Me.lvProcesses.UseCompatibleStateImageBehavior = False
        Me.lvProcesses.View = System.Windows.Forms.View.Details
        '
        'chProcessId
        '
        Me.chProcessId.Text = "ProcessId"
        Me.chProcessId.Width = 59
        '
        'chProject
        '
        Me.chProject.Text = "Project"
        Me.chProject.Width = 273
        '
        'chVersion
        '
        Me.chVersion.Text = "Version"
        Me.chVersion.Width = 47
        '
        'chPctDone
        '
        Me.chPctDone.Text = "Pct Done"
        Me.chPctDone.Width = 70
        '
        'cmProcesses
        '
        Me.cmProcesses.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.cmProcesses.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.KillProcessToolStripMenuItem})
        Me.cmProcesses.Name = "cmProcesses"
        Me.cmProcesses.Size = New System.Drawing.Size(172, 36)
        '
        'KillProcessToolStripMenuItem
        '
        Me.KillProcessToolStripMenuItem.Name = "KillProcessToolStripMenuItem"
        Me.KillProcessToolStripMenuItem.Size = New System.Drawing.Size(171, 32)
        Me.KillProcessToolStripMenuItem.Text = "Kill Process"
        '
        'llBuy
        '
        Me.llBuy.AutoSize = True
        Me.llBuy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llBuy.Location = New System.Drawing.Point(3, 203)
        Me.llBuy.Name = "llBuy"
        Me.llBuy.Size = New System.Drawing.Size(273, 20)
        Me.llBuy.TabIndex = 92
        Me.llBuy.TabStop = True
        Me.llBuy.Text = "(Buy full version and convert again)"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(3, 143)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(279, 20)
        Me.Label17.TabIndex = 91
        Me.Label17.Text = "(Fix critical problems and reconvert)"
        '
        'flpProcessControl
        '
        Me.flpProcessControl.AutoSize = True
        Me.flpProcessControl.Controls.Add(Me.lblParallelProcesses)
        Me.flpProcessControl.Controls.Add(Me.udProcesses)
        Me.flpProcessControl.Controls.Add(Me.llKillProcesses)
        Me.flpProcessControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.flpProcessControl.Location = New System.Drawing.Point(0, 503)
        Me.flpProcessControl.Name = "flpProcessControl"
        Me.flpProcessControl.Size = New System.Drawing.Size(446, 42)
        Me.flpProcessControl.TabIndex = 103
        Me.flpProcessControl.WrapContents = False
        '
        'llKillProcesses
        '
        Me.llKillProcesses.AutoSize = True
        Me.llKillProcesses.Location = New System.Drawing.Point(204, 5)
        Me.llKillProcesses.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.llKillProcesses.Name = "llKillProcesses"
        Me.llKillProcesses.Size = New System.Drawing.Size(95, 17)
        Me.llKillProcesses.TabIndex = 102
        Me.llKillProcesses.TabStop = True
        Me.llKillProcesses.Text = "Kill processes"
        '
        'pnlKilled
        '
        Me.pnlKilled.BackColor = System.Drawing.Color.MistyRose
        Me.pnlKilled.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlKilled.Controls.Add(Me.Label19)
        Me.pnlKilled.Controls.Add(Me.Label38)
        Me.pnlKilled.Controls.Add(Me.Label39)
        Me.pnlKilled.Location = New System.Drawing.Point(45, 732)
        Me.pnlKilled.Margin = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.pnlKilled.Name = "pnlKilled"
        Me.pnlKilled.Size = New System.Drawing.Size(249, 250)
        Me.pnlKilled.TabIndex = 99
        Me.pnlKilled.Visible = False
        '
        'Label19
        '
        Me.Label19.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label19.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.Label19.Location = New System.Drawing.Point(16, 205)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(179, 23)
        Me.Label19.TabIndex = 5
        Me.Label19.Text = "Done"
        '
        'Label38
        '
        Me.Label38.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label38.Location = New System.Drawing.Point(16, 181)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(179, 35)
        Me.Label38.TabIndex = 3
        Me.Label38.Text = "Estimated Time Left:"
        '
        'Label39
        '
        Me.Label39.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label39.Location = New System.Drawing.Point(13, 12)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(230, 156)
        Me.Label39.TabIndex = 0
        Me.Label39.Text = "Warning - conversion processes were killed.  " & vbCrLf & vbCrLf & "Some C# projects may be in an unknown state and should be converted again." & vbCrLf & vbCrLf
        '
        'tlpRight
        '
        Me.tlpRight.AutoSize = True
        Me.tlpRight.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tlpRight.ColumnCount = 2
        Me.tlpRight.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpRight.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpRight.Controls.Add(Me.lblPctAccurate, 1, 16)
        Me.tlpRight.Controls.Add(Me.lblCsLinesInError, 1, 15)
        Me.tlpRight.Controls.Add(Me.lblCsLines, 1, 14)
        Me.tlpRight.Controls.Add(Me.lblVBLines, 1, 13)
        Me.tlpRight.Controls.Add(Me.Label5, 0, 0)
        Me.tlpRight.Controls.Add(Me.lblTotalCSharpLinesPrompt, 0, 14)
        Me.tlpRight.Controls.Add(Me.lblCSharpLinesInErrorPrompt, 0, 15)
        Me.tlpRight.Controls.Add(Me.lblPctAccuratePrompt, 0, 16)
        Me.tlpRight.Controls.Add(Me.lblTotalVbLinesPrompt, 0, 13)
        Me.tlpRight.Controls.Add(Me.llBuy, 0, 10)
        Me.tlpRight.Controls.Add(Me.lblLinesOfCodePrompt, 0, 12)
        Me.tlpRight.Controls.Add(Me.lblProjectsSuccessful, 1, 0)
        Me.tlpRight.Controls.Add(Me.lblProjectsExceedingTrialLimitation, 1, 9)
        Me.tlpRight.Controls.Add(Me.Label17, 0, 7)
        Me.tlpRight.Controls.Add(Me.lblProjectsExceedingTrialPrompt, 0, 9)
        Me.tlpRight.Controls.Add(Me.Label12, 0, 1)
        Me.tlpRight.Controls.Add(Me.lblProjectsWithProblems, 1, 6)
        Me.tlpRight.Controls.Add(Me.Label2, 0, 2)
        Me.tlpRight.Controls.Add(Me.Label6, 0, 6)
        Me.tlpRight.Controls.Add(Me.Label30, 0, 3)
        Me.tlpRight.Controls.Add(Me.lblManuallyFixCompilerErrors, 0, 4)
        Me.tlpRight.Controls.Add(Me.lblProjectsWithErrors, 1, 3)
        Me.tlpRight.Controls.Add(Me.Label10, 0, 5)
        Me.tlpRight.Controls.Add(Me.Label11, 0, 8)
        Me.tlpRight.Controls.Add(Me.lblBlankRow, 0, 11)
        Me.tlpRight.Location = New System.Drawing.Point(258, 66)
        Me.tlpRight.Name = "tlpRight"
        Me.tlpRight.Padding = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.tlpRight.RowCount = 17
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.tlpRight.Size = New System.Drawing.Size(417, 343)
        Me.tlpRight.TabIndex = 103
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(13, 20)
        Me.Label2.TabIndex = 75
        Me.Label2.Text = " "
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(3, 103)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(13, 20)
        Me.Label10.TabIndex = 78
        Me.Label10.Text = " "
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(3, 163)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(13, 20)
        Me.Label11.TabIndex = 93
        Me.Label11.Text = " "
        '
        'lblBlankRow
        '
        Me.lblBlankRow.AutoSize = True
        Me.lblBlankRow.Location = New System.Drawing.Point(3, 223)
        Me.lblBlankRow.Name = "lblBlankRow"
        Me.lblBlankRow.Size = New System.Drawing.Size(13, 20)
        Me.lblBlankRow.TabIndex = 94
        Me.lblBlankRow.Text = " "
        '
        'btnClose
        '
        Me.btnClose.AutoSize = True
        Me.btnClose.Enabled = False
        Me.btnClose.Location = New System.Drawing.Point(440, 450)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(110, 3, 3, 3)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(120, 44)
        Me.btnClose.TabIndex = 96
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'pnlCriticalProblems
        '
        Me.pnlCriticalProblems.BackColor = System.Drawing.Color.MistyRose
        Me.pnlCriticalProblems.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlCriticalProblems.Controls.Add(Me.Label13)
        Me.pnlCriticalProblems.Controls.Add(Me.Label14)
        Me.pnlCriticalProblems.Controls.Add(Me.Label15)
        Me.pnlCriticalProblems.Location = New System.Drawing.Point(869, 716)
        Me.pnlCriticalProblems.Margin = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.pnlCriticalProblems.Name = "pnlCriticalProblems"
        Me.pnlCriticalProblems.Size = New System.Drawing.Size(254, 307)
        Me.pnlCriticalProblems.TabIndex = 104
        Me.pnlCriticalProblems.Visible = False
        '
        'Label13
        '
        Me.Label13.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label13.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.Label13.Location = New System.Drawing.Point(13, 269)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(179, 23)
        Me.Label13.TabIndex = 4
        Me.Label13.Text = "Done"
        '
        'Label14
        '
        Me.Label14.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label14.Location = New System.Drawing.Point(13, 246)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(179, 35)
        Me.Label14.TabIndex = 3
        Me.Label14.Text = "Estimated Time Left:"
        '
        'Label15
        '
        Me.Label15.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label15.Location = New System.Drawing.Point(13, 12)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(230, 213)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Some projects had critical problems which prevented conversions from starting (usually missing/invalid project files).  " & vbCrLf & vbCrLf & "You should fix the critical problems and convert again." & vbCrLf
        '
        'llReconvertProjectsWithErrors
        '
        Me.llReconvertProjectsWithErrors.Location = New System.Drawing.Point(267, 444)
        Me.llReconvertProjectsWithErrors.Name = "llReconvertProjectsWithErrors"
        Me.llReconvertProjectsWithErrors.Size = New System.Drawing.Size(160, 49)
        Me.llReconvertProjectsWithErrors.TabIndex = 105
        Me.llReconvertProjectsWithErrors.TabStop = True
        Me.llReconvertProjectsWithErrors.Text = "Reconvert Projects with Errors"
        Me.llReconvertProjectsWithErrors.Visible = False
        '
        'llReconvertVBProjectsWithErrors
        '
        Me.llReconvertVBProjectsWithErrors.Location = New System.Drawing.Point(568, 444)
        Me.llReconvertVBProjectsWithErrors.Name = "llReconvertVBProjectsWithErrors"
        Me.llReconvertVBProjectsWithErrors.Size = New System.Drawing.Size(160, 46)
        Me.llReconvertVBProjectsWithErrors.TabIndex = 106
        Me.llReconvertVBProjectsWithErrors.TabStop = True
        Me.llReconvertVBProjectsWithErrors.Text = "Reconvert Projects with VB Errors"
        Me.llReconvertVBProjectsWithErrors.Visible = False
        '
        'frmConvertingMultipleProjects
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(8, 19)
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(457, 504)
        Me.Controls.Add(Me.llReconvertVBProjectsWithErrors)
        Me.Controls.Add(Me.llReconvertProjectsWithErrors)
        Me.Controls.Add(Me.flpProcessControl)
        Me.Controls.Add(Me.pnlCriticalProblems)
        Me.Controls.Add(Me.lvProcesses)
        Me.Controls.Add(Me.pnlConverting)
        Me.Controls.Add(Me.tlpRight)
        Me.Controls.Add(Me.pnlKilled)
        Me.Controls.Add(Me.pnlStopped)
        Me.Controls.Add(Me.pnlCompilerErrors)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.sbStatus)
        Me.Controls.Add(Me.pbStatus)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.pnlTrialLimitExceeded)
        Me.Controls.Add(Me.pnlNoCompilerErrors)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmConvertingMultipleProjects"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Converting Multiple VB.Net Projects to C#"
        Me.pnlTrialLimitExceeded.ResumeLayout(False)
        Me.pnlTrialLimitExceeded.PerformLayout()
        Me.pnlCompilerErrors.ResumeLayout(False)
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        Me.flpLocksExceptions.ResumeLayout(False)
        Me.flpLocksExceptions.PerformLayout()
        CType(Me.sbpStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpConverting, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlConverting.ResumeLayout(False)
        Me.pnlConverting.PerformLayout()
        Me.pnlNoCompilerErrors.ResumeLayout(False)
        Me.pnlStopped.ResumeLayout(False)
        CType(Me.udProcesses, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmProcesses.ResumeLayout(False)
        Me.flpProcessControl.ResumeLayout(False)
        Me.flpProcessControl.PerformLayout()
        Me.pnlKilled.ResumeLayout(False)
        Me.tlpRight.ResumeLayout(False)
        Me.tlpRight.PerformLayout()
        Me.pnlCriticalProblems.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents pnlTrialLimitExceeded As System.Windows.Forms.Panel
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents pnlCompilerErrors As System.Windows.Forms.Panel
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents pbStatus As System.Windows.Forms.ProgressBar
    Friend WithEvents pnlHeader As System.Windows.Forms.Panel
    Friend WithEvents sbStatus As System.Windows.Forms.StatusBar
    Friend WithEvents sbpStatus As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpTime As System.Windows.Forms.StatusBarPanel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents pnlConverting As System.Windows.Forms.Panel
    Friend WithEvents lblEstimatedTimeLeft As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents pnlNoCompilerErrors As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents lblProjectsSuccessful As System.Windows.Forms.Label
    Friend WithEvents lblProjectsWithErrors As System.Windows.Forms.Label
    Friend WithEvents lblProjectsExceedingTrialLimitation As System.Windows.Forms.Label
    Friend WithEvents lblProjectsExceedingTrialPrompt As System.Windows.Forms.Label
    Friend WithEvents lblProjectNo As System.Windows.Forms.Label
    Friend WithEvents lblProjectsWithProblems As System.Windows.Forms.Label
    Friend WithEvents lblPctAccurate As System.Windows.Forms.Label
    Friend WithEvents lblPctAccuratePrompt As System.Windows.Forms.Label
    Friend WithEvents lblCsLinesInError As System.Windows.Forms.Label
    Friend WithEvents lblCsLines As System.Windows.Forms.Label
    Friend WithEvents lblVBLines As System.Windows.Forms.Label
    Friend WithEvents lblTotalVbLinesPrompt As System.Windows.Forms.Label
    Friend WithEvents lblLinesOfCodePrompt As System.Windows.Forms.Label
    Friend WithEvents sbpConverting As System.Windows.Forms.StatusBarPanel
    Friend WithEvents lblYourProjectsBeingConverted As System.Windows.Forms.Label
    Friend WithEvents lblTotalCSharpLinesPrompt As System.Windows.Forms.Label
    Friend WithEvents lblCSharpLinesInErrorPrompt As System.Windows.Forms.Label
    Friend WithEvents lblCongratulations As System.Windows.Forms.Label
    Friend WithEvents lblCongratulations2 As System.Windows.Forms.Label
    Friend WithEvents lblManuallyFixCompilerErrors As System.Windows.Forms.Label
    Friend WithEvents llStopConverting As System.Windows.Forms.LinkLabel
    Friend WithEvents pnlStopped As System.Windows.Forms.Panel
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents udProcesses As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblParallelProcesses As System.Windows.Forms.Label
    Friend WithEvents lvProcesses As System.Windows.Forms.ListView
    Friend WithEvents chProject As System.Windows.Forms.ColumnHeader
    Friend WithEvents chPctDone As System.Windows.Forms.ColumnHeader
    Friend WithEvents llKillProcesses As System.Windows.Forms.LinkLabel
    Friend WithEvents chVersion As System.Windows.Forms.ColumnHeader
    Friend WithEvents chProcessId As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnlKilled As System.Windows.Forms.Panel
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents llPurchase As System.Windows.Forms.LinkLabel
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents llBuy As System.Windows.Forms.LinkLabel
    Friend WithEvents llLocks As System.Windows.Forms.LinkLabel
    Friend WithEvents llExceptions As System.Windows.Forms.LinkLabel
    Friend WithEvents flpProcessControl As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents cmProcesses As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents KillProcessToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tlpRight As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblBlankRow As System.Windows.Forms.Label
    Friend WithEvents flpLocksExceptions As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents pnlCriticalProblems As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents llReconvertProjectsWithErrors As System.Windows.Forms.LinkLabel
    Friend WithEvents llReconvertVBProjectsWithErrors As System.Windows.Forms.LinkLabel
    Friend WithEvents lblConvertingMultiple As System.Windows.Forms.Label
End Class
