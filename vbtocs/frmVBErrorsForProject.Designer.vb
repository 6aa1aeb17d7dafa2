<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVBErrorsForProject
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
        Me.lvErrors = New ReportListView.ReportListView()
        Me.chType = New System.Windows.Forms.ColumnHeader()
        Me.chErrorNbr = New System.Windows.Forms.ColumnHeader()
        Me.chErrorText = New System.Windows.Forms.ColumnHeader()
        Me.chFile = New System.Windows.Forms.ColumnHeader()
        Me.chLine = New System.Windows.Forms.ColumnHeader()
        Me.chLineText = New System.Windows.Forms.ColumnHeader()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvErrors
        '
        Me.lvErrors.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chType, Me.chErrorNbr, Me.chErrorText, Me.chFile, Me.chLine, Me.chLineText})
        Me.lvErrors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvErrors.EvenColor = System.Drawing.Color.GhostWhite
        Me.lvErrors.FullRowSelect = True
        Me.lvErrors.GridLines = True
        Me.lvErrors.HideSelection = False
        Me.lvErrors.Location = New System.Drawing.Point(0, 0)
        Me.lvErrors.MultiSelect = False
        Me.lvErrors.OddColor = System.Drawing.Color.White
        Me.lvErrors.Size = New System.Drawing.Size(900, 428)
        Me.lvErrors.TabIndex = 1
        Me.lvErrors.UseCompatibleStateImageBehavior = False
        Me.lvErrors.View = System.Windows.Forms.View.Details
        Me.lvErrors.Name = "lvErrors"
        '
        'chType
        '
        Me.chType.Text = "Type"
        Me.chType.Width = 60
        '
        'chErrorNbr
        '
        Me.chErrorNbr.Text = "Error Nbr"
        Me.chErrorNbr.Width = 70
        '
        'chErrorText
        '
        Me.chErrorText.Text = "Error Text"
        Me.chErrorText.Width = 320
        '
        'chFile
        '
        Me.chFile.Text = "File"
        Me.chFile.Width = 160
        '
        'chLine
        '
        Me.chLine.Text = "Line"
        Me.chLine.Width = 50
        '
        'chLineText
        '
        Me.chLineText.Text = "Line Text"
        Me.chLineText.Width = 300
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 428)
        Me.StatusStrip1.Size = New System.Drawing.Size(900, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(39, 17)
        Me.ToolStripStatusLabel1.Text = "Ready"
        '
        'frmVBErrorsForProject
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 450)
        Me.Controls.Add(Me.lvErrors)
        Me.Controls.Add(Me.StatusStrip1)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmVBErrorsForProject"
        Me.Text = "VB.Net Compiler Errors"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvErrors As ReportListView.ReportListView
    Friend WithEvents chType As System.Windows.Forms.ColumnHeader
    Friend WithEvents chErrorNbr As System.Windows.Forms.ColumnHeader
    Friend WithEvents chErrorText As System.Windows.Forms.ColumnHeader
    Friend WithEvents chFile As System.Windows.Forms.ColumnHeader
    Friend WithEvents chLine As System.Windows.Forms.ColumnHeader
    Friend WithEvents chLineText As System.Windows.Forms.ColumnHeader
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
End Class
