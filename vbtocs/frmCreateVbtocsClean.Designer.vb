<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCreateVbtocsClean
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblSourceDatabase = New System.Windows.Forms.Label
        Me.lblTargetDatabase = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnCreateDb = New System.Windows.Forms.Button
        Me.lblStatus = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(371, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Create vbtocs_clean.mdb from current development database before release."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Source:"
        '
        'lblSourceDatabase
        '
        Me.lblSourceDatabase.AutoSize = True
        Me.lblSourceDatabase.ForeColor = System.Drawing.Color.Navy
        Me.lblSourceDatabase.Location = New System.Drawing.Point(61, 44)
        Me.lblSourceDatabase.Name = "lblSourceDatabase"
        Me.lblSourceDatabase.Size = New System.Drawing.Size(44, 13)
        Me.lblSourceDatabase.TabIndex = 2
        Me.lblSourceDatabase.Text = "file path"
        '
        'lblTargetDatabase
        '
        Me.lblTargetDatabase.AutoSize = True
        Me.lblTargetDatabase.ForeColor = System.Drawing.Color.Navy
        Me.lblTargetDatabase.Location = New System.Drawing.Point(61, 66)
        Me.lblTargetDatabase.Name = "lblTargetDatabase"
        Me.lblTargetDatabase.Size = New System.Drawing.Size(44, 13)
        Me.lblTargetDatabase.TabIndex = 4
        Me.lblTargetDatabase.Text = "file path"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 66)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Target:"
        '
        'btnCreateDb
        '
        Me.btnCreateDb.Location = New System.Drawing.Point(11, 122)
        Me.btnCreateDb.Name = "btnCreateDb"
        Me.btnCreateDb.Size = New System.Drawing.Size(119, 23)
        Me.btnCreateDb.TabIndex = 5
        Me.btnCreateDb.Text = "Create Database"
        Me.btnCreateDb.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.ForeColor = System.Drawing.Color.Maroon
        Me.lblStatus.Location = New System.Drawing.Point(8, 94)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(37, 13)
        Me.lblStatus.TabIndex = 12
        Me.lblStatus.Text = "Status"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(136, 122)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "Close"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmCreateVbtocsClean
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(480, 169)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.btnCreateDb)
        Me.Controls.Add(Me.lblTargetDatabase)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblSourceDatabase)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmCreateVbtocsClean"
        Me.Text = "Create vbtocs_clean Database"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblSourceDatabase As System.Windows.Forms.Label
    Friend WithEvents lblTargetDatabase As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnCreateDb As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
