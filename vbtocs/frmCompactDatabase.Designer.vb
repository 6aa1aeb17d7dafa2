<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCompactDatabase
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
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.lblSizeBeforeCompression = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblSizeAfterCompression = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblReduction = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkDeleteDetails = New System.Windows.Forms.CheckBox()
        Me.btnCompress = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Database file:"
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.ForeColor = System.Drawing.Color.Navy
        Me.lblFileName.Location = New System.Drawing.Point(137, 9)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(49, 13)
        Me.lblFileName.TabIndex = 1
        Me.lblFileName.Text = "file name"
        '
        'lblSizeBeforeCompression
        '
        Me.lblSizeBeforeCompression.AutoSize = True
        Me.lblSizeBeforeCompression.ForeColor = System.Drawing.Color.Navy
        Me.lblSizeBeforeCompression.Location = New System.Drawing.Point(137, 29)
        Me.lblSizeBeforeCompression.Name = "lblSizeBeforeCompression"
        Me.lblSizeBeforeCompression.Size = New System.Drawing.Size(13, 13)
        Me.lblSizeBeforeCompression.TabIndex = 3
        Me.lblSizeBeforeCompression.Text = "0"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 29)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(121, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Size before compacting:"
        '
        'lblSizeAfterCompression
        '
        Me.lblSizeAfterCompression.AutoSize = True
        Me.lblSizeAfterCompression.ForeColor = System.Drawing.Color.Navy
        Me.lblSizeAfterCompression.Location = New System.Drawing.Point(137, 48)
        Me.lblSizeAfterCompression.Name = "lblSizeAfterCompression"
        Me.lblSizeAfterCompression.Size = New System.Drawing.Size(13, 13)
        Me.lblSizeAfterCompression.TabIndex = 5
        Me.lblSizeAfterCompression.Text = "0"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(11, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(112, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Size after compacting:"
        '
        'lblReduction
        '
        Me.lblReduction.AutoSize = True
        Me.lblReduction.ForeColor = System.Drawing.Color.Navy
        Me.lblReduction.Location = New System.Drawing.Point(137, 67)
        Me.lblReduction.Name = "lblReduction"
        Me.lblReduction.Size = New System.Drawing.Size(21, 13)
        Me.lblReduction.TabIndex = 7
        Me.lblReduction.Text = "0%"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(11, 67)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Reduction:"
        '
        'chkDeleteDetails
        '
        Me.chkDeleteDetails.AutoSize = True
        Me.chkDeleteDetails.Location = New System.Drawing.Point(14, 90)
        Me.chkDeleteDetails.Name = "chkDeleteDetails"
        Me.chkDeleteDetails.Size = New System.Drawing.Size(288, 17)
        Me.chkDeleteDetails.TabIndex = 8
        Me.chkDeleteDetails.Text = "Delete conversion details (Notes, Problems, Errors, etc.)"
        Me.chkDeleteDetails.UseVisualStyleBackColor = True
        '
        'btnCompress
        '
        Me.btnCompress.Location = New System.Drawing.Point(8, 140)
        Me.btnCompress.Name = "btnCompress"
        Me.btnCompress.Size = New System.Drawing.Size(75, 23)
        Me.btnCompress.TabIndex = 9
        Me.btnCompress.Text = "Compact"
        Me.btnCompress.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(89, 140)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "Close"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.ForeColor = System.Drawing.Color.Maroon
        Me.lblStatus.Location = New System.Drawing.Point(11, 116)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(37, 13)
        Me.lblStatus.TabIndex = 11
        Me.lblStatus.Text = "Status"
        '
        'frmCompactDatabase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(438, 175)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnCompress)
        Me.Controls.Add(Me.chkDeleteDetails)
        Me.Controls.Add(Me.lblReduction)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblSizeAfterCompression)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblSizeBeforeCompression)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblFileName)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmCompactDatabase"
        Me.Text = "Compact Database"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents lblSizeBeforeCompression As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblSizeAfterCompression As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblReduction As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkDeleteDetails As System.Windows.Forms.CheckBox
    Friend WithEvents btnCompress As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
End Class
