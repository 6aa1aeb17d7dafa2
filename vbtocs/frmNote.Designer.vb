<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNote
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblNoteType = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblSeverity = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblVbLineNbr = New System.Windows.Forms.Label()
        Me.txtVbLine = New System.Windows.Forms.TextBox()
        Me.lblTargetLineNbr = New System.Windows.Forms.Label()
        Me.lblCsLineNbr = New System.Windows.Forms.Label()
        Me.lblBeforeLine = New System.Windows.Forms.Label()
        Me.txtBeforeLine = New System.Windows.Forms.TextBox()
        Me.lblAfterLine = New System.Windows.Forms.Label()
        Me.txtAfterLine = New System.Windows.Forms.TextBox()
        Me.llEditNoteType = New System.Windows.Forms.LinkLabel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblNoteType
        '
        Me.lblNoteType.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblNoteType.Location = New System.Drawing.Point(12, 12)
        Me.lblNoteType.Size = New System.Drawing.Size(616, 16)
        Me.lblNoteType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoteType.TabIndex = 1
        Me.lblNoteType.Text = ""
        Me.lblNoteType.Name = "lblNoteType"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 36)
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Severity:"
        Me.Label1.Name = "Label1"
        '
        'lblSeverity
        '
        Me.lblSeverity.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblSeverity.Location = New System.Drawing.Point(90, 36)
        Me.lblSeverity.Size = New System.Drawing.Size(200, 13)
        Me.lblSeverity.TabIndex = 3
        Me.lblSeverity.Text = ""
        Me.lblSeverity.Name = "lblSeverity"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 56)
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "File:"
        Me.Label2.Name = "Label2"
        '
        'lblFileName
        '
        Me.lblFileName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblFileName.Location = New System.Drawing.Point(90, 56)
        Me.lblFileName.Size = New System.Drawing.Size(538, 13)
        Me.lblFileName.TabIndex = 5
        Me.lblFileName.Text = ""
        Me.lblFileName.Name = "lblFileName"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 80)
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Description:"
        Me.Label3.Name = "Label3"
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Location = New System.Drawing.Point(12, 96)
        Me.txtDescription.Multiline = True
        Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDescription.ReadOnly = True
        Me.txtDescription.BackColor = System.Drawing.SystemColors.Window
        Me.txtDescription.Size = New System.Drawing.Size(616, 70)
        Me.txtDescription.TabIndex = 7
        Me.txtDescription.Name = "txtDescription"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 174)
        Me.Label4.Size = New System.Drawing.Size(60, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "VB.Net Line Nbr:"
        Me.Label4.Name = "Label4"
        '
        'lblVbLineNbr
        '
        Me.lblVbLineNbr.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblVbLineNbr.Location = New System.Drawing.Point(120, 174)
        Me.lblVbLineNbr.Size = New System.Drawing.Size(60, 13)
        Me.lblVbLineNbr.TabIndex = 9
        Me.lblVbLineNbr.Text = ""
        Me.lblVbLineNbr.Name = "lblVbLineNbr"
        '
        'txtVbLine
        '
        Me.txtVbLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVbLine.Location = New System.Drawing.Point(12, 190)
        Me.txtVbLine.Multiline = True
        Me.txtVbLine.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtVbLine.ReadOnly = True
        Me.txtVbLine.BackColor = System.Drawing.SystemColors.Window
        Me.txtVbLine.Size = New System.Drawing.Size(616, 45)
        Me.txtVbLine.TabIndex = 10
        Me.txtVbLine.Name = "txtVbLine"
        '
        'lblTargetLineNbr
        '
        Me.lblTargetLineNbr.AutoSize = True
        Me.lblTargetLineNbr.Location = New System.Drawing.Point(12, 243)
        Me.lblTargetLineNbr.Size = New System.Drawing.Size(60, 13)
        Me.lblTargetLineNbr.TabIndex = 11
        Me.lblTargetLineNbr.Text = "C# Line Nbr:"
        Me.lblTargetLineNbr.Name = "lblTargetLineNbr"
        '
        'lblCsLineNbr
        '
        Me.lblCsLineNbr.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblCsLineNbr.Location = New System.Drawing.Point(120, 243)
        Me.lblCsLineNbr.Size = New System.Drawing.Size(60, 13)
        Me.lblCsLineNbr.TabIndex = 12
        Me.lblCsLineNbr.Text = ""
        Me.lblCsLineNbr.Name = "lblCsLineNbr"
        '
        'lblBeforeLine
        '
        Me.lblBeforeLine.AutoSize = True
        Me.lblBeforeLine.Location = New System.Drawing.Point(12, 261)
        Me.lblBeforeLine.Size = New System.Drawing.Size(60, 13)
        Me.lblBeforeLine.TabIndex = 13
        Me.lblBeforeLine.Text = "C# Line Before:"
        Me.lblBeforeLine.Name = "lblBeforeLine"
        '
        'txtBeforeLine
        '
        Me.txtBeforeLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBeforeLine.Location = New System.Drawing.Point(12, 277)
        Me.txtBeforeLine.Multiline = True
        Me.txtBeforeLine.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtBeforeLine.ReadOnly = True
        Me.txtBeforeLine.BackColor = System.Drawing.SystemColors.Window
        Me.txtBeforeLine.Size = New System.Drawing.Size(616, 45)
        Me.txtBeforeLine.TabIndex = 14
        Me.txtBeforeLine.Name = "txtBeforeLine"
        '
        'lblAfterLine
        '
        Me.lblAfterLine.AutoSize = True
        Me.lblAfterLine.Location = New System.Drawing.Point(12, 330)
        Me.lblAfterLine.Size = New System.Drawing.Size(60, 13)
        Me.lblAfterLine.TabIndex = 15
        Me.lblAfterLine.Text = "C# Line After:"
        Me.lblAfterLine.Name = "lblAfterLine"
        '
        'txtAfterLine
        '
        Me.txtAfterLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAfterLine.Location = New System.Drawing.Point(12, 346)
        Me.txtAfterLine.Multiline = True
        Me.txtAfterLine.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAfterLine.ReadOnly = True
        Me.txtAfterLine.BackColor = System.Drawing.SystemColors.Window
        Me.txtAfterLine.Size = New System.Drawing.Size(616, 45)
        Me.txtAfterLine.TabIndex = 16
        Me.txtAfterLine.Name = "txtAfterLine"
        '
        'llEditNoteType
        '
        Me.llEditNoteType.AutoSize = True
        Me.llEditNoteType.Location = New System.Drawing.Point(12, 400)
        Me.llEditNoteType.Size = New System.Drawing.Size(100, 13)
        Me.llEditNoteType.TabIndex = 17
        Me.llEditNoteType.TabStop = True
        Me.llEditNoteType.Text = "Edit Note Type"
        Me.llEditNoteType.Name = "llEditNoteType"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.btnClose)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(640, 33)
        Me.FlowLayoutPanel1.TabIndex = 18
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(3, 3)
        Me.btnClose.Size = New System.Drawing.Size(75, 24)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.TabIndex = 19
        Me.btnClose.Text = "Close"
        Me.btnClose.Name = "btnClose"
        '
        'frmNote
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(640, 455)
        Me.Controls.Add(Me.lblNoteType)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblSeverity)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblFileName)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblVbLineNbr)
        Me.Controls.Add(Me.txtVbLine)
        Me.Controls.Add(Me.lblTargetLineNbr)
        Me.Controls.Add(Me.lblCsLineNbr)
        Me.Controls.Add(Me.lblBeforeLine)
        Me.Controls.Add(Me.txtBeforeLine)
        Me.Controls.Add(Me.lblAfterLine)
        Me.Controls.Add(Me.txtAfterLine)
        Me.Controls.Add(Me.llEditNoteType)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.CancelButton = Me.btnClose
        Me.Name = "frmNote"
        Me.Text = "Conversion Note"
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblNoteType As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblSeverity As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblVbLineNbr As System.Windows.Forms.Label
    Friend WithEvents txtVbLine As System.Windows.Forms.TextBox
    Friend WithEvents lblTargetLineNbr As System.Windows.Forms.Label
    Friend WithEvents lblCsLineNbr As System.Windows.Forms.Label
    Friend WithEvents lblBeforeLine As System.Windows.Forms.Label
    Friend WithEvents txtBeforeLine As System.Windows.Forms.TextBox
    Friend WithEvents lblAfterLine As System.Windows.Forms.Label
    Friend WithEvents txtAfterLine As System.Windows.Forms.TextBox
    Friend WithEvents llEditNoteType As System.Windows.Forms.LinkLabel
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
