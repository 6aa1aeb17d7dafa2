<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditNoteTypes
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditNoteTypes))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.lvNotes = New ReportListView.ReportListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader9 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader10 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditNoteTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BrowseNotesForTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StatusStrip1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 521)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1052, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(39, 17)
        Me.ToolStripStatusLabel1.Text = "Ready"
        '
        'lvNotes
        '
        Me.lvNotes.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader9, Me.ColumnHeader10, Me.ColumnHeader7})
        Me.lvNotes.ContextMenuStrip = Me.ContextMenuStrip1
        Me.lvNotes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvNotes.EvenColor = System.Drawing.Color.LemonChiffon
        Me.lvNotes.FullRowSelect = True
        Me.lvNotes.GridLines = True
        Me.lvNotes.HideSelection = False
        Me.lvNotes.Location = New System.Drawing.Point(0, 0)
        Me.lvNotes.Name = "lvNotes"
        Me.lvNotes.OddColor = System.Drawing.Color.White
        Me.lvNotes.Size = New System.Drawing.Size(1052, 521)
        Me.lvNotes.TabIndex = 3
        Me.lvNotes.UseCompatibleStateImageBehavior = False
        Me.lvNotes.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Severity"
        Me.ColumnHeader1.Width = 79
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Short Description"
        Me.ColumnHeader2.Width = 258
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Long Description"
        Me.ColumnHeader3.Width = 333
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Error Code"
        Me.ColumnHeader9.Width = 74
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Error Message"
        Me.ColumnHeader10.Width = 199
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Count"
        Me.ColumnHeader7.Width = 88
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditNoteTypeToolStripMenuItem, Me.BrowseNotesForTypeToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(194, 70)
        '
        'EditNoteTypeToolStripMenuItem
        '
        Me.EditNoteTypeToolStripMenuItem.Image = CType(resources.GetObject("EditNoteTypeToolStripMenuItem.Image"), System.Drawing.Image)
        Me.EditNoteTypeToolStripMenuItem.Name = "EditNoteTypeToolStripMenuItem"
        Me.EditNoteTypeToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.EditNoteTypeToolStripMenuItem.Text = "Edit Note Type"
        '
        'BrowseNotesForTypeToolStripMenuItem
        '
        Me.BrowseNotesForTypeToolStripMenuItem.Image = CType(resources.GetObject("BrowseNotesForTypeToolStripMenuItem.Image"), System.Drawing.Image)
        Me.BrowseNotesForTypeToolStripMenuItem.Name = "BrowseNotesForTypeToolStripMenuItem"
        Me.BrowseNotesForTypeToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.BrowseNotesForTypeToolStripMenuItem.Text = "Browse Notes for Type"
        '
        'frmEditNoteTypes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1052, 543)
        Me.Controls.Add(Me.lvNotes)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEditNoteTypes"
        Me.Text = "Edit Conversion Note Types"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lvNotes As ReportListView.ReportListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditNoteTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BrowseNotesForTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
