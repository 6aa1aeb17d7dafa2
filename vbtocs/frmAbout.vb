Public Class frmAbout

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLicense.Click
        Dim objLicense As New frmLicense
        ' ViewMode is called before Show so the license form is set up before it appears, and it
        ' opens non-modally.
        objLicense.ViewMode()
        objLicense.Show()
    End Sub

    Private Sub frmAbout_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Activated fires on every focus return, so a registration change made elsewhere shows the
        ' next time this dialog is activated.
        Me.Text = "About " & Program
        Me.lblVersion.Text = Program & ", Version " & ProgramVersion
        Me.lblVersion.Refresh()
        Me.lblVsVersions.Text = VisualStudioVersions
        Me.lblDotNetFrameworks.Text = DotNetVersions
        If ApplicationSettings.Registered Then
            Me.lblRegistration.Text = ApplicationSettings.Name & vbCrLf & ApplicationSettings.OrganizationName
        Else
            Me.lblRegistration.Text = "*** FREE VERSION ***"
        End If
    End Sub

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim txt As String
        Dim startYear As Integer = Year(Now)
        If startYear < 2004 OrElse startYear > 2100 Then
            startYear = 2020    'Defaults to 2020
        End If
        txt = String.Format("Copyright LorneRex, 2004 - {0}", startYear)
        Me.lblCopyright.Text = txt
    End Sub
End Class
