Imports System.Windows.Forms
Imports vbtocs

''' <summary>
''' Developer > Evaluate Target Types: the form's Evaluate lists each line's expressions with the
''' C# type the engine gives them.
''' </summary>
Public Class EvaluateTargetTypesTests
    Implements IDisposable

    ''' <summary>
    ''' A temporary, unregistered and unexpired settings folder, deleted with its contents in
    ''' Dispose.
    ''' </summary>
    Private ReadOnly m_Folder As String = StartupTests.UseTempSettings(registered:=False, expired:=False)

    Public Sub New()
        ModCommon.DetectDotNetFrameworkVersionsInstalled()
        ApplicationSettings.IsSqlServer = False
        ' Each test opens the OleDb database rather than SQL Server; Dispose closes it and clears
        ' its location.
        Assert.True(ModOleDb.OpenDatabase())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ModOleDb.CloseDatabase()
        ApplicationSettings.DatabaseLocation = ""
        Directory.Delete(m_Folder, True)
    End Sub

    ''' <summary>
    ''' Puts the VB into the editor, clicks Evaluate on the tool strip and returns each list row as
    ''' its subitems joined by "|".
    ''' </summary>
    Private Shared Function Evaluate(frm As frmEvaluateTargetTypes, vb As String) As String()
        frm.Controls.Find("seVb", True)(0).Text = vb
        CType(frm.Controls.Find("ToolStrip1", True)(0), ToolStrip).Items("btnEvaluate").PerformClick()
        Return CType(frm.Controls.Find("lvLines", True)(0), ListView).Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToArray
    End Function

    <Fact>
    Public Sub EvaluateListsEachExpressionWithItsTargetTypeAndGuess()
        Dim frm As New frmEvaluateTargetTypes
        frm.Show()
        Try
            ' the editor's line ends may be LF or CR too
            Dim rows As String() = Evaluate(frm, "Dim n As Integer = 5" & vbCrLf & "Dim s = ""a"" & n" & vbLf & "x = Foo(1)")
            Assert.Equal({"1|5|System.Int32|False", "2|""a"" & n|string|False", "3|x|object|True", "3|Foo (1 )|object|True"}, rows)
            Assert.Empty(Evaluate(frm, ""))
        Finally
            frm.Close()
        End Try
    End Sub

End Class
