''' <summary>
''' Asks whether to open a converted C# project that still has compiler errors.
''' </summary>
Public Class frmCompilerErrorWarning
    ''' <summary>
    ''' Shared, so the caller reads the answer after the dialog closes. Closing the dialog any other
    ''' way than with Open leaves it False.
    ''' </summary>
    Public Shared ShouldOpen As Boolean

    Private Sub frmCompilerErrorWarning_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ShouldOpen = False
        SetLanguageName(Me)
        SetLanguageName(lblTitle)
        SetLanguageName(lblMessage)
        MouseNormal()
    End Sub

    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
        ShouldOpen = True
        Me.Close()
    End Sub

    Private Sub btnDontOpen_Click(sender As Object, e As EventArgs) Handles btnDontOpen.Click
        ShouldOpen = False
        Me.Close()
    End Sub
End Class
