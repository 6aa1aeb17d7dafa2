''' <summary>
''' Edits one CompilerErrorType row. On load it reads the row by ErrorTypeId, fills the text boxes,
''' turns the stored severity id into its description for the combo, and puts the count of matching
''' compilererror rows into the instances link. OK turns the chosen description back into an id and
''' writes all fields in one update. OK sets the shared OkPressed flag and Cancel clears it.
''' ErrorTypeId must be set before the form loads.
''' </summary>
Public Class frmEditErrorType
    Public ErrorTypeId As Integer
    ''' <summary>
    ''' Shared, so it reflects whichever instance of this form closed most recently, not each
    ''' instance separately.
    ''' </summary>
    Public Shared OkPressed As Boolean

    Private Sub frmEditErrorType_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ht = GetRow("CompilerErrorType", ErrorTypeId)

        txtErrorCode.Text = ht("ErrorCode")
        txtErrorMessage.Text = ht("ErrorMessage")
        txtWarningLevel.Text = ht("WarningLevel")
        txtUrl.Text = ht("URL")

        Dim severityId As Integer = ht("CompilerErrorSeverityId")
        Dim severityHt = GetRow("CompilerErrorSeverity", severityId)
        ' A missing severity row only warns, and loading goes on with the combo text unchanged.
        If severityHt Is Nothing Then
            MsgBox("Invalid compiler error severity: " & severityId)
        Else
            cboSeverity.Text = severityHt("Description")
        End If

        Dim instances = ExecSqlReturnFirstInt("select count(*) from compilererror where compilererrortypeid = " & ErrorTypeId, Nothing)
        ' The link's existing text serves as the format pattern, so a {0} in it receives the
        ' count.
        llInstances.Text = String.Format(llInstances.Text, instances)

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        OkPressed = False
        Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            Dim severityId = ExecSqlReturnFirstInt("select id from compilererrorseverity where description=" & SqlString(cboSeverity.Text.Trim), Nothing)

            ' Non-numeric warning-level text makes CInt throw, and the Catch then reports it while
            ' the form stays open with OkPressed unchanged.
            BasicExecuteSql(String.Format("update CompilerErrorType set CompilerErrorSeverityId = {0}, ErrorCode = {1}, ErrorMessage = {2}, URL = {3}, WarningLevel = {4} where Id = {5}", _
                                          severityId, SqlString(txtErrorCode.Text), SqlString(txtErrorMessage.Text), SqlString(txtUrl.Text), CInt(txtWarningLevel.Text.Trim), ErrorTypeId))
            OkPressed = True
            Close()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub llUrl_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llUrl.LinkClicked
        ' A blank or whitespace-only URL does nothing.
        If txtUrl.Text.Trim <> "" Then
            OpenWebPage(txtUrl.Text.Trim)
        End If
    End Sub

    Private Sub llInstances_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llInstances.LinkClicked
        Try
            Dim frm As New frmCompilerErrorsForType
            frm.ErrorTypeId = ErrorTypeId
            frm.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
End Class
