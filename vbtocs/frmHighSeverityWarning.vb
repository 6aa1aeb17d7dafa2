''' <summary>
''' Asks whether to convert a project in which checking found critical or high severity problems.
''' </summary>
Public Class frmHighSeverityWarning
    ''' <summary>
    ''' Shared, so the caller reads the answer after the dialog closes. Closing the dialog any other
    ''' way than with Convert leaves it False.
    ''' </summary>
    Public Shared ShouldConvert As Boolean

    Private Sub frmHighSeverityWarning_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ShouldConvert = False
        SetLanguageName(lblMessage)
        MouseNormal()
    End Sub

    Private Sub btnConvert_Click(sender As Object, e As EventArgs) Handles btnConvert.Click
        ShouldConvert = True
        Me.Close()
    End Sub

    Private Sub btnDontConvert_Click(sender As Object, e As EventArgs) Handles btnDontConvert.Click
        ShouldConvert = False
        Me.Close()
    End Sub
End Class
