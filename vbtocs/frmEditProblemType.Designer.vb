<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditProblemType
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
        Me.cboSeverity = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtShortDescription = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtLongDescription = New System.Windows.Forms.TextBox()
        Me.llInstances = New System.Windows.Forms.LinkLabel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 10)
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Severity:"
        Me.Label1.Name = "Label1"
        '
        'cboSeverity
        '
        Me.cboSeverity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSeverity.FormattingEnabled = True
        Me.cboSeverity.Location = New System.Drawing.Point(120, 7)
        Me.cboSeverity.Size = New System.Drawing.Size(208, 21)
        Me.cboSeverity.TabIndex = 1
        Me.cboSeverity.Name = "cboSeverity"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 38)
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Short Description:"
        Me.Label2.Name = "Label2"
        '
        'txtShortDescription
        '
        Me.txtShortDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtShortDescription.Location = New System.Drawing.Point(120, 35)
        Me.txtShortDescription.Size = New System.Drawing.Size(525, 20)
        Me.txtShortDescription.TabIndex = 2
        Me.txtShortDescription.Name = "txtShortDescription"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 64)
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Long Description:"
        Me.Label3.Name = "Label3"
        '
        'txtLongDescription
        '
        Me.txtLongDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLongDescription.Location = New System.Drawing.Point(120, 61)
        Me.txtLongDescription.Multiline = True
        Me.txtLongDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtLongDescription.Size = New System.Drawing.Size(525, 140)
        Me.txtLongDescription.TabIndex = 3
        Me.txtLongDescription.Name = "txtLongDescription"
        '
        'llInstances
        '
        Me.llInstances.AutoSize = True
        Me.llInstances.Location = New System.Drawing.Point(10, 248)
        Me.llInstances.Size = New System.Drawing.Size(100, 13)
        Me.llInstances.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.llInstances.TabIndex = 7
        Me.llInstances.TabStop = True
        Me.llInstances.Text = "There are {0} instances of this Problem Type"
        Me.llInstances.Name = "llInstances"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.btnOk)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnCancel)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(665, 33)
        Me.FlowLayoutPanel1.TabIndex = 8
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(3, 3)
        Me.btnOk.Size = New System.Drawing.Size(59, 24)
        Me.btnOk.TabIndex = 9
        Me.btnOk.Text = "Ok"
        Me.btnOk.Name = "btnOk"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(3, 3)
        Me.btnCancel.Size = New System.Drawing.Size(59, 24)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.Name = "btnCancel"
        '
        'frmEditProblemType
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(665, 300)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboSeverity)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtShortDescription)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtLongDescription)
        Me.Controls.Add(Me.llInstances)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.AcceptButton = Me.btnOk
        Me.CancelButton = Me.btnCancel
        Me.Name = "frmEditProblemType"
        Me.Text = "Edit Problem Type"
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboSeverity As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtShortDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtLongDescription As System.Windows.Forms.TextBox
    Friend WithEvents llInstances As System.Windows.Forms.LinkLabel
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
