''' <summary>
''' Asks what to do about a file that could not be read or written. The choice is left in the shared
''' FileErrorAction, which the callers read after ShowDialog.
''' </summary>
Public Class frmFileError

    Public Shared FileErrorAction As FileErrorType = FileErrorType.Abort

    Public Property Title As String
        Get
            Return Me.Text
        End Get
        Set(value As String)
            Me.Text = value
        End Set
    End Property

    Public Property Message As String
        Get
            Return lblMessage.Text
        End Get
        Set(value As String)
            lblMessage.Text = value
        End Set
    End Property

    Private Sub Choose(ByVal action As FileErrorType)
        FileErrorAction = action
        Me.Close()
    End Sub

    Private Sub btnAbort_Click(sender As Object, e As EventArgs) Handles btnAbort.Click
        Choose(FileErrorType.Abort)
    End Sub

    Private Sub btnRetry_Click(sender As Object, e As EventArgs) Handles btnRetry.Click
        Choose(FileErrorType.Retry)
    End Sub

    Private Sub btnIgnore_Click(sender As Object, e As EventArgs) Handles btnIgnore.Click
        Choose(FileErrorType.Ignore)
    End Sub

    Private Sub btnAlwaysIgnore_Click(sender As Object, e As EventArgs) Handles btnAlwaysIgnore.Click
        Choose(FileErrorType.AlwaysIgnore)
    End Sub

End Class
