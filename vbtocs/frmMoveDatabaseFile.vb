' Copies the program's database file to a path typed on this form and switches the program to use
' the copy. The copy closes the database first and overwrites an existing target only after the
' user confirms. It then stores the new location in the settings and reopens the database from
' there, showing each step in the status label.
Imports System.IO

Public Class frmMoveDatabaseFile
    Private Sub frmMoveDatabaseFile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            txtFrom.Text = DatabaseFileName()
            txtTo.Text = ""
            Status("")
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Try
            Dim frompath As String = txtFrom.Text
            Dim topath As String = txtTo.Text
            If File.Exists(topath) Then
                If MsgBox(String.Format("Warning - existing file {0} will be overwritten.  Do you want to continue?", topath), MsgBoxStyle.YesNo, "Target File Already Exists") = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If

            Status("Closing Database")
            CloseDatabase()
            Status("Copying Database")
            Try
                File.Copy(frompath, topath, True)
            Catch
                OpenDatabase()
                Throw
            End Try

            ' Removing the file name leaves the folder, so 'D:\data\vbtocs2.mdb' becomes
            ' 'D:\data\'; a target with any other file name is stored whole.
            ApplicationSettings.DatabaseLocation = Replace(topath, "vbtocs2.mdb", "")
            ApplicationSettings.SaveSettings()
            Status("Opening new database")
            OpenDatabase()
            Status("Copy complete and using database in new location")
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub Status(ByVal msg As String)
        lblStatus.Text = msg
        ' DoEvents lets the label repaint while the close, copy and open steps hold the UI thread.
        Application.DoEvents()
    End Sub

    Private Sub llReverse_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llReverse.LinkClicked
        Dim old As String = txtFrom.Text
        txtFrom.Text = txtTo.Text
        txtTo.Text = old
    End Sub
End Class
