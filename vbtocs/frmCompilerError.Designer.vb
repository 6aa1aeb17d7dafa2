<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCompilerError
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
        Me.lblErrorNumber = New System.Windows.Forms.Label()
        Me.lblErrorText = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblPassNbr = New System.Windows.Forms.Label()
        Me.lblTargetLineNbr = New System.Windows.Forms.Label()
        Me.lblCsLineNbr = New System.Windows.Forms.Label()
        Me.txtCsLine = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblVbLineNbr = New System.Windows.Forms.Label()
        Me.txtVbLine = New System.Windows.Forms.TextBox()
        Me.llErrorType = New System.Windows.Forms.LinkLabel()
        Me.llUrl = New System.Windows.Forms.LinkLabel()
        Me.llFixHistory = New System.Windows.Forms.LinkLabel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblErrorNumber
        '
        Me.lblErrorNumber.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblErrorNumber.Location = New System.Drawing.Point(12, 12)
        Me.lblErrorNumber.Size = New System.Drawing.Size(696, 16)
        Me.lblErrorNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblErrorNumber.TabIndex = 1
        Me.lblErrorNumber.Text = ""
        Me.lblErrorNumber.Name = "lblErrorNumber"
        '
        'lblErrorText
        '
        Me.lblErrorText.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblErrorText.Location = New System.Drawing.Point(12, 32)
        Me.lblErrorText.Size = New System.Drawing.Size(696, 40)
        Me.lblErrorText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblErrorText.TabIndex = 2
        Me.lblErrorText.Text = ""
        Me.lblErrorText.Name = "lblErrorText"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 78)
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "File:"
        Me.Label1.Name = "Label1"
        '
        'lblFileName
        '
        Me.lblFileName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblFileName.Location = New System.Drawing.Point(110, 78)
        Me.lblFileName.Size = New System.Drawing.Size(598, 13)
        Me.lblFileName.TabIndex = 4
        Me.lblFileName.Text = ""
        Me.lblFileName.Name = "lblFileName"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 98)
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Pass Nbr:"
        Me.Label2.Name = "Label2"
        '
        'lblPassNbr
        '
        Me.lblPassNbr.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblPassNbr.Location = New System.Drawing.Point(110, 98)
        Me.lblPassNbr.Size = New System.Drawing.Size(60, 13)
        Me.lblPassNbr.TabIndex = 6
        Me.lblPassNbr.Text = ""
        Me.lblPassNbr.Name = "lblPassNbr"
        '
        'lblTargetLineNbr
        '
        Me.lblTargetLineNbr.AutoSize = True
        Me.lblTargetLineNbr.Location = New System.Drawing.Point(12, 120)
        Me.lblTargetLineNbr.Size = New System.Drawing.Size(60, 13)
        Me.lblTargetLineNbr.TabIndex = 7
        Me.lblTargetLineNbr.Text = "C# Line Nbr:"
        Me.lblTargetLineNbr.Name = "lblTargetLineNbr"
        '
        'lblCsLineNbr
        '
        Me.lblCsLineNbr.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblCsLineNbr.Location = New System.Drawing.Point(110, 120)
        Me.lblCsLineNbr.Size = New System.Drawing.Size(60, 13)
        Me.lblCsLineNbr.TabIndex = 8
        Me.lblCsLineNbr.Text = ""
        Me.lblCsLineNbr.Name = "lblCsLineNbr"
        '
        'txtCsLine
        '
        Me.txtCsLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCsLine.Location = New System.Drawing.Point(12, 138)
        Me.txtCsLine.Multiline = True
        Me.txtCsLine.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtCsLine.ReadOnly = True
        Me.txtCsLine.BackColor = System.Drawing.SystemColors.Window
        Me.txtCsLine.Size = New System.Drawing.Size(696, 60)
        Me.txtCsLine.TabIndex = 9
        Me.txtCsLine.Name = "txtCsLine"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 206)
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "VB.Net Line Nbr:"
        Me.Label3.Name = "Label3"
        '
        'lblVbLineNbr
        '
        Me.lblVbLineNbr.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblVbLineNbr.Location = New System.Drawing.Point(110, 206)
        Me.lblVbLineNbr.Size = New System.Drawing.Size(60, 13)
        Me.lblVbLineNbr.TabIndex = 11
        Me.lblVbLineNbr.Text = ""
        Me.lblVbLineNbr.Name = "lblVbLineNbr"
        '
        'txtVbLine
        '
        Me.txtVbLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVbLine.Location = New System.Drawing.Point(12, 224)
        Me.txtVbLine.Multiline = True
        Me.txtVbLine.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtVbLine.ReadOnly = True
        Me.txtVbLine.BackColor = System.Drawing.SystemColors.Window
        Me.txtVbLine.Size = New System.Drawing.Size(696, 60)
        Me.txtVbLine.TabIndex = 12
        Me.txtVbLine.Name = "txtVbLine"
        '
        'llErrorType
        '
        Me.llErrorType.AutoSize = True
        Me.llErrorType.Location = New System.Drawing.Point(12, 294)
        Me.llErrorType.Size = New System.Drawing.Size(100, 13)
        Me.llErrorType.TabIndex = 13
        Me.llErrorType.TabStop = True
        Me.llErrorType.Text = "Edit Error Type"
        Me.llErrorType.Name = "llErrorType"
        '
        'llUrl
        '
        Me.llUrl.AutoSize = True
        Me.llUrl.Location = New System.Drawing.Point(130, 294)
        Me.llUrl.Size = New System.Drawing.Size(100, 13)
        Me.llUrl.TabIndex = 14
        Me.llUrl.TabStop = True
        Me.llUrl.Text = "Help on this Error"
        Me.llUrl.Name = "llUrl"
        '
        'llFixHistory
        '
        Me.llFixHistory.AutoSize = True
        Me.llFixHistory.Location = New System.Drawing.Point(260, 294)
        Me.llFixHistory.Size = New System.Drawing.Size(100, 13)
        Me.llFixHistory.TabIndex = 15
        Me.llFixHistory.TabStop = True
        Me.llFixHistory.Text = "Line Fix History"
        Me.llFixHistory.Name = "llFixHistory"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.btnClose)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(720, 33)
        Me.FlowLayoutPanel1.TabIndex = 16
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(3, 3)
        Me.btnClose.Size = New System.Drawing.Size(75, 24)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.TabIndex = 17
        Me.btnClose.Text = "Close"
        Me.btnClose.Name = "btnClose"
        '
        'frmCompilerError
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(720, 350)
        Me.Controls.Add(Me.lblErrorNumber)
        Me.Controls.Add(Me.lblErrorText)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblFileName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblPassNbr)
        Me.Controls.Add(Me.lblTargetLineNbr)
        Me.Controls.Add(Me.lblCsLineNbr)
        Me.Controls.Add(Me.txtCsLine)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblVbLineNbr)
        Me.Controls.Add(Me.txtVbLine)
        Me.Controls.Add(Me.llErrorType)
        Me.Controls.Add(Me.llUrl)
        Me.Controls.Add(Me.llFixHistory)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.CancelButton = Me.btnClose
        Me.Name = "frmCompilerError"
        Me.Text = "Compiler Error"
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblErrorNumber As System.Windows.Forms.Label
    Friend WithEvents lblErrorText As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblPassNbr As System.Windows.Forms.Label
    Friend WithEvents lblTargetLineNbr As System.Windows.Forms.Label
    Friend WithEvents lblCsLineNbr As System.Windows.Forms.Label
    Friend WithEvents txtCsLine As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblVbLineNbr As System.Windows.Forms.Label
    Friend WithEvents txtVbLine As System.Windows.Forms.TextBox
    Friend WithEvents llErrorType As System.Windows.Forms.LinkLabel
    Friend WithEvents llUrl As System.Windows.Forms.LinkLabel
    Friend WithEvents llFixHistory As System.Windows.Forms.LinkLabel
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
