''' <summary>
''' Shown by OpenVsProject when the Visual Studio of the project's version is not installed; offers
''' to open the project file another way.
''' </summary>
Public Class frmVisualStudioNotFound
    Public Version As VisualStudioVersionEnum
    Public ProjectFileName As String

    Private Sub frmVisualStudioNotFound_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim vsName As String = "Visual Studio"
        If Version <> VisualStudioVersionEnum.Undetermined Then
            vsName = "Visual Studio " & Mid(Version.ToString, 3)
        End If
        lblMessage.Text = String.Format(lblMessage.Text, vsName)
        lblProjectFileName.Text = ProjectFileName
        MouseNormal()
    End Sub

    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
        StartFile(ProjectFileName)
        Me.Close()
    End Sub

    Private Sub btnNotepad_Click(sender As Object, e As EventArgs) Handles btnNotepad.Click
        OpenInNotepad("""" & ProjectFileName & """")
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
