' Shows one project's compiler error records as a filterable list of line fixes, with before and
' after text for each. Three category lists (pass number, error number and file name) each show
' their distinct values with counts, plus a leading "All" row. Picking a value in one list
' rebuilds the other two under the combined filter and then reloads the main list. The
' loadingCategory flag stops the selection handlers from reacting while lists are rebuilt or
' selected in code. Rows whose before and after text differ are colored, can be limited to changed
' rows only, and can be capped in number; context menu actions either trim the list in memory or
' reload it around one line.
Option Strict Off
Option Explicit On
Public Class frmAllLineFixes
    ''' <summary>
    ''' Marks changed rows, and is also the test later used to find unchanged rows for removal, so
    ''' both uses rely on this one value.
    ''' </summary>
    Dim CHANGE_COLOR = Color.LightGreen
    Dim projectId As Integer
    ''' <summary>
    ''' While True, the three SelectedIndexChanged handlers exit at once, so selecting or clearing
    ''' items in code does not set off a chain of reloads.
    ''' </summary>
    Dim loadingCategory As Boolean = False
    Dim showChangedLinesOnly As Boolean = False

    Public Sub New(projectId As Integer)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.projectId = projectId
        ' Must run before LoadAllLineFixes, which selects Items(0) of each list and expects it to
        ' be the "All" row that LoadCategory adds.
        LoadCategories()

        lvErrorNbr.EnableColumnSorting()
        lvFileName.EnableColumnSorting()
        lvPassNbr.EnableColumnSorting()
        lvErrors.EnableColumnSorting()

        LoadAllLineFixes()
    End Sub
    Private Sub LoadCategories()
        LoadCategory("PassNbr", lvPassNbr, "")
        LoadCategory("ErrorNumber", lvErrorNbr, "")
        LoadCategory("FileName", lvFileName, "")
    End Sub
    Private Sub Status(msg As String)
        ToolStripStatusLabel1.Text = msg
    End Sub
    ''' <summary>
    ''' The whereClause is either empty or starts with " and", as WhereClause builds it. For
    ''' example, PassNbr groups 1 (count 3) and 2 (count 5) give the rows All 8, 1 3 and 2 5. The
    ''' earlier selection is restored by matching text, so a value that drops out of the new results
    ''' leaves nothing selected.
    ''' </summary>
    Private Sub LoadCategory(columnName As String, lv As ListView, Optional whereClause As String = "")

        loadingCategory = True
        Dim dtrs As DataRowCollection = ExecSqlReturnDataRows("select " & columnName & ", Count(*) as Cnt from compilererror where projectId = " & projectId & " " & whereClause & " group by " & columnName & " order by " & columnName)
        Dim selectedText = ""
        ' Read before Clear, because clearing the items also drops the selection.
        If lv.SelectedItems.Count > 0 Then selectedText = lv.SelectedItems(0).Text

        lv.Items.Clear()
        ' The counts are totalled first so that the "All" row, which is added before the other
        ' rows, can show the sum.
        Dim totCnt = 0
        For Each dr As DataRow In dtrs
            Dim cnt As Integer = dr(1)
            totCnt += cnt
        Next

        Dim li As New ListViewItem("All")
        li.SubItems.Add(totCnt.ToString)
        li.BackColor = Color.LightYellow

        lv.Items.Add(li)
        If selectedText = "All" Then
            li.Selected = True
            li.EnsureVisible()
        End If

        For Each dr As DataRow In dtrs
            Dim category As String = dr(0)
            Dim cnt As Integer = dr(1)

            Dim li2 As New ListViewItem(category)
            li2.SubItems.Add(cnt.ToString)
            lv.Items.Add(li2)

            If selectedText = li2.Text Then
                li2.Selected = True
                li2.EnsureVisible()
            End If
        Next
        loadingCategory = False
    End Sub
    ''' <summary>
    ''' A non-empty customWhereClause replaces the category filter completely. It must start with
    ''' "and", because it is appended after the projectId condition.
    ''' </summary>
    Private Sub LoadLineFixes(Optional customWhereClause As String = "")

        MouseBusy()
        Dim s As String
        s = customWhereClause
        If s = "" Then s = WhereClause()

        Dim q As String = "SELECT ce2.Id, ce2.PassNbr, ce2.ErrorNumber, ce2.ErrorText, ce2.BeforeLineText, ce2.AfterLineText, ce2.NbrUsedLines, ce2.NbrAvailableLines," &
                           " ce2.FileName, ce2.LineNbr, ce2.vblinetext, ce2.vblinenbr" &
                           " FROM compilererror AS ce2 WHERE projectId = " & projectId & " " & s &
                           " ORDER BY ce2.passnbr, ce2.filename, ce2.linenbr, ce2.ErrorNumber"

        ' The indexes are the list columns. Later code reads file name from column 3, VB line
        ' number from column 4 and C# line number from column 6.
        Dim vals(10) As String
        lvErrors.SuspendLayout()
        lvErrors.Items.Clear()
        Dim li As ListViewItem
        Dim rowCnt = 0
        Dim maxLines = Integer.MaxValue
        If chkLimitLines.Checked AndAlso IsNumeric(txtLines.Text) Then
            maxLines = CInt(txtLines.Text)
        End If

        For Each dr As DataRow In ExecSqlReturnDataRows(q)
            Dim changed = False
            vals(0) = dr(1)
            vals(1) = dr(2)
            vals(2) = dr(3) 'error description
            vals(3) = dr(8) 'filename
            vals(4) = dr(11) 'vb line nbr
            vals(5) = dr(10) 'vb line text
            vals(6) = dr(9) 'cs line nbr
            vals(7) = dr(4) 'before
            vals(8) = dr(5) 'after
            vals(9) = dr(6) 'nbr used 
            vals(10) = dr(7) 'nbr avail

            ' Keeps only the text after the last backslash, so "a\b\c.cs" becomes "c.cs"; a name
            ' with no backslash is kept as it is.
            Dim bslashes As String() = Split(vals(3), "\")
            vals(3) = bslashes(UBound(bslashes))
            li = New ListViewItem(vals)
            ' The record Id is kept here so a double-click can open that exact record.
            li.Tag = CInt(dr(0))

            ' The values are trimmed before comparing, so a difference in surrounding spaces alone
            ' does not mark a row as changed.
            If Trim(vals(7)) <> Trim(vals(8)) Then
                li.BackColor = CHANGE_COLOR
                changed = True
            End If

            If showChangedLinesOnly And Not changed Then
                'dont add this one
            Else
                lvErrors.Items.Add(li)
                rowCnt += 1
            End If
            ' rowCnt counts only rows actually added. With a limit of 50 and changed-only on,
            ' loading stops after 50 changed rows, and non-numeric limit text means no limit.
            If rowCnt >= maxLines Then Exit For
        Next
        lvErrors.ResumeLayout()
        ToolStripStatusLabel1.Text = $"{lvErrors.Items.Count} error fixes loaded"
        MouseNormal()
    End Sub

    Private Sub LoadAllLineFixes()
        ' The flag keeps each of the three "All" selections below from firing its own reload, so
        ' only the single load at the end runs. That load uses WhereClause, which adds no filter
        ' when every list is on "All".
        loadingCategory = True
        lvPassNbr.SelectedItems.Clear()
        lvPassNbr.Items(0).Selected = True

        lvFileName.SelectedItems.Clear()
        lvFileName.Items(0).Selected = True

        lvErrorNbr.SelectedItems.Clear()
        lvErrorNbr.Items(0).Selected = True
        loadingCategory = False

        LoadLineFixes()
    End Sub
    Private Sub lvErrors_DoubleClick(sender As Object, e As EventArgs) Handles lvErrors.DoubleClick
        Try
            Dim li As ListViewItem = lvErrors.SelectedItem()
            If li Is Nothing Then Exit Sub
            Dim compilerErrorId As Integer = li.Tag
            ' Rows without a valid Id (0) are ignored.
            If compilerErrorId = 0 Then Exit Sub
            Dim frm As New frmCompilerErrorFix(compilerErrorId)
            frm.Show()

        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

    Private Sub ShowOnlyCurrentFileToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Try
            If lvErrors.SelectedItems.Count = 0 Then Exit Sub
            Dim lvi = lvErrors.SelectedItem
            If lvi Is Nothing Then Exit Sub
            MouseBusy()
            ToolStripStatusLabel1.Text = "Deleting..."
            ' Lets the status text paint before the loop.
            Application.DoEvents()
            Dim vbFileName = lvi.SubItems(3).Text
            Dim itemsToDelete As New List(Of ListViewItem)
            ' Rows are collected first and removed afterwards, because removing items while
            ' enumerating Items would break the loop. This only filters in memory, so the next
            ' reload brings the rows back.
            For Each lvi In lvErrors.Items
                If lvi.SubItems(3).Text <> vbFileName Then
                    itemsToDelete.Add(lvi)
                End If
            Next
            DeleteListViewItems(itemsToDelete)
            MouseNormal()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub ShowOnlyLinesCloseToThisOneToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowOnlyLinesCloseToThisOneToolStripMenuItem.Click
        Try
            If lvErrors.SelectedItems.Count = 0 Then Exit Sub
            Dim lvi = lvErrors.SelectedItem
            If lvi Is Nothing Then Exit Sub
            Dim fileName = lvi.SubItems(3).Text
            ' The text is converted to Integer implicitly; text that is not a number throws and
            ' goes to HandleException.
            Dim csLineNbr As Integer = lvi.SubItems(6).Text
            OnlyShowLinesCloseTo(fileName, csLineNbr)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    Sub OnlyShowLinesCloseTo(fileName As String, csLineNbr As Integer)
        Try
            Dim s = "and filename like " & SqlString("%\" & fileName) & " and linenbr between " & csLineNbr - 10 & " and " & csLineNbr + 10 & " "
            LoadLineFixes(s)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub ShowOnlyFixesWhichChangedTargetLinesToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Try
            If lvErrors.SelectedItems.Count = 0 Then Exit Sub
            Dim lvi = lvErrors.SelectedItem
            If lvi Is Nothing Then Exit Sub
            MouseBusy()
            ToolStripStatusLabel1.Text = "Deleting..."
            Application.DoEvents()
            Dim vbFileName = lvi.SubItems(3).Text
            Dim vbLineNumber = CInt(lvi.SubItems(4).Text)
            Dim itemsToDelete As New List(Of ListViewItem)
            For Each lvi In lvErrors.Items
                ' Row color is the only marker of change here, so this depends on LoadLineFixes
                ' having set CHANGE_COLOR.
                If lvi.BackColor <> CHANGE_COLOR Then
                    itemsToDelete.Add(lvi)
                End If
            Next
            DeleteListViewItems(itemsToDelete)
            MouseNormal()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub DeleteListViewItems(items As List(Of ListViewItem))
        lvErrors.SuspendLayout()

        For Each lvi In items
            lvErrors.Items.Remove(lvi)
        Next
        lvErrors.ResumeLayout()
        lvErrors.Refresh()

        ToolStripStatusLabel1.Text = $"{items.Count} error fixes deleted, {lvErrors.Items.Count} remaining"

    End Sub

    Private Sub btnLoadAll_Click(sender As Object, e As EventArgs) Handles btnLoadAll.Click
        LoadAllLineFixes()
    End Sub

    ''' <summary>
    ''' Only the other two lists are rebuilt, so this list keeps its own selection. LoadCategory
    ''' sets loadingCategory while it re-selects items, so those selections do not fire these
    ''' handlers again.
    ''' </summary>
    Private Sub lvPassNbr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvPassNbr.SelectedIndexChanged
        If loadingCategory Then Exit Sub
        LoadCategory("ErrorNumber", lvErrorNbr, WhereClause())
        LoadCategory("FileName", lvFileName, WhereClause())
        LoadLineFixes()
    End Sub
    Private Sub lvErrorNbr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvErrorNbr.SelectedIndexChanged
        If loadingCategory Then Exit Sub
        LoadCategory("PassNbr", lvPassNbr, WhereClause())
        LoadCategory("FileName", lvFileName, WhereClause())
        LoadLineFixes()
    End Sub
    Private Sub lvFileName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvFileName.SelectedIndexChanged
        If loadingCategory Then Exit Sub
        LoadCategory("PassNbr", lvPassNbr, WhereClause())
        LoadCategory("ErrorNumber", lvErrorNbr, WhereClause())
        LoadLineFixes()
    End Sub
    Private Function SelectedPassNbr() As String
        If lvPassNbr.SelectedItems.Count = 0 Then Return ""
        Dim li = lvPassNbr.SelectedItems(0)
        If li Is Nothing Then Return ""
        Return li.Text
    End Function
    Private Function SelectedErrorCode() As String
        If lvErrorNbr.SelectedItems.Count = 0 Then Return ""
        Dim li = lvErrorNbr.SelectedItems(0)
        If li Is Nothing Then Return ""
        Return li.Text
    End Function
    Private Function SelectedFileName() As String
        If lvFileName.SelectedItems.Count = 0 Then Return ""
        Dim li = lvFileName.SelectedItems(0)
        If li Is Nothing Then Return ""
        Return li.Text
    End Function

    ''' <summary>
    ''' Skips any list set to "All" or with nothing selected. For example, pass 2, a chosen error
    ''' and file "All" give " and  passNbr=2 and ErrorNumber=" followed by the quoted code. The pass
    ''' number is added without quotes, while the other two go through SqlString; the result is
    ''' empty when no filter applies.
    ''' </summary>
    Private Function WhereClause() As String
        Dim s As String = ""
        Dim passNbr = SelectedPassNbr()
        If passNbr <> "All" And passNbr <> "" Then s = s & " passNbr=" & passNbr
        Dim errorCode = SelectedErrorCode()
        If errorCode <> "All" And errorCode <> "" Then
            If s <> "" Then s = s & " and"
            s = s & " ErrorNumber=" & SqlString(errorCode)
        End If
        Dim fileName = SelectedFileName()
        If fileName <> "All" And fileName <> "" Then
            If s <> "" Then s = s & " and"
            s = s & " fileName=" & SqlString(fileName)
        End If
        If s <> "" Then s = " and " & s
        Return s
    End Function

    Private Sub chkLimitLines_CheckedChanged(sender As Object, e As EventArgs) Handles chkLimitLines.CheckedChanged
        If chkLimitLines.Checked Then
            txtLines.Enabled = True
        Else
            txtLines.Enabled = False
        End If
        ' Reloads so the new limit takes effect at once.
        LoadLineFixes()
    End Sub

    ''' <summary>
    ''' The flag is read by LoadLineFixes, which then skips rows whose trimmed before and after text
    ''' match.
    ''' </summary>
    Private Sub chkShowChanged_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowChanged.CheckedChanged
        If chkShowChanged.Checked Then
            showChangedLinesOnly = True
        Else
            showChangedLinesOnly = False
        End If
        LoadLineFixes()
    End Sub
End Class
