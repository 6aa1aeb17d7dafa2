<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCompilerErrorFix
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblError = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblPassNbr = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblFixMethod = New System.Windows.Forms.Label()
        Me.lblTargetLineNbr = New System.Windows.Forms.Label()
        Me.lblCsLineNbr = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblVbLineNbr = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblLinesUsed = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtVbLine = New System.Windows.Forms.TextBox()
        Me.lblBeforeLine = New System.Windows.Forms.Label()
        Me.txtBeforeLine = New System.Windows.Forms.TextBox()
        Me.lblAfterLine = New System.Windows.Forms.Label()
        Me.txtAfterLine = New System.Windows.Forms.TextBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Error:"
        Me.Label1.Name = "Label1"
        '
        'lblError
        '
        Me.lblError.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblError.Location = New System.Drawing.Point(110, 12)
        Me.lblError.Size = New System.Drawing.Size(598, 26)
        Me.lblError.TabIndex = 2
        Me.lblError.Text = ""
        Me.lblError.Name = "lblError"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 42)
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "File:"
        Me.Label2.Name = "Label2"
        '
        'lblFileName
        '
        Me.lblFileName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblFileName.Location = New System.Drawing.Point(110, 42)
        Me.lblFileName.Size = New System.Drawing.Size(598, 13)
        Me.lblFileName.TabIndex = 4
        Me.lblFileName.Text = ""
        Me.lblFileName.Name = "lblFileName"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 62)
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Pass Nbr:"
        Me.Label3.Name = "Label3"
        '
        'lblPassNbr
        '
        Me.lblPassNbr.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblPassNbr.Location = New System.Drawing.Point(110, 62)
        Me.lblPassNbr.Size = New System.Drawing.Size(60, 13)
        Me.lblPassNbr.TabIndex = 6
        Me.lblPassNbr.Text = ""
        Me.lblPassNbr.Name = "lblPassNbr"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(190, 62)
        Me.Label4.Size = New System.Drawing.Size(60, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Fix Method:"
        Me.Label4.Name = "Label4"
        '
        'lblFixMethod
        '
        Me.lblFixMethod.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblFixMethod.Location = New System.Drawing.Point(270, 62)
        Me.lblFixMethod.Size = New System.Drawing.Size(438, 13)
        Me.lblFixMethod.TabIndex = 8
        Me.lblFixMethod.Text = ""
        Me.lblFixMethod.Name = "lblFixMethod"
        '
        'lblTargetLineNbr
        '
        Me.lblTargetLineNbr.AutoSize = True
        Me.lblTargetLineNbr.Location = New System.Drawing.Point(12, 82)
        Me.lblTargetLineNbr.Size = New System.Drawing.Size(60, 13)
        Me.lblTargetLineNbr.TabIndex = 9
        Me.lblTargetLineNbr.Text = "C# Line Nbr:"
        Me.lblTargetLineNbr.Name = "lblTargetLineNbr"
        '
        'lblCsLineNbr
        '
        Me.lblCsLineNbr.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblCsLineNbr.Location = New System.Drawing.Point(110, 82)
        Me.lblCsLineNbr.Size = New System.Drawing.Size(60, 13)
        Me.lblCsLineNbr.TabIndex = 10
        Me.lblCsLineNbr.Text = ""
        Me.lblCsLineNbr.Name = "lblCsLineNbr"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(190, 82)
        Me.Label5.Size = New System.Drawing.Size(60, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "VB.Net Line Nbr:"
        Me.Label5.Name = "Label5"
        '
        'lblVbLineNbr
        '
        Me.lblVbLineNbr.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblVbLineNbr.Location = New System.Drawing.Point(290, 82)
        Me.lblVbLineNbr.Size = New System.Drawing.Size(60, 13)
        Me.lblVbLineNbr.TabIndex = 12
        Me.lblVbLineNbr.Text = ""
        Me.lblVbLineNbr.Name = "lblVbLineNbr"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(370, 82)
        Me.Label6.Size = New System.Drawing.Size(60, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Lines Used:"
        Me.Label6.Name = "Label6"
        '
        'lblLinesUsed
        '
        Me.lblLinesUsed.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblLinesUsed.Location = New System.Drawing.Point(450, 82)
        Me.lblLinesUsed.Size = New System.Drawing.Size(200, 13)
        Me.lblLinesUsed.TabIndex = 14
        Me.lblLinesUsed.Text = ""
        Me.lblLinesUsed.Name = "lblLinesUsed"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 108)
        Me.Label7.Size = New System.Drawing.Size(60, 13)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "VB.Net Line:"
        Me.Label7.Name = "Label7"
        '
        'txtVbLine
        '
        Me.txtVbLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVbLine.Location = New System.Drawing.Point(12, 124)
        Me.txtVbLine.Multiline = True
        Me.txtVbLine.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtVbLine.ReadOnly = True
        Me.txtVbLine.BackColor = System.Drawing.SystemColors.Window
        Me.txtVbLine.Size = New System.Drawing.Size(696, 60)
        Me.txtVbLine.TabIndex = 16
        Me.txtVbLine.Name = "txtVbLine"
        '
        'lblBeforeLine
        '
        Me.lblBeforeLine.AutoSize = True
        Me.lblBeforeLine.Location = New System.Drawing.Point(12, 192)
        Me.lblBeforeLine.Size = New System.Drawing.Size(60, 13)
        Me.lblBeforeLine.TabIndex = 17
        Me.lblBeforeLine.Text = "C# Line Before:"
        Me.lblBeforeLine.Name = "lblBeforeLine"
        '
        'txtBeforeLine
        '
        Me.txtBeforeLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBeforeLine.Location = New System.Drawing.Point(12, 208)
        Me.txtBeforeLine.Multiline = True
        Me.txtBeforeLine.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtBeforeLine.ReadOnly = True
        Me.txtBeforeLine.BackColor = System.Drawing.SystemColors.Window
        Me.txtBeforeLine.Size = New System.Drawing.Size(696, 80)
        Me.txtBeforeLine.TabIndex = 18
        Me.txtBeforeLine.Name = "txtBeforeLine"
        '
        'lblAfterLine
        '
        Me.lblAfterLine.AutoSize = True
        Me.lblAfterLine.Location = New System.Drawing.Point(12, 296)
        Me.lblAfterLine.Size = New System.Drawing.Size(60, 13)
        Me.lblAfterLine.TabIndex = 19
        Me.lblAfterLine.Text = "C# Line After:"
        Me.lblAfterLine.Name = "lblAfterLine"
        '
        'txtAfterLine
        '
        Me.txtAfterLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAfterLine.Location = New System.Drawing.Point(12, 312)
        Me.txtAfterLine.Multiline = True
        Me.txtAfterLine.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAfterLine.ReadOnly = True
        Me.txtAfterLine.BackColor = System.Drawing.SystemColors.Window
        Me.txtAfterLine.Size = New System.Drawing.Size(696, 80)
        Me.txtAfterLine.TabIndex = 20
        Me.txtAfterLine.Name = "txtAfterLine"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.btnClose)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(720, 33)
        Me.FlowLayoutPanel1.TabIndex = 21
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(3, 3)
        Me.btnClose.Size = New System.Drawing.Size(75, 24)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.TabIndex = 22
        Me.btnClose.Text = "Close"
        Me.btnClose.Name = "btnClose"
        '
        'frmCompilerErrorFix
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(720, 440)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblError)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblFileName)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblPassNbr)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblFixMethod)
        Me.Controls.Add(Me.lblTargetLineNbr)
        Me.Controls.Add(Me.lblCsLineNbr)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblVbLineNbr)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblLinesUsed)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtVbLine)
        Me.Controls.Add(Me.lblBeforeLine)
        Me.Controls.Add(Me.txtBeforeLine)
        Me.Controls.Add(Me.lblAfterLine)
        Me.Controls.Add(Me.txtAfterLine)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.CancelButton = Me.btnClose
        Me.Name = "frmCompilerErrorFix"
        Me.Text = "Compiler Error Fix"
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblPassNbr As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblFixMethod As System.Windows.Forms.Label
    Friend WithEvents lblTargetLineNbr As System.Windows.Forms.Label
    Friend WithEvents lblCsLineNbr As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblVbLineNbr As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblLinesUsed As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtVbLine As System.Windows.Forms.TextBox
    Friend WithEvents lblBeforeLine As System.Windows.Forms.Label
    Friend WithEvents txtBeforeLine As System.Windows.Forms.TextBox
    Friend WithEvents lblAfterLine As System.Windows.Forms.Label
    Friend WithEvents txtAfterLine As System.Windows.Forms.TextBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
