<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDotNetVersionNotInstalled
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDotNetVersionNotInstalled))
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.flpDownload = New System.Windows.Forms.FlowLayoutPanel()
        Me.llDotNet1 = New System.Windows.Forms.LinkLabel()
        Me.llDotNet2 = New System.Windows.Forms.LinkLabel()
        Me.llDotNet2_64bit = New System.Windows.Forms.LinkLabel()
        Me.llDotNet3 = New System.Windows.Forms.LinkLabel()
        Me.llDotNet4 = New System.Windows.Forms.LinkLabel()
        Me.llDotNet45 = New System.Windows.Forms.LinkLabel()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.flpMain = New System.Windows.Forms.FlowLayoutPanel()
        Me.flpDownload.SuspendLayout()
        Me.flpMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(3, 0)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(446, 28)
        Me.lblMessage.TabIndex = 0
        Me.lblMessage.Text = "Conversion cannot proceed until the appropriate versions of the .Net Framework ar" & _
    "e installed:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'flpDownload
        '
        Me.flpDownload.AutoSize = True
        Me.flpDownload.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.flpDownload.Controls.Add(Me.llDotNet1)
        Me.flpDownload.Controls.Add(Me.llDotNet2)
        Me.flpDownload.Controls.Add(Me.llDotNet2_64bit)
        Me.flpDownload.Controls.Add(Me.llDotNet3)
        Me.flpDownload.Controls.Add(Me.llDotNet4)
        Me.flpDownload.Controls.Add(Me.llDotNet45)
        Me.flpDownload.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpDownload.Location = New System.Drawing.Point(3, 31)
        Me.flpDownload.Name = "flpDownload"
        Me.flpDownload.Size = New System.Drawing.Size(389, 131)
        Me.flpDownload.TabIndex = 1
        Me.flpDownload.WrapContents = False
        '
        'llDotNet1
        '
        Me.llDotNet1.AutoSize = True
        Me.llDotNet1.Location = New System.Drawing.Point(3, 3)
        Me.llDotNet1.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.llDotNet1.Name = "llDotNet1"
        Me.llDotNet1.Size = New System.Drawing.Size(363, 13)
        Me.llDotNet1.TabIndex = 0
        Me.llDotNet1.TabStop = True
        Me.llDotNet1.Text = "Download .Net Framework 1.1 (necessary to convert VB.Net 2003 projects)"
        '
        'llDotNet2
        '
        Me.llDotNet2.AutoSize = True
        Me.llDotNet2.Location = New System.Drawing.Point(3, 26)
        Me.llDotNet2.Margin = New System.Windows.Forms.Padding(3, 10, 3, 0)
        Me.llDotNet2.Name = "llDotNet2"
        Me.llDotNet2.Size = New System.Drawing.Size(363, 13)
        Me.llDotNet2.TabIndex = 3
        Me.llDotNet2.TabStop = True
        Me.llDotNet2.Text = "Download .Net Framework 2.0 (necessary to convert VB.Net 2005 projects)"
        '
        'llDotNet2_64bit
        '
        Me.llDotNet2_64bit.AutoSize = True
        Me.llDotNet2_64bit.Location = New System.Drawing.Point(3, 49)
        Me.llDotNet2_64bit.Margin = New System.Windows.Forms.Padding(3, 10, 3, 0)
        Me.llDotNet2_64bit.Name = "llDotNet2_64bit"
        Me.llDotNet2_64bit.Size = New System.Drawing.Size(383, 13)
        Me.llDotNet2_64bit.TabIndex = 9
        Me.llDotNet2_64bit.TabStop = True
        Me.llDotNet2_64bit.Text = "Download .Net Framework 2.0 x64 (necessary to convert VB.Net 2005 projects)"
        '
        'llDotNet3
        '
        Me.llDotNet3.AutoSize = True
        Me.llDotNet3.Location = New System.Drawing.Point(3, 72)
        Me.llDotNet3.Margin = New System.Windows.Forms.Padding(3, 10, 3, 0)
        Me.llDotNet3.Name = "llDotNet3"
        Me.llDotNet3.Size = New System.Drawing.Size(363, 13)
        Me.llDotNet3.TabIndex = 5
        Me.llDotNet3.TabStop = True
        Me.llDotNet3.Text = "Download .Net Framework 3.5 (necessary to convert VB.Net 2008 projects)"
        '
        'llDotNet4
        '
        Me.llDotNet4.AutoSize = True
        Me.llDotNet4.Location = New System.Drawing.Point(3, 95)
        Me.llDotNet4.Margin = New System.Windows.Forms.Padding(3, 10, 3, 0)
        Me.llDotNet4.Name = "llDotNet4"
        Me.llDotNet4.Size = New System.Drawing.Size(363, 13)
        Me.llDotNet4.TabIndex = 7
        Me.llDotNet4.TabStop = True
        Me.llDotNet4.Text = "Download .Net Framework 4.0 (necessary to convert VB.Net 2010 projects)"
        '
        'llDotNet45
        '
        Me.llDotNet45.AutoSize = True
        Me.llDotNet45.Location = New System.Drawing.Point(3, 118)
        Me.llDotNet45.Margin = New System.Windows.Forms.Padding(3, 10, 3, 0)
        Me.llDotNet45.Name = "llDotNet45"
        Me.llDotNet45.Size = New System.Drawing.Size(363, 13)
        Me.llDotNet45.TabIndex = 8
        Me.llDotNet45.TabStop = True
        Me.llDotNet45.Text = "Download .Net Framework 4.5 (necessary to convert VB.Net 2012 projects)"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(196, 183)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'flpMain
        '
        Me.flpMain.AutoSize = True
        Me.flpMain.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.flpMain.Controls.Add(Me.lblMessage)
        Me.flpMain.Controls.Add(Me.flpDownload)
        Me.flpMain.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpMain.Location = New System.Drawing.Point(12, 12)
        Me.flpMain.Name = "flpMain"
        Me.flpMain.Size = New System.Drawing.Size(452, 165)
        Me.flpMain.TabIndex = 3
        '
        'frmDotNetVersionNotInstalled
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(478, 228)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.flpMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmDotNetVersionNotInstalled"
        Me.Text = "Missing .Net Framework"
        Me.flpDownload.ResumeLayout(False)
        Me.flpDownload.PerformLayout()
        Me.flpMain.ResumeLayout(False)
        Me.flpMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents flpDownload As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents llDotNet1 As System.Windows.Forms.LinkLabel
    Friend WithEvents llDotNet2 As System.Windows.Forms.LinkLabel
    Friend WithEvents llDotNet3 As System.Windows.Forms.LinkLabel
    Friend WithEvents llDotNet4 As System.Windows.Forms.LinkLabel
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents flpMain As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents llDotNet45 As System.Windows.Forms.LinkLabel
    Friend WithEvents llDotNet2_64bit As System.Windows.Forms.LinkLabel
End Class
