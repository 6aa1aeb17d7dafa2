''' <summary>
''' Shown when the project being checked passes the trial limit of lines; checking then stops.
''' </summary>
Public Class frmTrialLimitExceeded

    Private Sub frmTrialLimitExceeded_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Fills the "{0}" placeholder of the designer text with the limit.
        lblMessage.Text = String.Format(lblMessage.Text, TrialLines)
        MouseNormal()
    End Sub

    Private Sub llPurchase_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llPurchase.LinkClicked
        BuyProgram()
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Me.Close()
    End Sub
End Class
