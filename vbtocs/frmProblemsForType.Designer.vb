<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProblemsForType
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
        Dim Document1 As ActiproSoftware.SyntaxEditor.Document = New ActiproSoftware.SyntaxEditor.Document
        Me.VbSyntaxLanguage1 = New ActiproSoftware.SyntaxEditor.Addons.VB.VBSyntaxLanguage(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.llProject = New System.Windows.Forms.LinkLabel
        Me.seVB = New ActiproSoftware.SyntaxEditor.SyntaxEditor
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblSeverity = New System.Windows.Forms.Label
        Me.llEditProblemType = New System.Windows.Forms.LinkLabel
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblProblemTypeId = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblShortDescription = New System.Windows.Forms.Label
        Me.lblLongDescription = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.lvProblems = New ReportListView.ReportListView
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.llCreateProjectGroup = New System.Windows.Forms.LinkLabel
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'VbSyntaxLanguage1
        '
        Me.VbSyntaxLanguage1.ErrorDisplayEnabled = False
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.llProject)
        Me.Panel2.Controls.Add(Me.seVB)
        Me.Panel2.Location = New System.Drawing.Point(3, 525)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(934, 85)
        Me.Panel2.TabIndex = 8
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(7, 9)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(43, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Project:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 33)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(47, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "VB Line:"
        '
        'llProject
        '
        Me.llProject.AutoSize = True
        Me.llProject.Location = New System.Drawing.Point(59, 9)
        Me.llProject.Name = "llProject"
        Me.llProject.Size = New System.Drawing.Size(69, 13)
        Me.llProject.TabIndex = 7
        Me.llProject.TabStop = True
        Me.llProject.Text = "Project name"
        '
        'seVB
        '
        Document1.Language = Me.VbSyntaxLanguage1
        Me.seVB.Document = Document1
        Me.seVB.Location = New System.Drawing.Point(59, 33)
        Me.seVB.Name = "seVB"
        Me.seVB.Size = New System.Drawing.Size(823, 40)
        Me.seVB.TabIndex = 5
        Me.seVB.WordWrap = ActiproSoftware.SyntaxEditor.WordWrapType.[On]
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.llCreateProjectGroup)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.lblSeverity)
        Me.Panel1.Controls.Add(Me.llEditProblemType)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.lblProblemTypeId)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.lblShortDescription)
        Me.Panel1.Controls.Add(Me.lblLongDescription)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(940, 81)
        Me.Panel1.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 13)
        Me.Label2.TabIndex = 75
        Me.Label2.Text = "Severity:"
        '
        'lblSeverity
        '
        Me.lblSeverity.AutoSize = True
        Me.lblSeverity.ForeColor = System.Drawing.Color.Navy
        Me.lblSeverity.Location = New System.Drawing.Point(117, 27)
        Me.lblSeverity.Name = "lblSeverity"
        Me.lblSeverity.Size = New System.Drawing.Size(43, 13)
        Me.lblSeverity.TabIndex = 76
        Me.lblSeverity.Text = "severity"
        '
        'llEditProblemType
        '
        Me.llEditProblemType.AutoSize = True
        Me.llEditProblemType.Location = New System.Drawing.Point(264, 9)
        Me.llEditProblemType.Name = "llEditProblemType"
        Me.llEditProblemType.Size = New System.Drawing.Size(121, 13)
        Me.llEditProblemType.TabIndex = 74
        Me.llEditProblemType.TabStop = True
        Me.llEditProblemType.Text = "Edit this Problem Type..."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Problem Type Id:"
        '
        'lblProblemTypeId
        '
        Me.lblProblemTypeId.AutoSize = True
        Me.lblProblemTypeId.ForeColor = System.Drawing.Color.Navy
        Me.lblProblemTypeId.Location = New System.Drawing.Point(117, 9)
        Me.lblProblemTypeId.Name = "lblProblemTypeId"
        Me.lblProblemTypeId.Size = New System.Drawing.Size(19, 13)
        Me.lblProblemTypeId.TabIndex = 1
        Me.lblProblemTypeId.Text = "00"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 45)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(91, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Short Description:"
        '
        'lblShortDescription
        '
        Me.lblShortDescription.AutoSize = True
        Me.lblShortDescription.ForeColor = System.Drawing.Color.Navy
        Me.lblShortDescription.Location = New System.Drawing.Point(117, 45)
        Me.lblShortDescription.Name = "lblShortDescription"
        Me.lblShortDescription.Size = New System.Drawing.Size(126, 13)
        Me.lblShortDescription.TabIndex = 3
        Me.lblShortDescription.Text = "This is a short description"
        '
        'lblLongDescription
        '
        Me.lblLongDescription.AutoSize = True
        Me.lblLongDescription.ForeColor = System.Drawing.Color.Navy
        Me.lblLongDescription.Location = New System.Drawing.Point(117, 63)
        Me.lblLongDescription.Name = "lblLongDescription"
        Me.lblLongDescription.Size = New System.Drawing.Size(123, 13)
        Me.lblLongDescription.TabIndex = 5
        Me.lblLongDescription.Text = "This is a long description"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 63)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(90, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Long Description:"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 616)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(940, 22)
        Me.StatusStrip1.TabIndex = 9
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
        Me.lvProblems.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvProblems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2, Me.ColumnHeader3})
        Me.lvProblems.EvenColor = System.Drawing.Color.LemonChiffon
        Me.lvProblems.FullRowSelect = True
        Me.lvProblems.GridLines = True
        Me.lvProblems.HideSelection = False
        Me.lvProblems.Location = New System.Drawing.Point(3, 82)
        Me.lvProblems.Name = "lvProblems"
        Me.lvProblems.OddColor = System.Drawing.Color.White
        Me.lvProblems.Size = New System.Drawing.Size(934, 441)
        Me.lvProblems.TabIndex = 6
        Me.lvProblems.UseCompatibleStateImageBehavior = False
        Me.lvProblems.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Project"
        Me.ColumnHeader2.Width = 170
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "VB Line"
        Me.ColumnHeader3.Width = 724
        '
        'llCreateProjectGroup
        '
        Me.llCreateProjectGroup.AutoSize = True
        Me.llCreateProjectGroup.Location = New System.Drawing.Point(406, 9)
        Me.llCreateProjectGroup.Name = "llCreateProjectGroup"
        Me.llCreateProjectGroup.Size = New System.Drawing.Size(115, 13)
        Me.llCreateProjectGroup.TabIndex = 77
        Me.llCreateProjectGroup.TabStop = True
        Me.llCreateProjectGroup.Text = "Create Project Group..."
        '
        'frmProblemsForType
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(940, 638)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.lvProblems)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmProblemsForType"
        Me.Text = "Problems for Type"
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvProblems As ReportListView.ReportListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents llProject As System.Windows.Forms.LinkLabel
    Friend WithEvents seVB As ActiproSoftware.SyntaxEditor.SyntaxEditor
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblSeverity As System.Windows.Forms.Label
    Friend WithEvents llEditProblemType As System.Windows.Forms.LinkLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblProblemTypeId As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblShortDescription As System.Windows.Forms.Label
    Friend WithEvents lblLongDescription As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents VbSyntaxLanguage1 As ActiproSoftware.SyntaxEditor.Addons.VB.VBSyntaxLanguage
    Friend WithEvents llCreateProjectGroup As System.Windows.Forms.LinkLabel
End Class
