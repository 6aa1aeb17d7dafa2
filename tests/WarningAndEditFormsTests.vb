Imports System.Windows.Forms
Imports vbtocs

''' <summary>
''' The forms that hand a value back to their caller: the Shared answers of the two warnings and
''' the type rows the two edit dialogs write.
''' </summary>
Public Class WarningAndEditFormsTests

    ''' <summary>
    ''' Controls.Find also searches nested containers, and indexing (0) throws when no control has
    ''' that name. PerformClick raises Click only on a button that can be selected, so each test
    ''' shows its form first.
    ''' </summary>
    Private Shared Sub Click(frm As Form, buttonName As String)
        CType(frm.Controls.Find(buttonName, True)(0), Button).PerformClick()
    End Sub

    Private Shared Sub SetText(frm As Form, controlName As String, text As String)
        frm.Controls.Find(controlName, True)(0).Text = text
    End Sub

    Private Shared Sub SelectItem(frm As Form, comboName As String, item As String)
        CType(frm.Controls.Find(comboName, True)(0), ComboBox).SelectedItem = item
    End Sub

    <Fact>
    Public Sub HighSeverityWarning_ShouldConvertOnlyWhenConvertIsPressed()
        Dim frm As New frmHighSeverityWarning
        frm.Show()
        Click(frm, "btnConvert")
        ' ShouldConvert is Shared and outlives the form. After this True, the next block checks
        ' that a new form closed without pressing Convert brings it back to False.
        Assert.True(frmHighSeverityWarning.ShouldConvert)

        frm = New frmHighSeverityWarning
        frm.Show()
        frm.Close()
        Assert.False(frmHighSeverityWarning.ShouldConvert)
    End Sub

    <Fact>
    Public Sub CompilerErrorWarning_ShouldOpenOnlyWhenOpenIsPressed()
        Dim frm As New frmCompilerErrorWarning
        frm.Show()
        Click(frm, "btnOpen")
        Assert.True(frmCompilerErrorWarning.ShouldOpen)

        frm = New frmCompilerErrorWarning
        frm.Show()
        ' This time the other button is pressed rather than the form closed, after the block above
        ' left ShouldOpen True.
        Click(frm, "btnDontOpen")
        Assert.False(frmCompilerErrorWarning.ShouldOpen)
    End Sub

    <Fact>
    Public Sub EditProblemType_OkWritesTheRowAndCancelDoesNot()
        StartupTests.UseTempSettings(registered:=False, expired:=False)
        ModOleDb.OpenDatabase()
        ' The enum value of the problem type serves as its Id in the ProblemType table.
        Dim id As Integer = ProblemTypes.Missing_Assembly

        Dim frm As New frmEditProblemType
        ' The id is set before Show, so it is in place when the form opens.
        frm.ProblemTypeId = id
        frm.Show()
        SetText(frm, "txtShortDescription", "Missing assembly reference")
        SetText(frm, "txtLongDescription", "The assembly #NAME# can't be found.")
        SelectItem(frm, "cboSeverity", "Low")
        Click(frm, "btnOk")

        Dim row As Hashtable = GetRow("ProblemType", id)
        Assert.Equal("Missing assembly reference", row("ShortDescription"))
        Assert.Equal("The assembly #NAME# can't be found.", row("LongDescription"))
        ' Both sides go through CInt, since the stored column value need not have the enum's type.
        Assert.Equal(CInt(ProblemSeverity.Low), CInt(row("ProblemSeverityId")))

        frm = New frmEditProblemType
        frm.ProblemTypeId = id
        frm.Show()
        SetText(frm, "txtShortDescription", "changed")
        Click(frm, "btnCancel")
        ' Cancel must leave the row as the OK above wrote it, so the expected text is the first
        ' edit, not "changed".
        Assert.Equal("Missing assembly reference", GetRow("ProblemType", id)("ShortDescription"))
    End Sub

    <Fact>
    Public Sub EditNoteType_OkWritesTheRow()
        StartupTests.UseTempSettings(registered:=False, expired:=False)
        ModOleDb.OpenDatabase()
        ' The lowest existing Id is used instead of a fixed one. An empty table gives a null here,
        ' which CInt cannot convert, so the test throws.
        Dim id As Integer = CInt(ExecSqlReturnDataRows("select min(Id) from ConversionNoteType")(0)(0))

        Dim frm As New frmEditNoteType
        frm.NoteTypeId = id
        frm.Show()
        SetText(frm, "txtShortDescription", "Edited note")
        SelectItem(frm, "cboSeverity", "Critical")
        Click(frm, "btnOk")

        Dim row As Hashtable = GetRow("ConversionNoteType", id)
        Assert.Equal("Edited note", row("ShortDescription"))
        Assert.Equal(CInt(ConversionNoteSeverity.Critical), CInt(row("ConversionNoteSeverityId")))
    End Sub

End Class
