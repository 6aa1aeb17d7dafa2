Public Class frmExpiredSubscription

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        'If the user hasn't entered a valid registration code, and they've clicked
        'Close, then that's an exit
        If Not ApplicationSettings.Registered Then
            ' Closing while still unregistered ends the whole program rather than returning to it.
            EndProgram()
            Exit Sub
        End If

        Me.Close()
    End Sub

    Private Sub btnRegister_Click(sender As Object, e As EventArgs) Handles btnRegister.Click
        Dim frm As New frmEnterRegistrationCode
        ' Modal, so the Registered check below runs only after this dialog closes.
        frm.ShowDialog()

        'If the user has successfully entered a registration code while they were here
        If ApplicationSettings.Registered Then
            Me.Close()
        End If
    End Sub

    Private Sub btnPurchase_Click(sender As Object, e As EventArgs) Handles btnPurchase.Click
        Call BuyProgram()
    End Sub
End Class
