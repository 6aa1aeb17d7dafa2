Partial Class frmOptions
    Inherits System.Windows.Forms.Form


#Region "Windows Form Designer generated code "
    Friend WithEvents udNbrIndents As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents chkIndentBlockContents As System.Windows.Forms.CheckBox
    Friend WithEvents gbCSharpCodeIndent As System.Windows.Forms.GroupBox
    Friend WithEvents chkShowWhitespace As System.Windows.Forms.CheckBox
    Friend WithEvents splcCSharpIndentation As System.Windows.Forms.SplitContainer
    Friend WithEvents chkIndentOpeningClosingBraces As System.Windows.Forms.CheckBox
    Friend WithEvents chkIndentCaseLabels As System.Windows.Forms.CheckBox
    Friend WithEvents chkIndentCaseContents As System.Windows.Forms.CheckBox
    Friend WithEvents grpGotoLabels As System.Windows.Forms.GroupBox
    Friend WithEvents rbLabelsIndentNormally As System.Windows.Forms.RadioButton
    Friend WithEvents rbLabelsOneIndentationLess As System.Windows.Forms.RadioButton
    Friend WithEvents rbLabelsDontIndent As System.Windows.Forms.RadioButton
    Friend WithEvents tvOptions As System.Windows.Forms.TreeView
    Friend WithEvents pnlDetails As System.Windows.Forms.Panel
    Friend WithEvents flpBottom As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents splcOptions As System.Windows.Forms.SplitContainer
    Friend WithEvents lblLine As System.Windows.Forms.Label
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents splcCSharpBraces As System.Windows.Forms.SplitContainer
    Friend WithEvents rbSpaces As System.Windows.Forms.RadioButton
    Friend WithEvents rbTabs As System.Windows.Forms.RadioButton
    Friend WithEvents rbUseBracesWhenNecessary As System.Windows.Forms.RadioButton
    Friend WithEvents rbAlwaysUseBraces As System.Windows.Forms.RadioButton
    Friend WithEvents grpIndentTheFollowing As System.Windows.Forms.GroupBox
    Friend WithEvents tpProgramFlow As System.Windows.Forms.TabPage
    Friend WithEvents chkPromptIfVisualStudioNotFound As System.Windows.Forms.CheckBox
    Friend WithEvents cboFileErrorAction As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboAfterConverting As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboAfterChecking As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkPromptForAlreadyConverted As System.Windows.Forms.CheckBox
    Friend WithEvents gbWith As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkOpeningBraceNewLineControlBlocks As System.Windows.Forms.CheckBox
    Friend WithEvents chkOpeningBraceNewLineMethods As System.Windows.Forms.CheckBox
    Friend WithEvents chkOpeningBraceNewLineTypes As System.Windows.Forms.CheckBox
    Friend WithEvents FlowLayoutPanel3 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents chkNewLineElse As System.Windows.Forms.CheckBox
    Friend WithEvents chkNewLineCatch As System.Windows.Forms.CheckBox
    Friend WithEvents chkNewLineFinally As System.Windows.Forms.CheckBox
    Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents gbNewLines As System.Windows.Forms.GroupBox
    Friend WithEvents gbBracesInControlBlocks As System.Windows.Forms.GroupBox
#End Region
End Class
