' Shows one compiler error's source line and its line numbers, then lists every error recorded on
' the same project, file and target line number, one row per pass in pass order. Each row keeps
' its error Id in Tag, and double-clicking a row opens frmCompilerErrorFix for that Id.
Imports ReportListView

Public NotInheritable Class frmLineFixHistory
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(ByVal compilerErrorId As Integer)
        Me.New
        SetLanguageName(lblTargetLineNbr)
        SetLanguageName(chTargetLineAfter)
        SetLanguageName(chTargetLineBefore)
        ' The first row's columns follow the SELECT order: 0 is VBLineText, 1 is VBLineNbr and 2
        ' is LineNbr.
        Dim strSQL As String = "SELECT VBLineText, VBLineNbr, LineNbr FROM CompilerError WHERE Id = " & compilerErrorId
        Dim row As DataRow = ExecSqlReturnFirstRow(strSQL)
        lblVbLineText.Text = CType(row(0), String)
        lblVbLineNbr.Text = CType(row(1), String)
        lblCsLineNbr.Text = CType(row(2), String)
        ' A bound of 6 gives seven slots, indices 0 to 6, one for each of row(1) through row(7)
        ' below.
        Dim values(6) As String
        Dim lvi As ListViewItem = New ListViewItem(values)
        ' The self-join pairs the chosen error (ce) with every error (ce2) that shares its
        ' project, file and line number, including the chosen error itself.
        strSQL = "SELECT ce2.Id, ce2.PassNbr, ce2.ErrorNumber, ce2.ErrorText, ce2.BeforeLineText, ce2.AfterLineText, ce2.NbrUsedLines, ce2.NbrAvailableLines" & _
        " FROM compilererror AS ce, compilererror AS ce2" & _
        " WHERE ce.Id = " & compilerErrorId & _
        " And ce.projectid = ce2.projectid" & _
        " And ce.fileid = ce2.fileid" & _
        " And ce.linenbr = ce2.linenbr" & _
        " ORDER BY ce2.passnbr"
        For Each row In ExecSqlReturnDataRows(strSQL)
            values(0) = CType(row(1), String)
            values(1) = CType(row(2), String)
            values(2) = CType(row(3), String)
            values(3) = CType(row(4), String)
            values(4) = CType(row(5), String)
            values(5) = CType(row(6), String)
            values(6) = CType(row(7), String)
            lvi = New ListViewItem(values)
            ' Id is column 0 and is not displayed, so it is kept in Tag for the double-click
            ' handler to read back.
            lvi.Tag = CType(row(0), Integer)
            ' Slots 3 and 4 hold BeforeLineText and AfterLineText, so a row is highlighted only
            ' when the line changed after trimming.
            If Trim(values(3)) <> Trim(values(4)) Then
                lvi.BackColor = Color.Salmon
            End If
            lvErrors.Items.Add(lvi)
        Next
    End Sub

    ' Invoke the error fix dialog for the given error
    Private Sub lvErrors_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvErrors.DoubleClick
        Try
            Dim lvi As ListViewItem = lvErrors.SelectedItem
            If lvi Is Nothing Then
                Return
            End If
            Dim id As Integer = CType(lvi.Tag, Integer)
            ' An Id of 0 opens no fix dialog.
            If id = 0 Then
                Return
            End If
            Dim f As New frmCompilerErrorFix(id)
            f.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    
End Class
