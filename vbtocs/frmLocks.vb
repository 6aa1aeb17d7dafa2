' Reads the lock log once, on the form's first activation, and lists each distinct line with how
' often it occurs and its share of all lines.
Imports ReportListView

Public Class frmLocks

    Private first As Boolean = True

    Private Sub frmLocks_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If Not first Then
        Else
            ' Clearing the flag means later activations do not append a second copy of the items.
            first = False
            PopulateLockList()
        End If
    End Sub

    Private Sub PopulateLockList()
        Dim logFile As New System.IO.StreamReader(LOCK_LOG)
        ' Turning CRLF into LF lets a single-character split handle both line endings. A trailing
        ' newline leaves an empty last entry, which is counted like any other line.
        Dim lines() As String = logFile.ReadToEnd.Replace(vbCrLf, vbLf).Split(CChar(vbLf))
        logFile.Close()
        Dim dict As New Dictionary(Of String, Integer)
        Dim total As Integer = 0
        For Each line As String In lines
            If Not dict.ContainsKey(line) Then
                dict.Add(line, 0)
            End If
            dict(line) += 1
            total += 1
        Next
        For Each key As String In dict.Keys
            Dim lvi As New ListViewItem(key)
            lvi.SubItems.Add(CStr(dict(key)))
            ' For example, a line seen 3 times among 12 gives 0.25, shown as a percentage.
            Dim pct As String = FormatPercent(dict(key) / total)
            lvi.SubItems.Add(pct)
            lvLocks.Items.Add(lvi)
        Next
        lvLocks.EnableColumnSorting()
        lvLocks.SetColors()
    End Sub

End Class
