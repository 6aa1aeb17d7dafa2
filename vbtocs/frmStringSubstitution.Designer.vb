<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStringSubstitution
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStringSubstitution))
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel
        Me.Label37 = New System.Windows.Forms.Label
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtReplace = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboSearchType = New System.Windows.Forms.ComboBox
        Me.txtFind = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.flpCodeToSearch = New System.Windows.Forms.FlowLayoutPanel
        Me.cboVBCS = New System.Windows.Forms.ComboBox
        Me.FlowLayoutPanel3 = New System.Windows.Forms.FlowLayoutPanel
        Me.chkActive = New System.Windows.Forms.CheckBox
        Me.chkMatchCase = New System.Windows.Forms.CheckBox
        Me.chkIncludeComments = New System.Windows.Forms.CheckBox
        Me.chkIncludeStringLiterals = New System.Windows.Forms.CheckBox
        Me.chkMatchWord = New System.Windows.Forms.CheckBox
        Me.chkSearchWebFiles = New System.Windows.Forms.CheckBox
        Me.gbTestStringReplacement = New System.Windows.Forms.GroupBox
        Me.lblSubstitutionResults = New System.Windows.Forms.Label
        Me.llTest = New System.Windows.Forms.LinkLabel
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtAfter = New System.Windows.Forms.TextBox
        Me.txtBefore = New System.Windows.Forms.TextBox
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.flpCodeToSearch.SuspendLayout()
        Me.FlowLayoutPanel3.SuspendLayout()
        Me.gbTestStringReplacement.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.Label37)
        Me.FlowLayoutPanel1.Controls.Add(Me.TableLayoutPanel1)
        Me.FlowLayoutPanel1.Controls.Add(Me.FlowLayoutPanel3)
        Me.FlowLayoutPanel1.Controls.Add(Me.gbTestStringReplacement)
        Me.FlowLayoutPanel1.Controls.Add(Me.FlowLayoutPanel2)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(5, 5)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(435, 409)
        Me.FlowLayoutPanel1.TabIndex = 0
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(3, 3)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(421, 32)
        Me.Label37.TabIndex = 2
        Me.Label37.Text = "Specify search / replace to be done in the VB.Net code before conversion or in th" & _
            "e C# code after conversion. "
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.txtReplace, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cboSearchType, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtFind, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.flpCodeToSearch, 1, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 38)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 6
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(417, 116)
        Me.TableLayoutPanel1.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(3, 27)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(86, 26)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Code to search:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtReplace
        '
        Me.txtReplace.Location = New System.Drawing.Point(95, 85)
        Me.txtReplace.Name = "txtReplace"
        Me.txtReplace.Size = New System.Drawing.Size(311, 20)
        Me.txtReplace.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(3, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(86, 23)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Find expression:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Search type:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboSearchType
        '
        Me.cboSearchType.FormattingEnabled = True
        Me.cboSearchType.Items.AddRange(New Object() {"Plain text", "Regular expression"})
        Me.cboSearchType.Location = New System.Drawing.Point(95, 3)
        Me.cboSearchType.Name = "cboSearchType"
        Me.cboSearchType.Size = New System.Drawing.Size(199, 21)
        Me.cboSearchType.TabIndex = 1
        Me.cboSearchType.Text = "Plain text"
        '
        'txtFind
        '
        Me.txtFind.Location = New System.Drawing.Point(95, 59)
        Me.txtFind.Name = "txtFind"
        Me.txtFind.Size = New System.Drawing.Size(311, 20)
        Me.txtFind.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(3, 82)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(75, 23)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Replace with:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'flpCodeToSearch
        '
        Me.flpCodeToSearch.Controls.Add(Me.cboVBCS)
        Me.flpCodeToSearch.Location = New System.Drawing.Point(92, 27)
        Me.flpCodeToSearch.Margin = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.flpCodeToSearch.Name = "flpCodeToSearch"
        Me.flpCodeToSearch.Size = New System.Drawing.Size(311, 26)
        Me.flpCodeToSearch.TabIndex = 7
        '
        'cboVBCS
        '
        Me.cboVBCS.FormattingEnabled = True
        Me.cboVBCS.Items.AddRange(New Object() {"VB.Net code before conversion", "C# code after conversion"})
        Me.cboVBCS.Location = New System.Drawing.Point(3, 3)
        Me.cboVBCS.Name = "cboVBCS"
        Me.cboVBCS.Size = New System.Drawing.Size(199, 21)
        Me.cboVBCS.TabIndex = 7
        Me.cboVBCS.Text = "VB.Net code before conversion"
        '
        'FlowLayoutPanel3
        '
        Me.FlowLayoutPanel3.Controls.Add(Me.chkActive)
        Me.FlowLayoutPanel3.Controls.Add(Me.chkMatchCase)
        Me.FlowLayoutPanel3.Controls.Add(Me.chkIncludeComments)
        Me.FlowLayoutPanel3.Controls.Add(Me.chkIncludeStringLiterals)
        Me.FlowLayoutPanel3.Controls.Add(Me.chkMatchWord)
        Me.FlowLayoutPanel3.Controls.Add(Me.chkSearchWebFiles)
        Me.FlowLayoutPanel3.Location = New System.Drawing.Point(3, 160)
        Me.FlowLayoutPanel3.Name = "FlowLayoutPanel3"
        Me.FlowLayoutPanel3.Size = New System.Drawing.Size(406, 50)
        Me.FlowLayoutPanel3.TabIndex = 9
        '
        'chkActive
        '
        Me.chkActive.AutoSize = True
        Me.chkActive.Checked = True
        Me.chkActive.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkActive.Location = New System.Drawing.Point(3, 3)
        Me.chkActive.Name = "chkActive"
        Me.chkActive.Size = New System.Drawing.Size(56, 17)
        Me.chkActive.TabIndex = 1
        Me.chkActive.Text = "Active"
        Me.chkActive.UseVisualStyleBackColor = True
        '
        'chkMatchCase
        '
        Me.chkMatchCase.AutoSize = True
        Me.chkMatchCase.Location = New System.Drawing.Point(65, 3)
        Me.chkMatchCase.Name = "chkMatchCase"
        Me.chkMatchCase.Size = New System.Drawing.Size(82, 17)
        Me.chkMatchCase.TabIndex = 4
        Me.chkMatchCase.Text = "Match case"
        Me.chkMatchCase.UseVisualStyleBackColor = True
        '
        'chkIncludeComments
        '
        Me.chkIncludeComments.AutoSize = True
        Me.chkIncludeComments.Location = New System.Drawing.Point(153, 3)
        Me.chkIncludeComments.Name = "chkIncludeComments"
        Me.chkIncludeComments.Size = New System.Drawing.Size(112, 17)
        Me.chkIncludeComments.TabIndex = 5
        Me.chkIncludeComments.Text = "Include comments"
        Me.chkIncludeComments.UseVisualStyleBackColor = True
        '
        'chkIncludeStringLiterals
        '
        Me.chkIncludeStringLiterals.AutoSize = True
        Me.chkIncludeStringLiterals.Location = New System.Drawing.Point(271, 3)
        Me.chkIncludeStringLiterals.Name = "chkIncludeStringLiterals"
        Me.chkIncludeStringLiterals.Size = New System.Drawing.Size(121, 17)
        Me.chkIncludeStringLiterals.TabIndex = 8
        Me.chkIncludeStringLiterals.Text = "Include string literals"
        Me.chkIncludeStringLiterals.UseVisualStyleBackColor = True
        '
        'chkMatchWord
        '
        Me.chkMatchWord.AutoSize = True
        Me.chkMatchWord.Location = New System.Drawing.Point(3, 26)
        Me.chkMatchWord.Name = "chkMatchWord"
        Me.chkMatchWord.Size = New System.Drawing.Size(113, 17)
        Me.chkMatchWord.TabIndex = 6
        Me.chkMatchWord.Text = "Match whole word"
        Me.chkMatchWord.UseVisualStyleBackColor = True
        '
        'chkSearchWebFiles
        '
        Me.chkSearchWebFiles.AutoSize = True
        Me.chkSearchWebFiles.Location = New System.Drawing.Point(122, 26)
        Me.chkSearchWebFiles.Name = "chkSearchWebFiles"
        Me.chkSearchWebFiles.Size = New System.Drawing.Size(169, 17)
        Me.chkSearchWebFiles.TabIndex = 9
        Me.chkSearchWebFiles.Text = "Search web files (.aspx, .ascx)"
        Me.chkSearchWebFiles.UseVisualStyleBackColor = True
        Me.chkSearchWebFiles.Visible = False
        '
        'gbTestStringReplacement
        '
        Me.gbTestStringReplacement.Controls.Add(Me.lblSubstitutionResults)
        Me.gbTestStringReplacement.Controls.Add(Me.llTest)
        Me.gbTestStringReplacement.Controls.Add(Me.Label6)
        Me.gbTestStringReplacement.Controls.Add(Me.Label5)
        Me.gbTestStringReplacement.Controls.Add(Me.txtAfter)
        Me.gbTestStringReplacement.Controls.Add(Me.txtBefore)
        Me.gbTestStringReplacement.Location = New System.Drawing.Point(3, 216)
        Me.gbTestStringReplacement.Name = "gbTestStringReplacement"
        Me.gbTestStringReplacement.Size = New System.Drawing.Size(426, 150)
        Me.gbTestStringReplacement.TabIndex = 10
        Me.gbTestStringReplacement.TabStop = False
        Me.gbTestStringReplacement.Text = "Test String Replacement"
        '
        'lblSubstitutionResults
        '
        Me.lblSubstitutionResults.AutoSize = True
        Me.lblSubstitutionResults.ForeColor = System.Drawing.Color.Navy
        Me.lblSubstitutionResults.Location = New System.Drawing.Point(39, 127)
        Me.lblSubstitutionResults.Name = "lblSubstitutionResults"
        Me.lblSubstitutionResults.Size = New System.Drawing.Size(116, 13)
        Me.lblSubstitutionResults.TabIndex = 5
        Me.lblSubstitutionResults.Text = "{0} replacements made"
        Me.lblSubstitutionResults.Visible = False
        '
        'llTest
        '
        Me.llTest.AutoSize = True
        Me.llTest.Location = New System.Drawing.Point(5, 127)
        Me.llTest.Name = "llTest"
        Me.llTest.Size = New System.Drawing.Size(28, 13)
        Me.llTest.TabIndex = 4
        Me.llTest.TabStop = True
        Me.llTest.Text = "Test"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(214, 21)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(98, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "After Replacement:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(2, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(107, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Before Replacement:"
        '
        'txtAfter
        '
        Me.txtAfter.Location = New System.Drawing.Point(216, 37)
        Me.txtAfter.Multiline = True
        Me.txtAfter.Name = "txtAfter"
        Me.txtAfter.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtAfter.Size = New System.Drawing.Size(205, 86)
        Me.txtAfter.TabIndex = 1
        '
        'txtBefore
        '
        Me.txtBefore.ForeColor = System.Drawing.SystemColors.ScrollBar
        Me.txtBefore.Location = New System.Drawing.Point(3, 37)
        Me.txtBefore.Multiline = True
        Me.txtBefore.Name = "txtBefore"
        Me.txtBefore.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtBefore.Size = New System.Drawing.Size(205, 86)
        Me.txtBefore.TabIndex = 0
        Me.txtBefore.Text = "(Place sample code here and press ""test"")"
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.Controls.Add(Me.btnOk)
        Me.FlowLayoutPanel2.Controls.Add(Me.btnCancel)
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(3, 372)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(397, 35)
        Me.FlowLayoutPanel2.TabIndex = 7
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(3, 8)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "Ok"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(84, 8)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmStringSubstitution
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(438, 416)
        Me.ControlBox = False
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmStringSubstitution"
        Me.Text = "String Substitution"
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.flpCodeToSearch.ResumeLayout(False)
        Me.FlowLayoutPanel3.ResumeLayout(False)
        Me.FlowLayoutPanel3.PerformLayout()
        Me.gbTestStringReplacement.ResumeLayout(False)
        Me.gbTestStringReplacement.PerformLayout()
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboSearchType As System.Windows.Forms.ComboBox
    Friend WithEvents chkActive As System.Windows.Forms.CheckBox
    Friend WithEvents txtReplace As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtFind As System.Windows.Forms.TextBox
    Friend WithEvents cboVBCS As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkMatchCase As System.Windows.Forms.CheckBox
    Friend WithEvents chkIncludeComments As System.Windows.Forms.CheckBox
    Friend WithEvents chkMatchWord As System.Windows.Forms.CheckBox
    Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents chkIncludeStringLiterals As System.Windows.Forms.CheckBox
    Friend WithEvents FlowLayoutPanel3 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents chkSearchWebFiles As System.Windows.Forms.CheckBox
    Friend WithEvents flpCodeToSearch As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents gbTestStringReplacement As System.Windows.Forms.GroupBox
    Friend WithEvents lblSubstitutionResults As System.Windows.Forms.Label
    Friend WithEvents llTest As System.Windows.Forms.LinkLabel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtAfter As System.Windows.Forms.TextBox
    Friend WithEvents txtBefore As System.Windows.Forms.TextBox
End Class
