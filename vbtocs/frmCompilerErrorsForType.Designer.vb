<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCompilerErrorsForType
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCompilerErrorsForType))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.llUrl = New System.Windows.Forms.LinkLabel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblSeverity = New System.Windows.Forms.Label()
        Me.llEditCompilerErrorType = New System.Windows.Forms.LinkLabel()
        Me.lblCSharpErrorMsg = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblErrorTypeId = New System.Windows.Forms.Label()
        Me.lblCSharpErrorCode = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblWarningLevel = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lvErrors = New ReportListView.ReportListView()
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.seCSharpAfter = New ActiproSoftware.SyntaxEditor.SyntaxEditor()
        Me.llProject = New System.Windows.Forms.LinkLabel()
        Me.seCSharpBefore = New ActiproSoftware.SyntaxEditor.SyntaxEditor()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.seVB = New ActiproSoftware.SyntaxEditor.SyntaxEditor()
        Me.VbSyntaxLanguage1 = New ActiproSoftware.SyntaxEditor.Addons.VB.VBSyntaxLanguage(Me.components)
        Me.CSharpSyntaxLanguage1 = New ActiproSoftware.SyntaxEditor.Addons.CSharp.CSharpSyntaxLanguage(Me.components)
        Me.StatusStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 569)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1064, 22)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(39, 17)
        Me.ToolStripStatusLabel1.Text = "Ready"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.llUrl)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.lblSeverity)
        Me.Panel1.Controls.Add(Me.llEditCompilerErrorType)
        Me.Panel1.Controls.Add(Me.lblCSharpErrorMsg)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.lblErrorTypeId)
        Me.Panel1.Controls.Add(Me.lblCSharpErrorCode)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.lblWarningLevel)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1064, 91)
        Me.Panel1.TabIndex = 5
        '
        'llUrl
        '
        Me.llUrl.AutoSize = True
        Me.llUrl.Location = New System.Drawing.Point(351, 28)
        Me.llUrl.Name = "llUrl"
        Me.llUrl.Size = New System.Drawing.Size(29, 13)
        Me.llUrl.TabIndex = 77
        Me.llUrl.TabStop = True
        Me.llUrl.Text = "URL"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 13)
        Me.Label2.TabIndex = 75
        Me.Label2.Text = "Severity:"
        '
        'lblSeverity
        '
        Me.lblSeverity.AutoSize = True
        Me.lblSeverity.ForeColor = System.Drawing.Color.Navy
        Me.lblSeverity.Location = New System.Drawing.Point(131, 28)
        Me.lblSeverity.Name = "lblSeverity"
        Me.lblSeverity.Size = New System.Drawing.Size(43, 13)
        Me.lblSeverity.TabIndex = 76
        Me.lblSeverity.Text = "severity"
        '
        'llEditCompilerErrorType
        '
        Me.llEditCompilerErrorType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.llEditCompilerErrorType.AutoSize = True
        Me.llEditCompilerErrorType.Location = New System.Drawing.Point(904, 9)
        Me.llEditCompilerErrorType.Name = "llEditCompilerErrorType"
        Me.llEditCompilerErrorType.Size = New System.Drawing.Size(148, 13)
        Me.llEditCompilerErrorType.TabIndex = 74
        Me.llEditCompilerErrorType.TabStop = True
        Me.llEditCompilerErrorType.Text = "Edit this Compiler Error Type..."
        '
        'lblCSharpErrorMsg
        '
        Me.lblCSharpErrorMsg.AutoSize = True
        Me.lblCSharpErrorMsg.ForeColor = System.Drawing.Color.Navy
        Me.lblCSharpErrorMsg.Location = New System.Drawing.Point(131, 66)
        Me.lblCSharpErrorMsg.Name = "lblCSharpErrorMsg"
        Me.lblCSharpErrorMsg.Size = New System.Drawing.Size(321, 13)
        Me.lblCSharpErrorMsg.TabIndex = 9
        Me.lblCSharpErrorMsg.Text = "This is a compiler error message description that can be really long."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(114, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Compiler Error Type Id:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 66)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(95, 13)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "C# Error Message:"
        '
        'lblErrorTypeId
        '
        Me.lblErrorTypeId.AutoSize = True
        Me.lblErrorTypeId.ForeColor = System.Drawing.Color.Navy
        Me.lblErrorTypeId.Location = New System.Drawing.Point(131, 9)
        Me.lblErrorTypeId.Name = "lblErrorTypeId"
        Me.lblErrorTypeId.Size = New System.Drawing.Size(19, 13)
        Me.lblErrorTypeId.TabIndex = 1
        Me.lblErrorTypeId.Text = "00"
        '
        'lblCSharpErrorCode
        '
        Me.lblCSharpErrorCode.AutoSize = True
        Me.lblCSharpErrorCode.ForeColor = System.Drawing.Color.Navy
        Me.lblCSharpErrorCode.Location = New System.Drawing.Point(131, 47)
        Me.lblCSharpErrorCode.Name = "lblCSharpErrorCode"
        Me.lblCSharpErrorCode.Size = New System.Drawing.Size(45, 13)
        Me.lblCSharpErrorCode.TabIndex = 7
        Me.lblCSharpErrorCode.Text = "CS8888"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(270, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Warning Level:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 47)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(74, 13)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "C# Error Code"
        '
        'lblWarningLevel
        '
        Me.lblWarningLevel.AutoSize = True
        Me.lblWarningLevel.ForeColor = System.Drawing.Color.Navy
        Me.lblWarningLevel.Location = New System.Drawing.Point(351, 9)
        Me.lblWarningLevel.Name = "lblWarningLevel"
        Me.lblWarningLevel.Size = New System.Drawing.Size(13, 13)
        Me.lblWarningLevel.TabIndex = 3
        Me.lblWarningLevel.Text = "1"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(270, 28)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(32, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "URL:"
        '
        'lvErrors
        '
        Me.lvErrors.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvErrors.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2, Me.ColumnHeader1, Me.ColumnHeader6, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5})
        Me.lvErrors.EvenColor = System.Drawing.Color.LemonChiffon
        Me.lvErrors.FullRowSelect = True
        Me.lvErrors.GridLines = True
        Me.lvErrors.HideSelection = False
        Me.lvErrors.Location = New System.Drawing.Point(1, 92)
        Me.lvErrors.Name = "lvErrors"
        Me.lvErrors.OddColor = System.Drawing.Color.White
        Me.lvErrors.Size = New System.Drawing.Size(1063, 320)
        Me.lvErrors.TabIndex = 6
        Me.lvErrors.UseCompatibleStateImageBehavior = False
        Me.lvErrors.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Project"
        Me.ColumnHeader2.Width = 135
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Fix Method"
        Me.ColumnHeader1.Width = 69
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Pass Nbr"
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "VB Line"
        Me.ColumnHeader3.Width = 226
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "C# Before Line"
        Me.ColumnHeader4.Width = 259
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "C# After Line"
        Me.ColumnHeader5.Width = 279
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
        Me.Panel2.Location = New System.Drawing.Point(0, 413)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1064, 156)
        Me.Panel2.TabIndex = 7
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
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(5, 5)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(43, 13)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Project:"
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
        Me.seCSharpAfter.WordWrap = ActiproSoftware.SyntaxEditor.WordWrapType.WordBoundary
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
        Me.seCSharpBefore.WordWrap = ActiproSoftware.SyntaxEditor.WordWrapType.WordBoundary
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
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(5, 35)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(47, 13)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "VB Line:"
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
        Me.seVB.WordWrap = ActiproSoftware.SyntaxEditor.WordWrapType.WordBoundary
        '
        'VbSyntaxLanguage1
        '
        Me.VbSyntaxLanguage1.ErrorDisplayEnabled = False
        '
        'CSharpSyntaxLanguage1
        '
        Me.CSharpSyntaxLanguage1.ErrorDisplayEnabled = False
        '
        'frmCompilerErrorsForType
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1064, 591)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.lvErrors)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCompilerErrorsForType"
        Me.Text = "Compiler Errors For Type"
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
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblSeverity As System.Windows.Forms.Label
    Friend WithEvents llEditCompilerErrorType As System.Windows.Forms.LinkLabel
    Friend WithEvents lblCSharpErrorMsg As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblErrorTypeId As System.Windows.Forms.Label
    Friend WithEvents lblCSharpErrorCode As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblWarningLevel As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lvErrors As ReportListView.ReportListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents seCSharpAfter As ActiproSoftware.SyntaxEditor.SyntaxEditor
    Friend WithEvents llProject As System.Windows.Forms.LinkLabel
    Friend WithEvents seCSharpBefore As ActiproSoftware.SyntaxEditor.SyntaxEditor
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents seVB As ActiproSoftware.SyntaxEditor.SyntaxEditor
    Friend WithEvents llUrl As System.Windows.Forms.LinkLabel
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents ColumnHeader6 As ColumnHeader
    Friend WithEvents CSharpSyntaxLanguage1 As ActiproSoftware.SyntaxEditor.Addons.CSharp.CSharpSyntaxLanguage
    Friend WithEvents VbSyntaxLanguage1 As ActiproSoftware.SyntaxEditor.Addons.VB.VBSyntaxLanguage
End Class
