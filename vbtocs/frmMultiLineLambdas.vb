Public Class frmMultiLineLambdas
    Public ProjectId As Integer

    Public Sub New(ByVal projectIdValue As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.ProjectId = projectIdValue
    End Sub

    ''' <summary>
    ''' Runs on first show, so ProjectId is already set by the constructor.
    ''' </summary>
    Private Sub frmMultiLineLambdas_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        LoadMlls()

    End Sub


    Private Sub LoadMlls()
    End Sub

End Class
