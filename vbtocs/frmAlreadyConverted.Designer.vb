<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAlreadyConverted
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents btnConvertAgain As System.Windows.Forms.Button
    Friend WithEvents btnDontConvert As System.Windows.Forms.Button
    Friend WithEvents btnShowPrevious As System.Windows.Forms.Button
    Friend WithEvents pbHeader As System.Windows.Forms.PictureBox
    Friend WithEvents cboProjectAlreadyConverted As System.Windows.Forms.ComboBox
    Friend WithEvents flpButtons As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents flpMain As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents flpComboBox As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents tlpMessage As TableLayoutPanel
    Friend WithEvents ImageList2 As Windows.Forms.ImageList

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAlreadyConverted))
        lblMessage = New Label()
        btnConvertAgain = New Button()
        btnDontConvert = New Button()
        btnShowPrevious = New Button()
        ImageList1 = New ImageList(components)
        ImageList2 = New ImageList(components)
        pbHeader = New PictureBox()
        cboProjectAlreadyConverted = New ComboBox()
        flpButtons = New FlowLayoutPanel()
        flpMain = New FlowLayoutPanel()
        tlpMessage = New TableLayoutPanel()
        FlowLayoutPanel1 = New FlowLayoutPanel()
        flpComboBox = New FlowLayoutPanel()
        CType(pbHeader, ComponentModel.ISupportInitialize).BeginInit()
        flpButtons.SuspendLayout()
        flpMain.SuspendLayout()
        tlpMessage.SuspendLayout()
        flpComboBox.SuspendLayout()
        SuspendLayout()
        '
        'lblMessage
        '
        lblMessage.Dock = DockStyle.Fill
        lblMessage.Location = New Point(27, 3)
        lblMessage.Margin = New Padding(0, 3, 3, 0)
        lblMessage.Name = "lblMessage"
        lblMessage.Size = New Size(304, 42)
        lblMessage.TabIndex = 0
        lblMessage.Text = "This project has already been converted.  If you continue, you will overwrite the previous conversion."
        '
        'btnConvertAgain
        '
        btnConvertAgain.AutoSize = True
        btnConvertAgain.AutoSizeMode = AutoSizeMode.GrowAndShrink
        btnConvertAgain.ImageAlign = ContentAlignment.MiddleLeft
        btnConvertAgain.Location = New Point(3, 3)
        btnConvertAgain.Name = "btnConvertAgain"
        btnConvertAgain.Size = New Size(84, 23)
        btnConvertAgain.TabIndex = 8
        btnConvertAgain.Text = "Convert Again"
        '
        'btnDontConvert
        '
        btnDontConvert.AutoSize = True
        btnDontConvert.AutoSizeMode = AutoSizeMode.GrowAndShrink
        btnDontConvert.DialogResult = DialogResult.Cancel
        btnDontConvert.ImageAlign = ContentAlignment.MiddleLeft
        btnDontConvert.Location = New Point(281, 3)
        btnDontConvert.Name = "btnDontConvert"
        btnDontConvert.Size = New Size(50, 23)
        btnDontConvert.TabIndex = 10
        btnDontConvert.Text = "Cancel"
        '
        'btnShowPrevious
        '
        btnShowPrevious.AutoSize = True
        btnShowPrevious.AutoSizeMode = AutoSizeMode.GrowAndShrink
        btnShowPrevious.ImageAlign = ContentAlignment.MiddleLeft
        btnShowPrevious.ImageIndex = 0
        btnShowPrevious.Location = New Point(93, 3)
        btnShowPrevious.Name = "btnShowPrevious"
        btnShowPrevious.Size = New Size(182, 23)
        btnShowPrevious.TabIndex = 9
        btnShowPrevious.Text = "Show Previous Conversion Results"
        '
        'ImageList1
        '
        ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), ImageListStreamer)
        ImageList1.TransparentColor = Color.Transparent
        ImageList1.Images.SetKeyName(0, "")
        '
        'ImageList2
        '
        ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), ImageListStreamer)
        ImageList2.TransparentColor = Color.Transparent
        ImageList2.Images.SetKeyName(0, "")
        '
        'pbHeader
        '
        pbHeader.Dock = DockStyle.Top
        pbHeader.Image = CType(resources.GetObject("pbHeader.Image"), Image)
        pbHeader.Location = New Point(3, 3)
        pbHeader.Margin = New Padding(3, 3, 0, 3)
        pbHeader.Name = "pbHeader"
        pbHeader.Size = New Size(24, 24)
        pbHeader.SizeMode = PictureBoxSizeMode.AutoSize
        pbHeader.TabIndex = 6
        pbHeader.TabStop = False
        '
        'cboProjectAlreadyConverted
        '
        cboProjectAlreadyConverted.DropDownStyle = ComboBoxStyle.DropDownList
        cboProjectAlreadyConverted.Font = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        cboProjectAlreadyConverted.Items.AddRange(New Object() {"Pause to Review Potential Problems", "Convert if No Medium Severity Problems or Greater Found", "Convert if No High Severity Problems or Greater Found", "Convert if No Critical Severity Problems Found"})
        cboProjectAlreadyConverted.Location = New Point(3, 3)
        cboProjectAlreadyConverted.Name = "cboProjectAlreadyConverted"
        cboProjectAlreadyConverted.Size = New Size(235, 21)
        cboProjectAlreadyConverted.TabIndex = 7
        '
        'flpButtons
        '
        flpButtons.AutoSize = True
        flpButtons.Controls.Add(btnConvertAgain)
        flpButtons.Controls.Add(btnShowPrevious)
        flpButtons.Controls.Add(btnDontConvert)
        flpButtons.Location = New Point(3, 64)
        flpButtons.Margin = New Padding(3, 8, 3, 3)
        flpButtons.Name = "flpButtons"
        flpButtons.Size = New Size(334, 29)
        flpButtons.TabIndex = 11
        flpButtons.WrapContents = False
        '
        'flpMain
        '
        flpMain.AutoSize = True
        flpMain.AutoSizeMode = AutoSizeMode.GrowAndShrink
        flpMain.Controls.Add(tlpMessage)
        flpMain.Controls.Add(flpButtons)
        flpMain.Controls.Add(FlowLayoutPanel1)
        flpMain.Controls.Add(flpComboBox)
        flpMain.Dock = DockStyle.Fill
        flpMain.FlowDirection = FlowDirection.TopDown
        flpMain.Location = New Point(0, 0)
        flpMain.Name = "flpMain"
        flpMain.Size = New Size(351, 280)
        flpMain.TabIndex = 13
        '
        'tlpMessage
        '
        tlpMessage.ColumnCount = 2
        tlpMessage.ColumnStyles.Add(New ColumnStyle())
        tlpMessage.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        tlpMessage.Controls.Add(pbHeader, 0, 0)
        tlpMessage.Controls.Add(lblMessage, 1, 0)
        tlpMessage.Location = New Point(3, 8)
        tlpMessage.Margin = New Padding(3, 8, 3, 3)
        tlpMessage.Name = "tlpMessage"
        tlpMessage.RowCount = 1
        tlpMessage.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
        tlpMessage.Size = New Size(334, 45)
        tlpMessage.TabIndex = 22
        '
        'FlowLayoutPanel1
        '
        FlowLayoutPanel1.AutoSize = True
        FlowLayoutPanel1.FlowDirection = FlowDirection.TopDown
        FlowLayoutPanel1.Location = New Point(3, 99)
        FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        FlowLayoutPanel1.Size = New Size(0, 0)
        FlowLayoutPanel1.TabIndex = 14
        '
        'flpComboBox
        '
        flpComboBox.AutoSize = True
        flpComboBox.Controls.Add(cboProjectAlreadyConverted)
        flpComboBox.Location = New Point(3, 105)
        flpComboBox.Margin = New Padding(3, 3, 3, 8)
        flpComboBox.Name = "flpComboBox"
        flpComboBox.Size = New Size(241, 27)
        flpComboBox.TabIndex = 21
        '
        'frmAlreadyConverted
        '
        AutoScaleBaseSize = New Size(5, 13)
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        CancelButton = btnDontConvert
        ClientSize = New Size(351, 280)
        ControlBox = False
        Controls.Add(flpMain)
        FormBorderStyle = FormBorderStyle.FixedDialog
        Name = "frmAlreadyConverted"
        StartPosition = FormStartPosition.CenterScreen
        Text = "Project Already Converted"
        CType(pbHeader, ComponentModel.ISupportInitialize).EndInit()
        flpButtons.ResumeLayout(False)
        flpButtons.PerformLayout()
        flpMain.ResumeLayout(False)
        flpMain.PerformLayout()
        tlpMessage.ResumeLayout(False)
        tlpMessage.PerformLayout()
        flpComboBox.ResumeLayout(False)
        ResumeLayout(False)
        PerformLayout()

    End Sub

End Class
