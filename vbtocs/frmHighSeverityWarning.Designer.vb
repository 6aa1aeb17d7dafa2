<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHighSeverityWarning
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
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnDontConvert = New System.Windows.Forms.Button()
        Me.btnConvert = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Location = New System.Drawing.Point(12, 12)
        Me.lblTitle.Size = New System.Drawing.Size(60, 13)
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "Critical or High Severity Problems Found"
        Me.lblTitle.Name = "lblTitle"
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(12, 34)
        Me.lblMessage.Size = New System.Drawing.Size(416, 82)
        Me.lblMessage.TabIndex = 2
        Me.lblMessage.Text = "Checking found critical or high severity problems in this project. Code with these problems usually converts to C# that does not compile or does not act the same, so it is best to change the VB.Net code and check the project again." & vbCrLf & vbCrLf & "Convert the project anyway?"
        Me.lblMessage.Name = "lblMessage"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.btnDontConvert)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnConvert)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(440, 33)
        Me.FlowLayoutPanel1.TabIndex = 3
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'btnDontConvert
        '
        Me.btnDontConvert.Location = New System.Drawing.Point(3, 3)
        Me.btnDontConvert.Size = New System.Drawing.Size(100, 24)
        Me.btnDontConvert.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnDontConvert.TabIndex = 4
        Me.btnDontConvert.Text = "Don't Convert"
        Me.btnDontConvert.Name = "btnDontConvert"
        '
        'btnConvert
        '
        Me.btnConvert.Location = New System.Drawing.Point(3, 3)
        Me.btnConvert.Size = New System.Drawing.Size(100, 24)
        Me.btnConvert.TabIndex = 5
        Me.btnConvert.Text = "Convert Anyway"
        Me.btnConvert.Name = "btnConvert"
        '
        'frmHighSeverityWarning
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(440, 160)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.CancelButton = Me.btnDontConvert
        Me.Name = "frmHighSeverityWarning"
        Me.Text = "High Severity Problems"
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnDontConvert As System.Windows.Forms.Button
    Friend WithEvents btnConvert As System.Windows.Forms.Button
End Class
