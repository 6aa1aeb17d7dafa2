<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConverting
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConverting))
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.tlpHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.pbHeader = New System.Windows.Forms.PictureBox()
        Me.lblConvertingProject = New System.Windows.Forms.Label()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlConverting = New System.Windows.Forms.Panel()
        Me.llExceptions = New System.Windows.Forms.LinkLabel()
        Me.lblEstimatedTimeLeft = New System.Windows.Forms.Label()
        Me.llStopConverting = New System.Windows.Forms.LinkLabel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblYourProjectBeingConverted = New System.Windows.Forms.Label()
        Me.pbStatus = New System.Windows.Forms.ProgressBar()
        Me.sbStatus = New System.Windows.Forms.StatusBar()
        Me.sbpStatus = New System.Windows.Forms.StatusBarPanel()
        Me.sbpConverting = New System.Windows.Forms.StatusBarPanel()
        Me.sbpTime = New System.Windows.Forms.StatusBarPanel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblTargetCompilerErrors = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblCompilerErrors = New System.Windows.Forms.Label()
        Me.lblConversionNotes = New System.Windows.Forms.Label()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.pnlNoCompilerErrors = New System.Windows.Forms.Panel()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblCongratulations = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.lblTestRuntimeBehavour = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblReviewConversionNotes2 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.pnlCompilerErrors = New System.Windows.Forms.Panel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblCongratulations2 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblReviewConversionNotes = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel3 = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblFixCompilerErrors2 = New System.Windows.Forms.Label()
        Me.lblFixCompilerErrors = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.pnlTrialLimitExceeded = New System.Windows.Forms.Panel()
        Me.FlowLayoutPanel4 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.llPurchase = New System.Windows.Forms.LinkLabel()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.lblVBLines = New System.Windows.Forms.Label()
        Me.lblCsLines = New System.Windows.Forms.Label()
        Me.lblTotalTargetLines = New System.Windows.Forms.Label()
        Me.lblCsLinesInError = New System.Windows.Forms.Label()
        Me.lblTargetLinesInError = New System.Windows.Forms.Label()
        Me.lblPctAccurate = New System.Windows.Forms.Label()
        Me.lblPctAccuratePrompt = New System.Windows.Forms.Label()
        Me.btnViewResults = New System.Windows.Forms.Button()
        Me.pnlStopped = New System.Windows.Forms.Panel()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.cboAfterConverting = New System.Windows.Forms.ComboBox()
        Me.pnlHeader.SuspendLayout()
        Me.tlpHeader.SuspendLayout()
        CType(Me.pbHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlConverting.SuspendLayout()
        CType(Me.sbpStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpConverting, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNoCompilerErrors.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.pnlCompilerErrors.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.FlowLayoutPanel3.SuspendLayout()
        Me.pnlTrialLimitExceeded.SuspendLayout()
        Me.FlowLayoutPanel4.SuspendLayout()
        Me.pnlStopped.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlHeader
        '
        Me.pnlHeader.BackColor = System.Drawing.Color.White
        Me.pnlHeader.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlHeader.Controls.Add(Me.tlpHeader)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(1067, 61)
        Me.pnlHeader.TabIndex = 1
        '
        'tlpHeader
        '
        Me.tlpHeader.AutoSize = True
        Me.tlpHeader.ColumnCount = 2
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpHeader.Controls.Add(Me.pbHeader, 0, 0)
        Me.tlpHeader.Controls.Add(Me.lblConvertingProject, 1, 0)
        Me.tlpHeader.Location = New System.Drawing.Point(16, 6)
        Me.tlpHeader.Name = "tlpHeader"
        Me.tlpHeader.RowCount = 1
        Me.tlpHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpHeader.Size = New System.Drawing.Size(754, 51)
        Me.tlpHeader.TabIndex = 2
        '
        'pbHeader
        '
        Me.pbHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbHeader.Image = CType(resources.GetObject("pbHeader.Image"), System.Drawing.Image)
        Me.pbHeader.Location = New System.Drawing.Point(3, 3)
        Me.pbHeader.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.pbHeader.Name = "pbHeader"
        Me.pbHeader.Size = New System.Drawing.Size(48, 45)
        Me.pbHeader.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbHeader.TabIndex = 1
        Me.pbHeader.TabStop = False
        '
        'lblConvertingProject
        '
        Me.lblConvertingProject.AutoSize = True
        Me.lblConvertingProject.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblConvertingProject.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConvertingProject.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblConvertingProject.Location = New System.Drawing.Point(51, 0)
        Me.lblConvertingProject.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblConvertingProject.Name = "lblConvertingProject"
        Me.lblConvertingProject.Size = New System.Drawing.Size(216, 51)
        Me.lblConvertingProject.TabIndex = 0
        Me.lblConvertingProject.Text = "Converting Project to C#"
        Me.lblConvertingProject.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        'pnlConverting
        '
        Me.pnlConverting.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlConverting.BackColor = System.Drawing.Color.GhostWhite
        Me.pnlConverting.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlConverting.Controls.Add(Me.llExceptions)
        Me.pnlConverting.Controls.Add(Me.lblEstimatedTimeLeft)
        Me.pnlConverting.Controls.Add(Me.llStopConverting)
        Me.pnlConverting.Controls.Add(Me.Label9)
        Me.pnlConverting.Controls.Add(Me.Label4)
        Me.pnlConverting.Controls.Add(Me.Label3)
        Me.pnlConverting.Controls.Add(Me.lblYourProjectBeingConverted)
        Me.pnlConverting.Location = New System.Drawing.Point(0, 61)
        Me.pnlConverting.Name = "pnlConverting"
        Me.pnlConverting.Size = New System.Drawing.Size(254, 677)
        Me.pnlConverting.TabIndex = 3
        '
        'llExceptions
        '
        Me.llExceptions.AutoSize = True
        Me.llExceptions.Location = New System.Drawing.Point(18, 282)
        Me.llExceptions.Name = "llExceptions"
        Me.llExceptions.Size = New System.Drawing.Size(91, 20)
        Me.llExceptions.TabIndex = 3
        Me.llExceptions.TabStop = True
        Me.llExceptions.Text = "Exceptions:"
        Me.llExceptions.Visible = False
        '
        'lblEstimatedTimeLeft
        '
        Me.lblEstimatedTimeLeft.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblEstimatedTimeLeft.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.lblEstimatedTimeLeft.Location = New System.Drawing.Point(61, 638)
        Me.lblEstimatedTimeLeft.Name = "lblEstimatedTimeLeft"
        Me.lblEstimatedTimeLeft.Size = New System.Drawing.Size(179, 24)
        Me.lblEstimatedTimeLeft.TabIndex = 4
        Me.lblEstimatedTimeLeft.Text = "Computing"
        '
        'llStopConverting
        '
        Me.llStopConverting.AutoSize = True
        Me.llStopConverting.Location = New System.Drawing.Point(11, 161)
        Me.llStopConverting.Name = "llStopConverting"
        Me.llStopConverting.Size = New System.Drawing.Size(123, 20)
        Me.llStopConverting.TabIndex = 92
        Me.llStopConverting.TabStop = True
        Me.llStopConverting.Text = "Stop Converting"
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label9.Location = New System.Drawing.Point(61, 615)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(179, 35)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Estimated Time Left:"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.Image = CType(resources.GetObject("Label4.Image"), System.Drawing.Image)
        Me.Label4.Location = New System.Drawing.Point(10, 615)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 35)
        Me.Label4.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(13, 82)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(230, 93)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "There may be intermittant pauses as the program is being converted."
        '
        'lblYourProjectBeingConverted
        '
        Me.lblYourProjectBeingConverted.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblYourProjectBeingConverted.Location = New System.Drawing.Point(13, 23)
        Me.lblYourProjectBeingConverted.Name = "lblYourProjectBeingConverted"
        Me.lblYourProjectBeingConverted.Size = New System.Drawing.Size(230, 47)
        Me.lblYourProjectBeingConverted.TabIndex = 0
        Me.lblYourProjectBeingConverted.Text = "Your project is now being converted to C#."
        '
        'pbStatus
        '
        Me.pbStatus.ForeColor = System.Drawing.Color.Blue
        Me.pbStatus.Location = New System.Drawing.Point(286, 386)
        Me.pbStatus.Name = "pbStatus"
        Me.pbStatus.Size = New System.Drawing.Size(405, 35)
        Me.pbStatus.TabIndex = 4
        '
        'sbStatus
        '
        Me.sbStatus.Location = New System.Drawing.Point(0, 738)
        Me.sbStatus.Name = "sbStatus"
        Me.sbStatus.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbpStatus, Me.sbpConverting, Me.sbpTime})
        Me.sbStatus.ShowPanels = True
        Me.sbStatus.Size = New System.Drawing.Size(1067, 30)
        Me.sbStatus.TabIndex = 43
        Me.sbStatus.Text = "Ready"
        '
        'sbpStatus
        '
        Me.sbpStatus.Name = "sbpStatus"
        '
        'sbpConverting
        '
        Me.sbpConverting.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbpConverting.Name = "sbpConverting"
        Me.sbpConverting.Width = 862
        '
        'sbpTime
        '
        Me.sbpTime.Icon = CType(resources.GetObject("sbpTime.Icon"), System.Drawing.Icon)
        Me.sbpTime.Name = "sbpTime"
        Me.sbpTime.Text = "00:00"
        Me.sbpTime.Width = 80
        '
        'lblTargetCompilerErrors
        '
        Me.lblTargetCompilerErrors.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTargetCompilerErrors.Location = New System.Drawing.Point(282, 75)
        Me.lblTargetCompilerErrors.Name = "lblTargetCompilerErrors"
        Me.lblTargetCompilerErrors.Size = New System.Drawing.Size(243, 23)
        Me.lblTargetCompilerErrors.TabIndex = 44
        Me.lblTargetCompilerErrors.Text = "C# Compiler Errors:"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(282, 133)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(217, 23)
        Me.Label6.TabIndex = 45
        Me.Label6.Text = "Conversion Notes:"
        '
        'lblCompilerErrors
        '
        Me.lblCompilerErrors.BackColor = System.Drawing.SystemColors.Control
        Me.lblCompilerErrors.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.lblCompilerErrors.Location = New System.Drawing.Point(614, 75)
        Me.lblCompilerErrors.Name = "lblCompilerErrors"
        Me.lblCompilerErrors.Size = New System.Drawing.Size(77, 23)
        Me.lblCompilerErrors.TabIndex = 46
        Me.lblCompilerErrors.Text = "0"
        Me.lblCompilerErrors.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblConversionNotes
        '
        Me.lblConversionNotes.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.lblConversionNotes.Location = New System.Drawing.Point(614, 133)
        Me.lblConversionNotes.Name = "lblConversionNotes"
        Me.lblConversionNotes.Size = New System.Drawing.Size(77, 23)
        Me.lblConversionNotes.TabIndex = 47
        Me.lblConversionNotes.Text = "0"
        Me.lblConversionNotes.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "")
        Me.ImageList2.Images.SetKeyName(1, "")
        Me.ImageList2.Images.SetKeyName(2, "")
        Me.ImageList2.Images.SetKeyName(3, "")
        Me.ImageList2.Images.SetKeyName(4, "")
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(282, 98)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(315, 25)
        Me.Label11.TabIndex = 52
        Me.Label11.Text = "(Change VB.Net code and reconvert)"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(282, 156)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(486, 35)
        Me.Label12.TabIndex = 53
        Me.Label12.Text = "(Things of interest which happened during conversion)"
        '
        'pnlNoCompilerErrors
        '
        Me.pnlNoCompilerErrors.BackColor = System.Drawing.Color.GhostWhite
        Me.pnlNoCompilerErrors.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlNoCompilerErrors.Controls.Add(Me.FlowLayoutPanel2)
        Me.pnlNoCompilerErrors.Controls.Add(Me.Label7)
        Me.pnlNoCompilerErrors.Controls.Add(Me.Label8)
        Me.pnlNoCompilerErrors.Location = New System.Drawing.Point(952, 478)
        Me.pnlNoCompilerErrors.Name = "pnlNoCompilerErrors"
        Me.pnlNoCompilerErrors.Size = New System.Drawing.Size(254, 539)
        Me.pnlNoCompilerErrors.TabIndex = 54
        Me.pnlNoCompilerErrors.Visible = False
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.AutoSize = True
        Me.FlowLayoutPanel2.Controls.Add(Me.lblCongratulations)
        Me.FlowLayoutPanel2.Controls.Add(Me.Label14)
        Me.FlowLayoutPanel2.Controls.Add(Me.Label15)
        Me.FlowLayoutPanel2.Controls.Add(Me.TableLayoutPanel2)
        Me.FlowLayoutPanel2.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(5, 7)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(240, 282)
        Me.FlowLayoutPanel2.TabIndex = 9
        Me.FlowLayoutPanel2.WrapContents = False
        '
        'lblCongratulations
        '
        Me.lblCongratulations.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblCongratulations.Location = New System.Drawing.Point(3, 0)
        Me.lblCongratulations.Name = "lblCongratulations"
        Me.lblCongratulations.Size = New System.Drawing.Size(230, 98)
        Me.lblCongratulations.TabIndex = 0
        Me.lblCongratulations.Text = "Congratulations - your project was successfully converted to C# without any compiler errors!  "
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(3, 98)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(126, 20)
        Me.Label14.TabIndex = 11
        Me.Label14.Text = "You should now:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(3, 118)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(13, 20)
        Me.Label15.TabIndex = 10
        Me.Label15.Text = " "
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.Controls.Add(Me.Label16, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblTestRuntimeBehavour, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label1, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.lblReviewConversionNotes2, 1, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 141)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(216, 117)
        Me.TableLayoutPanel2.TabIndex = 1
        '
        'Label16
        '
        Me.Label16.Image = My.Resources.Resources.bullet_ball_glass_blue
        Me.Label16.Location = New System.Drawing.Point(3, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(25, 23)
        Me.Label16.TabIndex = 7
        '
        'lblTestRuntimeBehavour
        '
        Me.lblTestRuntimeBehavour.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTestRuntimeBehavour.Location = New System.Drawing.Point(34, 58)
        Me.lblTestRuntimeBehavour.Name = "lblTestRuntimeBehavour"
        Me.lblTestRuntimeBehavour.Size = New System.Drawing.Size(179, 59)
        Me.lblTestRuntimeBehavour.TabIndex = 6
        Me.lblTestRuntimeBehavour.Text = "Test Runtime Behavour"
        '
        'Label1
        '
        Me.Label1.Image = My.Resources.Resources.bullet_ball_glass_blue
        Me.Label1.Location = New System.Drawing.Point(3, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 24)
        Me.Label1.TabIndex = 8
        '
        'lblReviewConversionNotes2
        '
        Me.lblReviewConversionNotes2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReviewConversionNotes2.Location = New System.Drawing.Point(34, 0)
        Me.lblReviewConversionNotes2.Name = "lblReviewConversionNotes2"
        Me.lblReviewConversionNotes2.Size = New System.Drawing.Size(179, 58)
        Me.lblReviewConversionNotes2.TabIndex = 5
        Me.lblReviewConversionNotes2.Text = "Review Conversion Notes"
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.Label7.Location = New System.Drawing.Point(13, 495)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(179, 24)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Done"
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label8.Location = New System.Drawing.Point(13, 472)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(179, 35)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Estimated Time Left:"
        '
        'pnlCompilerErrors
        '
        Me.pnlCompilerErrors.BackColor = System.Drawing.Color.GhostWhite
        Me.pnlCompilerErrors.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlCompilerErrors.Controls.Add(Me.FlowLayoutPanel1)
        Me.pnlCompilerErrors.Controls.Add(Me.Label22)
        Me.pnlCompilerErrors.Controls.Add(Me.Label23)
        Me.pnlCompilerErrors.Location = New System.Drawing.Point(642, 469)
        Me.pnlCompilerErrors.Name = "pnlCompilerErrors"
        Me.pnlCompilerErrors.Size = New System.Drawing.Size(254, 544)
        Me.pnlCompilerErrors.TabIndex = 55
        Me.pnlCompilerErrors.Visible = False
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoSize = True
        Me.FlowLayoutPanel1.Controls.Add(Me.lblCongratulations2)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label13)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label10)
        Me.FlowLayoutPanel1.Controls.Add(Me.TableLayoutPanel1)
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(5, 7)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(307, 287)
        Me.FlowLayoutPanel1.TabIndex = 13
        Me.FlowLayoutPanel1.WrapContents = False
        '
        'lblCongratulations2
        '
        Me.lblCongratulations2.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblCongratulations2.Location = New System.Drawing.Point(3, 0)
        Me.lblCongratulations2.Name = "lblCongratulations2"
        Me.lblCongratulations2.Size = New System.Drawing.Size(237, 45)
        Me.lblCongratulations2.TabIndex = 0
        Me.lblCongratulations2.Text = "Congratulations - Your project was converted to C#!  " & vbCrLf
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(3, 45)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(126, 20)
        Me.Label13.TabIndex = 3
        Me.Label13.Text = "You should now:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(3, 65)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(13, 20)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = " "
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblReviewConversionNotes, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.FlowLayoutPanel3, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 85)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(216, 163)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Image = My.Resources.Resources.bullet_ball_glass_blue
        Me.Label2.Location = New System.Drawing.Point(3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(25, 23)
        Me.Label2.TabIndex = 10
        '
        'lblReviewConversionNotes
        '
        Me.lblReviewConversionNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReviewConversionNotes.Location = New System.Drawing.Point(34, 117)
        Me.lblReviewConversionNotes.Name = "lblReviewConversionNotes"
        Me.lblReviewConversionNotes.Size = New System.Drawing.Size(179, 46)
        Me.lblReviewConversionNotes.TabIndex = 5
        Me.lblReviewConversionNotes.Text = "Review Conversion Notes"
        '
        'Label5
        '
        Me.Label5.Image = My.Resources.Resources.bullet_ball_glass_blue
        Me.Label5.Location = New System.Drawing.Point(3, 117)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(25, 23)
        Me.Label5.TabIndex = 11
        '
        'FlowLayoutPanel3
        '
        Me.FlowLayoutPanel3.AutoSize = True
        Me.FlowLayoutPanel3.Controls.Add(Me.lblFixCompilerErrors2)
        Me.FlowLayoutPanel3.Controls.Add(Me.lblFixCompilerErrors)
        Me.FlowLayoutPanel3.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel3.Location = New System.Drawing.Point(31, 3)
        Me.FlowLayoutPanel3.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.FlowLayoutPanel3.Name = "FlowLayoutPanel3"
        Me.FlowLayoutPanel3.Size = New System.Drawing.Size(180, 111)
        Me.FlowLayoutPanel3.TabIndex = 12
        Me.FlowLayoutPanel3.WrapContents = False
        '
        'lblFixCompilerErrors2
        '
        Me.lblFixCompilerErrors2.AutoSize = True
        Me.lblFixCompilerErrors2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFixCompilerErrors2.Location = New System.Drawing.Point(3, 0)
        Me.lblFixCompilerErrors2.Name = "lblFixCompilerErrors2"
        Me.lblFixCompilerErrors2.Size = New System.Drawing.Size(155, 20)
        Me.lblFixCompilerErrors2.TabIndex = 14
        Me.lblFixCompilerErrors2.Text = "Fix Compiler Errors"
        '
        'lblFixCompilerErrors
        '
        Me.lblFixCompilerErrors.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFixCompilerErrors.Location = New System.Drawing.Point(3, 26)
        Me.lblFixCompilerErrors.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.lblFixCompilerErrors.Name = "lblFixCompilerErrors"
        Me.lblFixCompilerErrors.Size = New System.Drawing.Size(174, 85)
        Me.lblFixCompilerErrors.TabIndex = 9
        Me.lblFixCompilerErrors.Text = "(If possible, modify VB.Net code to avoid errors and reconvert.)" & vbCrLf
        '
        'Label22
        '
        Me.Label22.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label22.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.Label22.Location = New System.Drawing.Point(16, 507)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(179, 24)
        Me.Label22.TabIndex = 4
        Me.Label22.Text = "Done"
        '
        'Label23
        '
        Me.Label23.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label23.Location = New System.Drawing.Point(16, 484)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(179, 35)
        Me.Label23.TabIndex = 3
        Me.Label23.Text = "Estimated Time Left:"
        '
        'pnlTrialLimitExceeded
        '
        Me.pnlTrialLimitExceeded.BackColor = System.Drawing.Color.MistyRose
        Me.pnlTrialLimitExceeded.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTrialLimitExceeded.Controls.Add(Me.FlowLayoutPanel4)
        Me.pnlTrialLimitExceeded.Controls.Add(Me.Label34)
        Me.pnlTrialLimitExceeded.Controls.Add(Me.Label35)
        Me.pnlTrialLimitExceeded.Location = New System.Drawing.Point(1269, 145)
        Me.pnlTrialLimitExceeded.Name = "pnlTrialLimitExceeded"
        Me.pnlTrialLimitExceeded.Size = New System.Drawing.Size(254, 478)
        Me.pnlTrialLimitExceeded.TabIndex = 56
        Me.pnlTrialLimitExceeded.Visible = False
        '
        'FlowLayoutPanel4
        '
        Me.FlowLayoutPanel4.Controls.Add(Me.Label37)
        Me.FlowLayoutPanel4.Controls.Add(Me.llPurchase)
        Me.FlowLayoutPanel4.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel4.Location = New System.Drawing.Point(5, 7)
        Me.FlowLayoutPanel4.Name = "FlowLayoutPanel4"
        Me.FlowLayoutPanel4.Size = New System.Drawing.Size(225, 312)
        Me.FlowLayoutPanel4.TabIndex = 8
        Me.FlowLayoutPanel4.WrapContents = False
        '
        'Label37
        '
        Me.Label37.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label37.Location = New System.Drawing.Point(3, 0)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(230, 172)
        Me.Label37.TabIndex = 0
        Me.Label37.Text = "Unfortunately, your project could not be converted because it is longer than the trial limit of 2000 lines. " & vbCrLf & vbCrLf & "You must purchase the full version to convert this program. "
        '
        'llPurchase
        '
        Me.llPurchase.AutoSize = True
        Me.llPurchase.Location = New System.Drawing.Point(3, 172)
        Me.llPurchase.Name = "llPurchase"
        Me.llPurchase.Size = New System.Drawing.Size(71, 20)
        Me.llPurchase.TabIndex = 7
        Me.llPurchase.TabStop = True
        Me.llPurchase.Text = "Buy Now"
        '
        'Label34
        '
        Me.Label34.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label34.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.Label34.Location = New System.Drawing.Point(13, 433)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(179, 23)
        Me.Label34.TabIndex = 4
        Me.Label34.Text = "Done"
        '
        'Label35
        '
        Me.Label35.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label35.Location = New System.Drawing.Point(13, 409)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(179, 35)
        Me.Label35.TabIndex = 3
        Me.Label35.Text = "Estimated Time Left:"
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(307, 219)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(205, 24)
        Me.Label29.TabIndex = 59
        Me.Label29.Text = "a) Total VB.Net Lines"
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(282, 196)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(166, 23)
        Me.Label30.TabIndex = 58
        Me.Label30.Text = "Lines of Code:"
        '
        'lblVBLines
        '
        Me.lblVBLines.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.lblVBLines.Location = New System.Drawing.Point(550, 219)
        Me.lblVBLines.Name = "lblVBLines"
        Me.lblVBLines.Size = New System.Drawing.Size(141, 24)
        Me.lblVBLines.TabIndex = 60
        Me.lblVBLines.Text = "0"
        Me.lblVBLines.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCsLines
        '
        Me.lblCsLines.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.lblCsLines.Location = New System.Drawing.Point(550, 243)
        Me.lblCsLines.Name = "lblCsLines"
        Me.lblCsLines.Size = New System.Drawing.Size(141, 23)
        Me.lblCsLines.TabIndex = 62
        Me.lblCsLines.Text = "0"
        Me.lblCsLines.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotalTargetLines
        '
        Me.lblTotalTargetLines.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalTargetLines.Location = New System.Drawing.Point(307, 243)
        Me.lblTotalTargetLines.Name = "lblTotalTargetLines"
        Me.lblTotalTargetLines.Size = New System.Drawing.Size(179, 23)
        Me.lblTotalTargetLines.TabIndex = 61
        Me.lblTotalTargetLines.Text = "b) Total C# Lines"
        '
        'lblCsLinesInError
        '
        Me.lblCsLinesInError.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.lblCsLinesInError.Location = New System.Drawing.Point(550, 266)
        Me.lblCsLinesInError.Name = "lblCsLinesInError"
        Me.lblCsLinesInError.Size = New System.Drawing.Size(141, 23)
        Me.lblCsLinesInError.TabIndex = 64
        Me.lblCsLinesInError.Text = "0"
        Me.lblCsLinesInError.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTargetLinesInError
        '
        Me.lblTargetLinesInError.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTargetLinesInError.Location = New System.Drawing.Point(307, 266)
        Me.lblTargetLinesInError.Name = "lblTargetLinesInError"
        Me.lblTargetLinesInError.Size = New System.Drawing.Size(192, 23)
        Me.lblTargetLinesInError.TabIndex = 63
        Me.lblTargetLinesInError.Text = "c) C# Lines in Error:"
        '
        'lblPctAccurate
        '
        Me.lblPctAccurate.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.lblPctAccurate.Location = New System.Drawing.Point(550, 289)
        Me.lblPctAccurate.Name = "lblPctAccurate"
        Me.lblPctAccurate.Size = New System.Drawing.Size(141, 24)
        Me.lblPctAccurate.TabIndex = 66
        Me.lblPctAccurate.Text = "0"
        Me.lblPctAccurate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPctAccuratePrompt
        '
        Me.lblPctAccuratePrompt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPctAccuratePrompt.Location = New System.Drawing.Point(307, 289)
        Me.lblPctAccuratePrompt.Name = "lblPctAccuratePrompt"
        Me.lblPctAccuratePrompt.Size = New System.Drawing.Size(256, 24)
        Me.lblPctAccuratePrompt.TabIndex = 65
        Me.lblPctAccuratePrompt.Text = "d) Percent Accurate: (b - c) / b"
        '
        'btnViewResults
        '
        Me.btnViewResults.Enabled = False
        Me.btnViewResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnViewResults.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnViewResults.ImageIndex = 4
        Me.btnViewResults.Location = New System.Drawing.Point(286, 330)
        Me.btnViewResults.Name = "btnViewResults"
        Me.btnViewResults.Size = New System.Drawing.Size(405, 47)
        Me.btnViewResults.TabIndex = 57
        Me.btnViewResults.Text = "View Conversion Results"
        '
        'pnlStopped
        '
        Me.pnlStopped.BackColor = System.Drawing.Color.MistyRose
        Me.pnlStopped.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlStopped.Controls.Add(Me.Label24)
        Me.pnlStopped.Controls.Add(Me.Label25)
        Me.pnlStopped.Controls.Add(Me.Label26)
        Me.pnlStopped.Location = New System.Drawing.Point(312, 706)
        Me.pnlStopped.Name = "pnlStopped"
        Me.pnlStopped.Size = New System.Drawing.Size(254, 307)
        Me.pnlStopped.TabIndex = 93
        Me.pnlStopped.Visible = False
        '
        'Label24
        '
        Me.Label24.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label24.ForeColor = System.Drawing.Color.Red
        Me.Label24.Location = New System.Drawing.Point(13, 263)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(179, 23)
        Me.Label24.TabIndex = 4
        Me.Label24.Text = "Cancelled"
        '
        'Label25
        '
        Me.Label25.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label25.Location = New System.Drawing.Point(13, 240)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(179, 35)
        Me.Label25.TabIndex = 3
        Me.Label25.Text = "Estimated Time Left:"
        '
        'Label26
        '
        Me.Label26.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label26.Location = New System.Drawing.Point(13, 12)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(230, 177)
        Me.Label26.TabIndex = 0
        Me.Label26.Text = "Conversion process was killed and the C# project is in an unknown state.  " & vbCrLf & vbCrLf & "You should convert again before using the C# code."
        '
        'cboAfterConverting
        '
        Me.cboAfterConverting.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAfterConverting.Enabled = False
        Me.cboAfterConverting.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAfterConverting.Items.AddRange(New Object() {"Pause to Review Conversion Statistics", "Proceed to Conversion Results"})
        Me.cboAfterConverting.Location = New System.Drawing.Point(286, 430)
        Me.cboAfterConverting.Name = "cboAfterConverting"
        Me.cboAfterConverting.Size = New System.Drawing.Size(405, 28)
        Me.cboAfterConverting.TabIndex = 94
        Me.cboAfterConverting.Visible = False
        '
        'frmConverting
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(8, 19)
        Me.ClientSize = New System.Drawing.Size(1067, 768)
        Me.ControlBox = False
        Me.Controls.Add(Me.cboAfterConverting)
        Me.Controls.Add(Me.pnlStopped)
        Me.Controls.Add(Me.lblPctAccurate)
        Me.Controls.Add(Me.lblPctAccuratePrompt)
        Me.Controls.Add(Me.lblCsLinesInError)
        Me.Controls.Add(Me.lblTargetLinesInError)
        Me.Controls.Add(Me.lblCsLines)
        Me.Controls.Add(Me.lblTotalTargetLines)
        Me.Controls.Add(Me.lblVBLines)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.btnViewResults)
        Me.Controls.Add(Me.pnlTrialLimitExceeded)
        Me.Controls.Add(Me.pnlCompilerErrors)
        Me.Controls.Add(Me.pnlNoCompilerErrors)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.lblConversionNotes)
        Me.Controls.Add(Me.lblCompilerErrors)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblTargetCompilerErrors)
        Me.Controls.Add(Me.sbStatus)
        Me.Controls.Add(Me.pbStatus)
        Me.Controls.Add(Me.pnlConverting)
        Me.Controls.Add(Me.pnlHeader)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmConverting"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Converting Project"
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        Me.tlpHeader.ResumeLayout(False)
        Me.tlpHeader.PerformLayout()
        CType(Me.pbHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlConverting.ResumeLayout(False)
        Me.pnlConverting.PerformLayout()
        CType(Me.sbpStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpConverting, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNoCompilerErrors.ResumeLayout(False)
        Me.pnlNoCompilerErrors.PerformLayout()
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel2.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.pnlCompilerErrors.ResumeLayout(False)
        Me.pnlCompilerErrors.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.FlowLayoutPanel3.ResumeLayout(False)
        Me.FlowLayoutPanel3.PerformLayout()
        Me.pnlTrialLimitExceeded.ResumeLayout(False)
        Me.FlowLayoutPanel4.ResumeLayout(False)
        Me.FlowLayoutPanel4.PerformLayout()
        Me.pnlStopped.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlHeader As System.Windows.Forms.Panel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents sbStatus As System.Windows.Forms.StatusBar
    Friend WithEvents sbpStatus As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpTime As System.Windows.Forms.StatusBarPanel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents pbStatus As System.Windows.Forms.ProgressBar
    Friend WithEvents lblEstimatedTimeLeft As System.Windows.Forms.Label
    Friend WithEvents lblCompilerErrors As System.Windows.Forms.Label
    Friend WithEvents lblConversionNotes As System.Windows.Forms.Label
    Friend WithEvents lblReviewConversionNotes2 As System.Windows.Forms.Label
    Friend WithEvents lblTestRuntimeBehavour As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents pnlNoCompilerErrors As System.Windows.Forms.Panel
    Friend WithEvents pnlCompilerErrors As System.Windows.Forms.Panel
    Friend WithEvents lblReviewConversionNotes As System.Windows.Forms.Label
    Friend WithEvents lblFixCompilerErrors As System.Windows.Forms.Label
    Friend WithEvents pnlConverting As System.Windows.Forms.Panel
    Friend WithEvents pnlTrialLimitExceeded As System.Windows.Forms.Panel
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents btnViewResults As System.Windows.Forms.Button
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents lblVBLines As System.Windows.Forms.Label
    Friend WithEvents lblCsLines As System.Windows.Forms.Label
    Friend WithEvents lblCsLinesInError As System.Windows.Forms.Label
    Friend WithEvents lblPctAccurate As System.Windows.Forms.Label
    Friend WithEvents lblPctAccuratePrompt As System.Windows.Forms.Label
    Friend WithEvents sbpConverting As System.Windows.Forms.StatusBarPanel
    Friend WithEvents lblConvertingProject As System.Windows.Forms.Label
    Friend WithEvents lblTotalTargetLines As System.Windows.Forms.Label
    Friend WithEvents lblTargetLinesInError As System.Windows.Forms.Label
    Friend WithEvents lblYourProjectBeingConverted As System.Windows.Forms.Label
    Friend WithEvents lblCongratulations As System.Windows.Forms.Label
    Friend WithEvents lblTargetCompilerErrors As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents llStopConverting As System.Windows.Forms.LinkLabel
    Friend WithEvents pnlStopped As System.Windows.Forms.Panel
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents pbHeader As System.Windows.Forms.PictureBox
    Friend WithEvents cboAfterConverting As System.Windows.Forms.ComboBox
    Friend WithEvents tlpHeader As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents FlowLayoutPanel3 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblFixCompilerErrors2 As System.Windows.Forms.Label
    Friend WithEvents FlowLayoutPanel4 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents llPurchase As System.Windows.Forms.LinkLabel
    Friend WithEvents llExceptions As System.Windows.Forms.LinkLabel
    Friend WithEvents lblCongratulations2 As System.Windows.Forms.Label
End Class
