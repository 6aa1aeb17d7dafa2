<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConvertProjectOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConvertProjectOptions))
        Me.flpButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnStartConversion = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.chkDontShowScreen = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.rbUseDefaultTargetFolder = New System.Windows.Forms.RadioButton()
        Me.llChangeDefault = New System.Windows.Forms.LinkLabel()
        Me.txtDefaultTargetFolder = New System.Windows.Forms.TextBox()
        Me.rbOverrideTargetFolder = New System.Windows.Forms.RadioButton()
        Me.txtOverrideTargetFolder = New System.Windows.Forms.TextBox()
        Me.cboVersion = New System.Windows.Forms.ComboBox()
        Me.flpOptions = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanel3 = New System.Windows.Forms.FlowLayoutPanel()
        Me.flpDefaultTargetFolder = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanel5 = New System.Windows.Forms.FlowLayoutPanel()
        Me.flpOverrideTargetFolder = New System.Windows.Forms.FlowLayoutPanel()
        Me.flpMain = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel8 = New System.Windows.Forms.FlowLayoutPanel()
        Me.flpButtons.SuspendLayout()
        Me.flpOptions.SuspendLayout()
        Me.FlowLayoutPanel3.SuspendLayout()
        Me.flpDefaultTargetFolder.SuspendLayout()
        Me.FlowLayoutPanel5.SuspendLayout()
        Me.flpOverrideTargetFolder.SuspendLayout()
        Me.flpMain.SuspendLayout()
        Me.FlowLayoutPanel8.SuspendLayout()
        Me.SuspendLayout()
        '
        'flpButtons
        '
        Me.flpButtons.Controls.Add(Me.btnStartConversion)
        Me.flpButtons.Controls.Add(Me.btnCancel)
        Me.flpButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.flpButtons.Location = New System.Drawing.Point(0, 202)
        Me.flpButtons.Margin = New System.Windows.Forms.Padding(4)
        Me.flpButtons.Name = "flpButtons"
        Me.flpButtons.Size = New System.Drawing.Size(619, 45)
        Me.flpButtons.TabIndex = 69
        '
        'btnStartConversion
        '
        Me.btnStartConversion.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnStartConversion.ImageIndex = 33
        Me.btnStartConversion.Location = New System.Drawing.Point(4, 4)
        Me.btnStartConversion.Margin = New System.Windows.Forms.Padding(4)
        Me.btnStartConversion.Name = "btnStartConversion"
        Me.btnStartConversion.Size = New System.Drawing.Size(139, 30)
        Me.btnStartConversion.TabIndex = 62
        Me.btnStartConversion.Text = "Continue"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.ImageIndex = 32
        Me.btnCancel.Location = New System.Drawing.Point(151, 4)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(77, 30)
        Me.btnCancel.TabIndex = 63
        Me.btnCancel.Text = "Cancel"
        '
        'chkDontShowScreen
        '
        Me.chkDontShowScreen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkDontShowScreen.AutoSize = True
        Me.chkDontShowScreen.Location = New System.Drawing.Point(7, 152)
        Me.chkDontShowScreen.Margin = New System.Windows.Forms.Padding(4)
        Me.chkDontShowScreen.Name = "chkDontShowScreen"
        Me.chkDontShowScreen.Padding = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.chkDontShowScreen.Size = New System.Drawing.Size(262, 28)
        Me.chkDontShowScreen.TabIndex = 78
        Me.chkDontShowScreen.Text = "Don't show this screen - use defaults"
        Me.chkDontShowScreen.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(4, 0)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.Label9.Size = New System.Drawing.Size(108, 22)
        Me.Label9.TabIndex = 88
        Me.Label9.Text = "VB.Net Version:"
        '
        'rbUseDefaultTargetFolder
        '
        Me.rbUseDefaultTargetFolder.AutoSize = True
        Me.rbUseDefaultTargetFolder.Checked = True
        Me.rbUseDefaultTargetFolder.Location = New System.Drawing.Point(3, 3)
        Me.rbUseDefaultTargetFolder.Name = "rbUseDefaultTargetFolder"
        Me.rbUseDefaultTargetFolder.Size = New System.Drawing.Size(182, 21)
        Me.rbUseDefaultTargetFolder.TabIndex = 0
        Me.rbUseDefaultTargetFolder.TabStop = True
        Me.rbUseDefaultTargetFolder.Text = "Use default target folder"
        Me.rbUseDefaultTargetFolder.UseVisualStyleBackColor = True
        '
        'llChangeDefault
        '
        Me.llChangeDefault.AutoSize = True
        Me.llChangeDefault.Location = New System.Drawing.Point(191, 0)
        Me.llChangeDefault.Name = "llChangeDefault"
        Me.llChangeDefault.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.llChangeDefault.Size = New System.Drawing.Size(170, 22)
        Me.llChangeDefault.TabIndex = 100
        Me.llChangeDefault.TabStop = True
        Me.llChangeDefault.Text = "(change default template)"
        '
        'txtDefaultTargetFolder
        '
        Me.txtDefaultTargetFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDefaultTargetFolder.Location = New System.Drawing.Point(20, 3)
        Me.txtDefaultTargetFolder.Margin = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.txtDefaultTargetFolder.Name = "txtDefaultTargetFolder"
        Me.txtDefaultTargetFolder.ReadOnly = True
        Me.txtDefaultTargetFolder.Size = New System.Drawing.Size(569, 22)
        Me.txtDefaultTargetFolder.TabIndex = 98
        '
        'rbOverrideTargetFolder
        '
        Me.rbOverrideTargetFolder.AutoSize = True
        Me.rbOverrideTargetFolder.Location = New System.Drawing.Point(3, 3)
        Me.rbOverrideTargetFolder.Name = "rbOverrideTargetFolder"
        Me.rbOverrideTargetFolder.Size = New System.Drawing.Size(178, 21)
        Me.rbOverrideTargetFolder.TabIndex = 99
        Me.rbOverrideTargetFolder.Text = "Override for this project"
        Me.rbOverrideTargetFolder.UseVisualStyleBackColor = True
        '
        'txtOverrideTargetFolder
        '
        Me.txtOverrideTargetFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOverrideTargetFolder.Enabled = False
        Me.txtOverrideTargetFolder.Location = New System.Drawing.Point(20, 3)
        Me.txtOverrideTargetFolder.Margin = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.txtOverrideTargetFolder.Name = "txtOverrideTargetFolder"
        Me.txtOverrideTargetFolder.Size = New System.Drawing.Size(569, 22)
        Me.txtOverrideTargetFolder.TabIndex = 101
        '
        'cboVersion
        '
        Me.cboVersion.FormattingEnabled = True
        Me.cboVersion.Items.AddRange(New Object() {"2003", "2005", "2008", "2010"})
        Me.cboVersion.Location = New System.Drawing.Point(3, 25)
        Me.cboVersion.Name = "cboVersion"
        Me.cboVersion.Size = New System.Drawing.Size(121, 24)
        Me.cboVersion.TabIndex = 96
        '
        'flpOptions
        '
        Me.flpOptions.Controls.Add(Me.FlowLayoutPanel3)
        Me.flpOptions.Controls.Add(Me.flpDefaultTargetFolder)
        Me.flpOptions.Controls.Add(Me.FlowLayoutPanel5)
        Me.flpOptions.Controls.Add(Me.flpOverrideTargetFolder)
        Me.flpOptions.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpOptions.Location = New System.Drawing.Point(6, 3)
        Me.flpOptions.Name = "flpOptions"
        Me.flpOptions.Size = New System.Drawing.Size(599, 137)
        Me.flpOptions.TabIndex = 0
        Me.flpOptions.WrapContents = False
        '
        'FlowLayoutPanel3
        '
        Me.FlowLayoutPanel3.AutoSize = True
        Me.FlowLayoutPanel3.Controls.Add(Me.rbUseDefaultTargetFolder)
        Me.FlowLayoutPanel3.Controls.Add(Me.llChangeDefault)
        Me.FlowLayoutPanel3.Location = New System.Drawing.Point(3, 3)
        Me.FlowLayoutPanel3.Name = "FlowLayoutPanel3"
        Me.FlowLayoutPanel3.Size = New System.Drawing.Size(364, 27)
        Me.FlowLayoutPanel3.TabIndex = 0
        '
        'flpDefaultTargetFolder
        '
        Me.flpDefaultTargetFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.flpDefaultTargetFolder.AutoSize = True
        Me.flpDefaultTargetFolder.Controls.Add(Me.txtDefaultTargetFolder)
        Me.flpDefaultTargetFolder.Location = New System.Drawing.Point(3, 36)
        Me.flpDefaultTargetFolder.Name = "flpDefaultTargetFolder"
        Me.flpDefaultTargetFolder.Size = New System.Drawing.Size(592, 28)
        Me.flpDefaultTargetFolder.TabIndex = 1
        '
        'FlowLayoutPanel5
        '
        Me.FlowLayoutPanel5.AutoSize = True
        Me.FlowLayoutPanel5.Controls.Add(Me.rbOverrideTargetFolder)
        Me.FlowLayoutPanel5.Location = New System.Drawing.Point(3, 70)
        Me.FlowLayoutPanel5.Name = "FlowLayoutPanel5"
        Me.FlowLayoutPanel5.Size = New System.Drawing.Size(184, 27)
        Me.FlowLayoutPanel5.TabIndex = 2
        '
        'flpOverrideTargetFolder
        '
        Me.flpOverrideTargetFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.flpOverrideTargetFolder.AutoSize = True
        Me.flpOverrideTargetFolder.Controls.Add(Me.txtOverrideTargetFolder)
        Me.flpOverrideTargetFolder.Location = New System.Drawing.Point(3, 103)
        Me.flpOverrideTargetFolder.Name = "flpOverrideTargetFolder"
        Me.flpOverrideTargetFolder.Size = New System.Drawing.Size(592, 28)
        Me.flpOverrideTargetFolder.TabIndex = 3
        '
        'flpMain
        '
        Me.flpMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.flpMain.Controls.Add(Me.flpOptions)
        Me.flpMain.Controls.Add(Me.Label1)
        Me.flpMain.Controls.Add(Me.chkDontShowScreen)
        Me.flpMain.Controls.Add(Me.FlowLayoutPanel8)
        Me.flpMain.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpMain.Location = New System.Drawing.Point(0, 1)
        Me.flpMain.Name = "flpMain"
        Me.flpMain.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.flpMain.Size = New System.Drawing.Size(612, 194)
        Me.flpMain.TabIndex = 98
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(6, 143)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 5)
        Me.Label1.TabIndex = 98
        '
        'FlowLayoutPanel8
        '
        Me.FlowLayoutPanel8.AutoSize = True
        Me.FlowLayoutPanel8.Controls.Add(Me.Label9)
        Me.FlowLayoutPanel8.Controls.Add(Me.cboVersion)
        Me.FlowLayoutPanel8.Location = New System.Drawing.Point(611, 3)
        Me.FlowLayoutPanel8.Name = "FlowLayoutPanel8"
        Me.FlowLayoutPanel8.Size = New System.Drawing.Size(127, 52)
        Me.FlowLayoutPanel8.TabIndex = 0
        Me.FlowLayoutPanel8.Visible = False
        '
        'frmConvertProjectOptions
        '
        Me.AcceptButton = Me.btnStartConversion
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(619, 247)
        Me.ControlBox = False
        Me.Controls.Add(Me.flpMain)
        Me.Controls.Add(Me.flpButtons)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmConvertProjectOptions"
        Me.Text = "Specify Folder for Converted C# Project"
        Me.flpButtons.ResumeLayout(False)
        Me.flpOptions.ResumeLayout(False)
        Me.flpOptions.PerformLayout()
        Me.FlowLayoutPanel3.ResumeLayout(False)
        Me.FlowLayoutPanel3.PerformLayout()
        Me.flpDefaultTargetFolder.ResumeLayout(False)
        Me.flpDefaultTargetFolder.PerformLayout()
        Me.FlowLayoutPanel5.ResumeLayout(False)
        Me.FlowLayoutPanel5.PerformLayout()
        Me.flpOverrideTargetFolder.ResumeLayout(False)
        Me.flpOverrideTargetFolder.PerformLayout()
        Me.flpMain.ResumeLayout(False)
        Me.flpMain.PerformLayout()
        Me.FlowLayoutPanel8.ResumeLayout(False)
        Me.FlowLayoutPanel8.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents flpButtons As FlowLayoutPanel
    Friend WithEvents btnStartConversion As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents chkDontShowScreen As CheckBox
    Friend WithEvents Label9 As Label
    Friend WithEvents cboVersion As ComboBox
    Friend WithEvents rbUseDefaultTargetFolder As RadioButton
    Friend WithEvents llChangeDefault As LinkLabel
    Friend WithEvents txtDefaultTargetFolder As TextBox
    Friend WithEvents rbOverrideTargetFolder As RadioButton
    Friend WithEvents txtOverrideTargetFolder As TextBox
    Friend WithEvents flpOptions As FlowLayoutPanel
    Friend WithEvents FlowLayoutPanel3 As FlowLayoutPanel
    Friend WithEvents flpDefaultTargetFolder As FlowLayoutPanel
    Friend WithEvents FlowLayoutPanel5 As FlowLayoutPanel
    Friend WithEvents flpOverrideTargetFolder As FlowLayoutPanel
    Friend WithEvents flpMain As FlowLayoutPanel
    Friend WithEvents FlowLayoutPanel8 As FlowLayoutPanel
    Friend WithEvents Label1 As Label
End Class
