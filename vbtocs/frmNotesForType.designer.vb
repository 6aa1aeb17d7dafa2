<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNotesForType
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
        Dim Document1 As ActiproSoftware.SyntaxEditor.Document = New ActiproSoftware.SyntaxEditor.Document()
        Dim Document2 As ActiproSoftware.SyntaxEditor.Document = New ActiproSoftware.SyntaxEditor.Document()
        Dim Document3 As ActiproSoftware.SyntaxEditor.Document = New ActiproSoftware.SyntaxEditor.Document()
        Me.CSharpSyntaxLanguage1 = New ActiproSoftware.SyntaxEditor.Addons.CSharp.CSharpSyntaxLanguage(Me.components)
        Me.VbSyntaxLanguage1 = New ActiproSoftware.SyntaxEditor.Addons.VB.VBSyntaxLanguage(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.seCSharpAfter = New ActiproSoftware.SyntaxEditor.SyntaxEditor()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.llProject = New System.Windows.Forms.LinkLabel()
        Me.seCSharpBefore = New ActiproSoftware.SyntaxEditor.SyntaxEditor()
        Me.seVB = New ActiproSoftware.SyntaxEditor.SyntaxEditor()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblCSharpErrorMsg = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblLongDescription = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblShortDescription = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblNoteTypeId = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.llCSharpErrorCode = New System.Windows.Forms.LinkLabel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblSeverity = New System.Windows.Forms.Label()
        Me.llEditNoteType = New System.Windows.Forms.LinkLabel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lvNotes = New ReportListView.ReportListView()
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.llCreateProjectGroup = New System.Windows.Forms.LinkLabel()
        Me.StatusStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'CSharpSyntaxLanguage1
        '
        Me.CSharpSyntaxLanguage1.ErrorDisplayEnabled = False
        '
        'VbSyntaxLanguage1
        '
        Me.VbSyntaxLanguage1.ErrorDisplayEnabled = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 612)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1071, 22)
        Me.StatusStrip1.TabIndex = 0
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(39, 17)
        Me.ToolStripStatusLabel1.Text = "Ready"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(5, 123)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(72, 13)
        Me.Label12.TabIndex = 10
        Me.Label12.Text = "C# After Line:"
        '
        'seCSharpAfter
        '
        Me.seCSharpAfter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Document1.Language = Me.CSharpSyntaxLanguage1
        Me.seCSharpAfter.Document = Document1
        Me.seCSharpAfter.Location = New System.Drawing.Point(93, 111)
        Me.seCSharpAfter.Name = "seCSharpAfter"
        Me.seCSharpAfter.Size = New System.Drawing.Size(966, 40)
        Me.seCSharpAfter.TabIndex = 9
        Me.seCSharpAfter.WordWrap = ActiproSoftware.SyntaxEditor.WordWrapType.Word
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(5, 79)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(81, 13)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "C# Before Line:"
        '
        'llProject
        '
        Me.llProject.AutoSize = True
        Me.llProject.Location = New System.Drawing.Point(90, 5)
        Me.llProject.Name = "llProject"
        Me.llProject.Size = New System.Drawing.Size(69, 13)
        Me.llProject.TabIndex = 7
        Me.llProject.TabStop = True
        Me.llProject.Text = "Project name"
        '
        'seCSharpBefore
        '
        Me.seCSharpBefore.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Document2.Language = Me.CSharpSyntaxLanguage1
        Me.seCSharpBefore.Document = Document2
        Me.seCSharpBefore.Location = New System.Drawing.Point(93, 67)
        Me.seCSharpBefore.Name = "seCSharpBefore"
        Me.seCSharpBefore.Size = New System.Drawing.Size(966, 40)
        Me.seCSharpBefore.TabIndex = 6
        Me.seCSharpBefore.WordWrap = ActiproSoftware.SyntaxEditor.WordWrapType.Word
        '
        'seVB
        '
        Me.seVB.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Document3.Language = Me.VbSyntaxLanguage1
        Me.seVB.Document = Document3
        Me.seVB.Location = New System.Drawing.Point(93, 22)
        Me.seVB.Name = "seVB"
        Me.seVB.Size = New System.Drawing.Size(966, 40)
        Me.seVB.TabIndex = 5
        Me.seVB.WordWrap = ActiproSoftware.SyntaxEditor.WordWrapType.Word
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(5, 35)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(47, 13)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "VB Line:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(5, 5)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(43, 13)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Project:"
        '
        'lblCSharpErrorMsg
        '
        Me.lblCSharpErrorMsg.AutoSize = True
        Me.lblCSharpErrorMsg.ForeColor = System.Drawing.Color.Navy
        Me.lblCSharpErrorMsg.Location = New System.Drawing.Point(487, 27)
        Me.lblCSharpErrorMsg.Name = "lblCSharpErrorMsg"
        Me.lblCSharpErrorMsg.Size = New System.Drawing.Size(45, 13)
        Me.lblCSharpErrorMsg.TabIndex = 9
        Me.lblCSharpErrorMsg.Text = "CS8888"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(382, 27)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(92, 13)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "C# Error Message"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(382, 9)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(74, 13)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "C# Error Code"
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
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 45)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(91, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Short Description:"
        '
        'lblNoteTypeId
        '
        Me.lblNoteTypeId.AutoSize = True
        Me.lblNoteTypeId.ForeColor = System.Drawing.Color.Navy
        Me.lblNoteTypeId.Location = New System.Drawing.Point(117, 9)
        Me.lblNoteTypeId.Name = "lblNoteTypeId"
        Me.lblNoteTypeId.Size = New System.Drawing.Size(19, 13)
        Me.lblNoteTypeId.TabIndex = 1
        Me.lblNoteTypeId.Text = "00"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Note Type Id:"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.llCreateProjectGroup)
        Me.Panel1.Controls.Add(Me.llCSharpErrorCode)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.lblSeverity)
        Me.Panel1.Controls.Add(Me.llEditNoteType)
        Me.Panel1.Controls.Add(Me.lblCSharpErrorMsg)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.lblNoteTypeId)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.lblShortDescription)
        Me.Panel1.Controls.Add(Me.lblLongDescription)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1071, 81)
        Me.Panel1.TabIndex = 4
        '
        'llCSharpErrorCode
        '
        Me.llCSharpErrorCode.AutoSize = True
        Me.llCSharpErrorCode.Location = New System.Drawing.Point(487, 9)
        Me.llCSharpErrorCode.Name = "llCSharpErrorCode"
        Me.llCSharpErrorCode.Size = New System.Drawing.Size(45, 13)
        Me.llCSharpErrorCode.TabIndex = 77
        Me.llCSharpErrorCode.TabStop = True
        Me.llCSharpErrorCode.Text = "CS8888"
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
        'llEditNoteType
        '
        Me.llEditNoteType.AutoSize = True
        Me.llEditNoteType.Location = New System.Drawing.Point(575, 9)
        Me.llEditNoteType.Name = "llEditNoteType"
        Me.llEditNoteType.Size = New System.Drawing.Size(106, 13)
        Me.llEditNoteType.TabIndex = 74
        Me.llEditNoteType.TabStop = True
        Me.llEditNoteType.Text = "Edit this Note Type..."
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Controls.Add(Me.Label10)
        Me.Panel2.Controls.Add(Me.seCSharpAfter)
        Me.Panel2.Controls.Add(Me.llProject)
        Me.Panel2.Controls.Add(Me.seCSharpBefore)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.seVB)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 456)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1071, 156)
        Me.Panel2.TabIndex = 5
        '
        'lvNotes
        '
        Me.lvNotes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvNotes.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5})
        Me.lvNotes.EvenColor = System.Drawing.Color.LemonChiffon
        Me.lvNotes.FullRowSelect = True
        Me.lvNotes.GridLines = True
        Me.lvNotes.HideSelection = False
        Me.lvNotes.Location = New System.Drawing.Point(0, 85)
        Me.lvNotes.Name = "lvNotes"
        Me.lvNotes.OddColor = System.Drawing.Color.White
        Me.lvNotes.Size = New System.Drawing.Size(1068, 370)
        Me.lvNotes.TabIndex = 1
        Me.lvNotes.UseCompatibleStateImageBehavior = False
        Me.lvNotes.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Project"
        Me.ColumnHeader2.Width = 170
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "VB Line"
        Me.ColumnHeader3.Width = 283
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "C# Before Line"
        Me.ColumnHeader4.Width = 314
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "C# After Line"
        Me.ColumnHeader5.Width = 280
        '
        'llCreateProjectGroup
        '
        Me.llCreateProjectGroup.AutoSize = True
        Me.llCreateProjectGroup.Location = New System.Drawing.Point(701, 9)
        Me.llCreateProjectGroup.Name = "llCreateProjectGroup"
        Me.llCreateProjectGroup.Size = New System.Drawing.Size(115, 13)
        Me.llCreateProjectGroup.TabIndex = 78
        Me.llCreateProjectGroup.TabStop = True
        Me.llCreateProjectGroup.Text = "Create Project Group..."
        '
        'frmNotesForType
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1071, 634)
        Me.Controls.Add(Me.lvNotes)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Name = "frmNotesForType"
        Me.Text = "Notes For Type"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lvNotes As ReportListView.ReportListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblCSharpErrorMsg As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblLongDescription As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblShortDescription As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblNoteTypeId As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents VbSyntaxLanguage1 As ActiproSoftware.SyntaxEditor.Addons.VB.VBSyntaxLanguage
    Friend WithEvents CSharpSyntaxLanguage1 As ActiproSoftware.SyntaxEditor.Addons.CSharp.CSharpSyntaxLanguage
    Friend WithEvents seCSharpBefore As ActiproSoftware.SyntaxEditor.SyntaxEditor
    Friend WithEvents seVB As ActiproSoftware.SyntaxEditor.SyntaxEditor
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents seCSharpAfter As ActiproSoftware.SyntaxEditor.SyntaxEditor
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents llProject As System.Windows.Forms.LinkLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents llEditNoteType As System.Windows.Forms.LinkLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblSeverity As System.Windows.Forms.Label
    Friend WithEvents llCSharpErrorCode As System.Windows.Forms.LinkLabel
    Friend WithEvents llCreateProjectGroup As System.Windows.Forms.LinkLabel
End Class
