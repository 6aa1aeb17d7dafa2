' Provides the dialog for adding or editing one string substitution rule that is shown as a row in
' a ListView. The caller sets IsAdd, ListView and ListViewItem before showing the form. In edit
' mode, Load copies the StringReplacement from the row's Tag into the controls. OK validates the
' input, writes the controls into a StringReplacement through PopulateSrFromScreen, and then adds
' a new row or refreshes the existing one. The test link applies the rule to sample text without
' saving it.
Imports System.Text.RegularExpressions

Public Class frmStringSubstitution
    ''' <summary>
    ''' In add mode only ListView is used. In edit mode only ListViewItem is used, and its Tag must
    ''' hold a StringReplacement.
    ''' </summary>
    Public IsAdd As Boolean
    Public ListView As ListView, ListViewItem As ListViewItem
    Private Sub frmStringSubstitution_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If IsAdd Then
                Me.Text = "Add String Substitution"
            Else
                Me.Text = "Edit String Substitution"
                ' The controls are filled from the object held in the Tag, so that OK can later
                ' write the changes back into that same object.
                Dim sr As StringReplacement = CType(ListViewItem.Tag, StringReplacement)
                cboSearchType.Text = sr.SearchType
                cboVBCS.Text = sr.VbCs
                txtFind.Text = sr.Find
                txtReplace.Text = sr.Replace
                chkActive.Checked = sr.IsActive
                chkIncludeComments.Checked = sr.IncludeComments
                chkIncludeStringLiterals.Checked = sr.IncludeStringLiterals
                chkMatchCase.Checked = sr.MatchCase
                chkMatchWord.Checked = sr.MatchWord
                chkSearchWebFiles.Checked = sr.SearchWebFiles
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            If txtFind.Text.Trim = "" Then
                MsgBox("Find Expression must be entered", MsgBoxStyle.Critical, "Error Creating String Substitution")
                Exit Sub
            End If
            If txtReplace.Text.Trim = "" Then
                MsgBox("Replacement string must be entered", MsgBoxStyle.Critical, "Error Creating String Substitution")
                Exit Sub
            End If
            ' The pattern is checked by running it once on a fixed sample. A bad pattern throws,
            ' and the dialog stays open without saving anything.
            If cboSearchType.Text = "Regular expression" Then
                Try
                    Regex.Match("test", txtFind.Text)
                Catch ex As Exception
                    MsgBox("Syntax error in regular expression", MsgBoxStyle.Critical, "Error Creating String Substitution")
                    Exit Sub
                End Try
            End If
            Dim sr As StringReplacement
            If IsAdd Then
                sr = New StringReplacement
            Else
                ' In edit mode the existing object is changed in place, and UpdateListViewItem
                ' then refreshes how the row is displayed.
                sr = CType(ListViewItem.Tag, StringReplacement)
            End If
            PopulateSrFromScreen(sr)
            If IsAdd Then
                ListView.Items.Add(sr.CreateListViewItem)
            Else
                sr.UpdateListViewItem(ListViewItem)
            End If
            Me.Close()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Shared by OK and the test link, so both read exactly the same settings from the screen.
    ''' </summary>
    Private Sub PopulateSrFromScreen(ByRef sr As StringReplacement)
        sr.SearchType = cboSearchType.Text
        sr.VbCs = cboVBCS.Text
        sr.Find = txtFind.Text
        sr.Replace = txtReplace.Text
        sr.IsActive = chkActive.Checked
        sr.IncludeComments = chkIncludeComments.Checked
        sr.IncludeStringLiterals = chkIncludeStringLiterals.Checked
        sr.MatchCase = chkMatchCase.Checked
        sr.MatchWord = chkMatchWord.Checked
        sr.SearchWebFiles = chkSearchWebFiles.Checked
    End Sub

    Private Sub cboSearchType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSearchType.SelectedIndexChanged
        ' Only the regular-expression choice disables Match case. Any text outside these three
        ' cases leaves the checkbox as it was.
        Select Case cboSearchType.Text
            Case "Plain text"
                chkMatchCase.Enabled = True
            Case "Wildcards(VB Like syntax)"
                chkMatchCase.Enabled = True
            Case "Regular expression"
                chkMatchCase.Enabled = False
        End Select
    End Sub

    Private Sub txtBefore_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtBefore.MouseClick
        ' On the first click the placeholder text is cleared and the normal text colour is
        ' restored. Text the user has typed is left untouched.
        If txtBefore.Text = "(Place sample code here and press ""test"")" Then
            txtBefore.Text = ""
            txtBefore.ForeColor = Color.Black
        End If
    End Sub

    Private Sub llTest_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llTest.LinkClicked
        Try
            ' A new object is used here, so testing never changes the saved rule.
            Dim sr As New StringReplacement
            PopulateSrFromScreen(sr)
            Dim arrBefore As New ArrayList
            ' The sample is split on CRLF, so each line is handled as its own list entry.
            For Each s As String In Split(txtBefore.Text, vbCrLf)
                arrBefore.Add(s)
            Next
            Dim count As Integer = DoStringReplacements(arrBefore, sr)
            txtAfter.Text = ""
            ' The output is read back from the same list after DoStringReplacements. Each line
            ' gets CRLF appended, so "a" and "b" come out as "a", CRLF, "b", CRLF.
            For Each s As String In arrBefore
                txtAfter.Text &= s & vbCrLf
            Next
            lblSubstitutionResults.Text = String.Format("{0} replacements made", count)
            lblSubstitutionResults.Visible = True
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
End Class
