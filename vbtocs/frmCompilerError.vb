''' <summary>
''' One C# compiler error of a converted project, with its C# and VB.Net lines.
''' </summary>
Public Class frmCompilerError
    ''' <summary>
    ''' Set by the constructor; Load reads the CompilerError row by this key, and the fix history
    ''' link passes it on to frmLineFixHistory.
    ''' </summary>
    Private CompilerErrorId As Integer
    ''' <summary>
    ''' Taken from the row's CompilerErrorTypeId during Load, then handed to frmEditErrorType when
    ''' llErrorType is clicked; it stays 0 if the error row is not found.
    ''' </summary>
    Private ErrorTypeId As Integer
    ''' <summary>
    ''' Holds the trimmed URL of the error type; llUrl is shown only when this is not empty.
    ''' </summary>
    Private Url As String = ""

    Public Sub New(ByVal compilerErrorId As Integer)
        ' This call is required by the designer.
        InitializeComponent()
        Me.CompilerErrorId = compilerErrorId
    End Sub

    Private Sub frmCompilerError_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            SetLanguageName(Me)
            SetLanguageName(lblTargetLineNbr)
            ' GetRow gives Nothing when no row has this id; the labels below then keep their
            ' designer text and only the not-found message is shown.
            Dim ht As Hashtable = GetRow("CompilerError", CompilerErrorId)
            If ht Is Nothing Then
                lblErrorNumber.Text = "Compiler error " & CompilerErrorId & " not found"
                Exit Sub
            End If
            lblErrorNumber.Text = ht("ErrorNumber")
            lblErrorText.Text = ht("ErrorText")
            lblFileName.Text = ht("FileName")
            lblPassNbr.Text = ht("PassNbr")
            lblCsLineNbr.Text = ht("LineNbr")
            ' Trim drops the leading indentation of the source line so the text box starts with
            ' code.
            txtCsLine.Text = CStr(ht("BeforeLineText")).Trim
            lblVbLineNbr.Text = ht("VBLineNbr")
            txtVbLine.Text = CStr(ht("VBLineText")).Trim

            ErrorTypeId = CInt(ht("CompilerErrorTypeId"))
            ' With no CompilerErrorType row, both type links are hidden and Url stays empty.
            Dim typeHt As Hashtable = GetRow("CompilerErrorType", ErrorTypeId)
            If typeHt Is Nothing Then
                llErrorType.Visible = False
                llUrl.Visible = False
            Else
                Url = CStr(typeHt("URL")).Trim
                llUrl.Visible = Url <> ""
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub llErrorType_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llErrorType.LinkClicked
        Try
            Dim f As New frmEditErrorType
            f.ErrorTypeId = ErrorTypeId
            ' ShowDialog is modal, so this form waits until the error type editor closes.
            f.ShowDialog()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub llUrl_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llUrl.LinkClicked
        ' There is no Try here. An exception from OpenWebPage reaches the
        ' Application.ThreadException handler added at startup, which also calls HandleException.
        OpenWebPage(Url)
    End Sub

    Private Sub llFixHistory_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llFixHistory.LinkClicked
        Try
            Dim f As New frmLineFixHistory(CompilerErrorId)
            ' Show is modeless, so the history window and this form can both be used at once.
            f.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
