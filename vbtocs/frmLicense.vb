Imports System.IO

''' <summary>
''' Shows the licence agreement, read from license.txt beside the program.
''' </summary>
Public Class frmLicense
    Private Const LICENSE_FILE_NAME As String = "license.txt"

    ''' <summary>
    ''' For reading only: the text can't be changed and the one button closes the window.
    ''' </summary>
    Public Sub ViewMode()
        txtLicense.ReadOnly = True
        btnClose.Text = "Close"
        Me.AcceptButton = btnClose
    End Sub

    Private Sub frmLicense_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim fileName As String = Path.Combine(Application.StartupPath, LICENSE_FILE_NAME)
            If File.Exists(fileName) Then
                txtLicense.Text = File.ReadAllText(fileName)
            Else
                txtLicense.Text = "The license agreement (" & fileName & ") was not found."
            End If
            txtLicense.SelectionStart = 0
            txtLicense.SelectionLength = 0
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
