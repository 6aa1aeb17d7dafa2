Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tcOptions As System.Windows.Forms.TabControl
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents chkIsNothing As System.Windows.Forms.CheckBox
    Friend WithEvents chkChr As System.Windows.Forms.CheckBox
    Friend WithEvents chkLen As System.Windows.Forms.CheckBox
    Friend WithEvents chkUCase As System.Windows.Forms.CheckBox
    Friend WithEvents chkLCase As System.Windows.Forms.CheckBox
    Friend WithEvents chkLeft As System.Windows.Forms.CheckBox
    Friend WithEvents chkRight As System.Windows.Forms.CheckBox
    Friend WithEvents chkRTrim As System.Windows.Forms.CheckBox
    Friend WithEvents chkLTrim As System.Windows.Forms.CheckBox
    Friend WithEvents chkTrim As System.Windows.Forms.CheckBox
    Friend WithEvents chkMid As System.Windows.Forms.CheckBox
    Friend WithEvents chkReplace As System.Windows.Forms.CheckBox
    Friend WithEvents chkSplit As System.Windows.Forms.CheckBox
    Friend WithEvents chkJoin As System.Windows.Forms.CheckBox
    Friend WithEvents chkMsgBox As System.Windows.Forms.CheckBox
    Friend WithEvents llSelectAllVBNamespace As System.Windows.Forms.LinkLabel
    Friend WithEvents llSelectNoneVBNamespace As System.Windows.Forms.LinkLabel
    Friend WithEvents tpGeneral As System.Windows.Forms.TabPage
    Friend WithEvents tpVBNamespace As System.Windows.Forms.TabPage
    Friend WithEvents btlClose As System.Windows.Forms.Button
    Friend WithEvents chkUBound As System.Windows.Forms.CheckBox
    Friend WithEvents chkLBound As System.Windows.Forms.CheckBox
    Friend WithEvents chkIIF As System.Windows.Forms.CheckBox
    Friend WithEvents tpWith As System.Windows.Forms.TabPage
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblWithCode As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents chkWithUnknown As CheckBox
    Friend WithEvents chkWithMethod As CheckBox
    Friend WithEvents chkWithProperty As CheckBox
    Friend WithEvents chkWithVariable As CheckBox
    Friend WithEvents chkPlusPlus As CheckBox
    Friend WithEvents chkMinusMinus As CheckBox
    Friend WithEvents chkCreateTempForRef As CheckBox
    Friend WithEvents chkDeadCode As CheckBox
    Friend WithEvents chkChangeByRefToByVal As CheckBox
    Friend WithEvents chkNonStaticInitializers As CheckBox
    Friend WithEvents Label6 As Label
    Friend WithEvents cboVbCrLf As ComboBox
    Friend WithEvents chkMissingXmlComment As CheckBox
    Friend WithEvents flpGeneral As FlowLayoutPanel
    Friend WithEvents ColorDialog1 As ColorDialog
    Friend WithEvents udNbrParallelProcesses As NumericUpDown
    Friend WithEvents tpCSharpIndentation As TabPage
End Class
