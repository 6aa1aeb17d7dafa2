<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditProblemTypes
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditProblemTypes))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lvProblems = New ReportListView.ReportListView()
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditProblemTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BrowseProblemsForTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteProblemTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.StatusStrip1.SuspendLayout
        Me.ContextMenuStrip1.SuspendLayout
        Me.SuspendLayout
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 567)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1006, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(39, 17)
        Me.ToolStripStatusLabel1.Text = "Ready"
        '
        'lvProblems
        '
        Me.lvProblems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader8})
        Me.lvProblems.ContextMenuStrip = Me.ContextMenuStrip1
        Me.lvProblems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvProblems.EvenColor = System.Drawing.Color.LemonChiffon
        Me.lvProblems.FullRowSelect = true
        Me.lvProblems.GridLines = true
        Me.lvProblems.HideSelection = false
        Me.lvProblems.Location = New System.Drawing.Point(0, 0)
        Me.lvProblems.Name = "lvProblems"
        Me.lvProblems.OddColor = System.Drawing.Color.White
        Me.lvProblems.Size = New System.Drawing.Size(1006, 567)
        Me.lvProblems.TabIndex = 3
        Me.lvProblems.UseCompatibleStateImageBehavior = false
        Me.lvProblems.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Severity"
        Me.ColumnHeader4.Width = 79
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Short Description"
        Me.ColumnHeader5.Width = 258
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Long Description"
        Me.ColumnHeader6.Width = 573
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Count"
        Me.ColumnHeader8.Width = 79
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditProblemTypeToolStripMenuItem, Me.DeleteProblemTypeToolStripMenuItem, Me.ToolStripSeparator1, Me.BrowseProblemsForTypeToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(213, 98)
        '
        'EditProblemTypeToolStripMenuItem
        '
        Me.EditProblemTypeToolStripMenuItem.Image = CType(resources.GetObject("EditProblemTypeToolStripMenuItem.Image"),System.Drawing.Image)
        Me.EditProblemTypeToolStripMenuItem.Name = "EditProblemTypeToolStripMenuItem"
        Me.EditProblemTypeToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.EditProblemTypeToolStripMenuItem.Text = "Edit Problem Type"
        '
        'BrowseProblemsForTypeToolStripMenuItem
        '
        Me.BrowseProblemsForTypeToolStripMenuItem.Image = CType(resources.GetObject("BrowseProblemsForTypeToolStripMenuItem.Image"),System.Drawing.Image)
        Me.BrowseProblemsForTypeToolStripMenuItem.Name = "BrowseProblemsForTypeToolStripMenuItem"
        Me.BrowseProblemsForTypeToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.BrowseProblemsForTypeToolStripMenuItem.Text = "Browse Problems for Type"
        '
        'DeleteProblemTypeToolStripMenuItem
        '
        Me.DeleteProblemTypeToolStripMenuItem.Name = "DeleteProblemTypeToolStripMenuItem"
        Me.DeleteProblemTypeToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.DeleteProblemTypeToolStripMenuItem.Text = "Delete Problem Type"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(209, 6)
        '
        'frmEditProblemTypes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1006, 589)
        Me.Controls.Add(Me.lvProblems)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.Name = "frmEditProblemTypes"
        Me.Text = "Edit Problem Types"
        Me.StatusStrip1.ResumeLayout(false)
        Me.StatusStrip1.PerformLayout
        Me.ContextMenuStrip1.ResumeLayout(false)
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lvProblems As ReportListView.ReportListView
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditProblemTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BrowseProblemsForTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteProblemTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
End Class
