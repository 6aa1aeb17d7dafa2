<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditErrorType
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditErrorType))
        Me.btnOk = New System.Windows.Forms.Button
        Me.llInstances = New System.Windows.Forms.LinkLabel
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel
        Me.btnCancel = New System.Windows.Forms.Button
        Me.txtErrorMessage = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtErrorCode = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboSeverity = New System.Windows.Forms.ComboBox
        Me.txtWarningLevel = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtUrl = New System.Windows.Forms.TextBox
        Me.llUrl = New System.Windows.Forms.LinkLabel
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOk.ImageIndex = 33
        Me.btnOk.Location = New System.Drawing.Point(3, 3)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(59, 24)
        Me.btnOk.TabIndex = 74
        Me.btnOk.Text = "Ok"
        '
        'llInstances
        '
        Me.llInstances.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.llInstances.AutoSize = True
        Me.llInstances.Location = New System.Drawing.Point(10, 220)
        Me.llInstances.Name = "llInstances"
        Me.llInstances.Size = New System.Drawing.Size(201, 13)
        Me.llInstances.TabIndex = 83
        Me.llInstances.TabStop = True
        Me.llInstances.Text = "There are {0} instances of this Error Type"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.btnOk)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnCancel)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 245)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(665, 39)
        Me.FlowLayoutPanel1.TabIndex = 82
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.ImageIndex = 32
        Me.btnCancel.Location = New System.Drawing.Point(68, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(59, 24)
        Me.btnCancel.TabIndex = 75
        Me.btnCancel.Text = "Cancel"
        '
        'txtErrorMessage
        '
        Me.txtErrorMessage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtErrorMessage.Location = New System.Drawing.Point(95, 123)
        Me.txtErrorMessage.Multiline = True
        Me.txtErrorMessage.Name = "txtErrorMessage"
        Me.txtErrorMessage.Size = New System.Drawing.Size(525, 87)
        Me.txtErrorMessage.TabIndex = 81
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 122)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(78, 13)
        Me.Label3.TabIndex = 80
        Me.Label3.Text = "Error Message:"
        '
        'txtErrorCode
        '
        Me.txtErrorCode.Location = New System.Drawing.Point(95, 37)
        Me.txtErrorCode.Name = "txtErrorCode"
        Me.txtErrorCode.Size = New System.Drawing.Size(208, 20)
        Me.txtErrorCode.TabIndex = 79
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 78
        Me.Label2.Text = "Error Code:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 13)
        Me.Label1.TabIndex = 76
        Me.Label1.Text = "Severity:"
        '
        'cboSeverity
        '
        Me.cboSeverity.FormattingEnabled = True
        Me.cboSeverity.Items.AddRange(New Object() {"Compiler Error", "Compiler Warning (level 1)", "Compiler Warning (level 2)", "Compiler Warning (level 3)", "Compiler Warning (level 4)"})
        Me.cboSeverity.Location = New System.Drawing.Point(95, 7)
        Me.cboSeverity.Name = "cboSeverity"
        Me.cboSeverity.Size = New System.Drawing.Size(208, 21)
        Me.cboSeverity.TabIndex = 77
        '
        'txtWarningLevel
        '
        Me.txtWarningLevel.Location = New System.Drawing.Point(95, 64)
        Me.txtWarningLevel.Name = "txtWarningLevel"
        Me.txtWarningLevel.Size = New System.Drawing.Size(208, 20)
        Me.txtWarningLevel.TabIndex = 85
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 66)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(79, 13)
        Me.Label4.TabIndex = 84
        Me.Label4.Text = "Warning Level:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(9, 94)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(32, 13)
        Me.Label5.TabIndex = 86
        Me.Label5.Text = "URL:"
        '
        'txtUrl
        '
        Me.txtUrl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUrl.Location = New System.Drawing.Point(95, 90)
        Me.txtUrl.Name = "txtUrl"
        Me.txtUrl.Size = New System.Drawing.Size(525, 20)
        Me.txtUrl.TabIndex = 87
        '
        'llUrl
        '
        Me.llUrl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.llUrl.AutoSize = True
        Me.llUrl.Location = New System.Drawing.Point(626, 94)
        Me.llUrl.Name = "llUrl"
        Me.llUrl.Size = New System.Drawing.Size(21, 13)
        Me.llUrl.TabIndex = 88
        Me.llUrl.TabStop = True
        Me.llUrl.Text = "Go"
        '
        'frmEditErrorType
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(665, 284)
        Me.Controls.Add(Me.llUrl)
        Me.Controls.Add(Me.txtUrl)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtWarningLevel)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.llInstances)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.txtErrorMessage)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtErrorCode)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboSeverity)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEditErrorType"
        Me.Text = "Edit Error Type"
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents llInstances As System.Windows.Forms.LinkLabel
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtErrorMessage As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtErrorCode As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboSeverity As System.Windows.Forms.ComboBox
    Friend WithEvents txtWarningLevel As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtUrl As System.Windows.Forms.TextBox
    Friend WithEvents llUrl As System.Windows.Forms.LinkLabel
End Class
