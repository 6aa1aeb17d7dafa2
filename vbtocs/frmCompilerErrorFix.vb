''' <summary>
''' One fix pass made to a C# line: the error it answered, the fix method and the line before and
''' after the fix.
''' </summary>
Public Class frmCompilerErrorFix
    Private CompilerErrorId As Integer

    Public Sub New(ByVal compilerErrorId As Integer)
        ' This call is required by the designer.
        InitializeComponent()
        Me.CompilerErrorId = compilerErrorId
    End Sub

    Private Sub frmCompilerErrorFix_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            SetLanguageName(lblTargetLineNbr)
            SetLanguageName(lblBeforeLine)
            SetLanguageName(lblAfterLine)
            Dim ht As Hashtable = GetRow("CompilerError", CompilerErrorId)
            If ht Is Nothing Then
                lblError.Text = "Compiler error " & CompilerErrorId & " not found"
                Exit Sub
            End If
            lblError.Text = ht("ErrorNumber") & " - " & ht("ErrorText")
            lblFileName.Text = ht("FileName")
            lblPassNbr.Text = ht("PassNbr")
            lblFixMethod.Text = FixMethodName(ht("FixMethod"))
            lblCsLineNbr.Text = ht("LineNbr")
            lblVbLineNbr.Text = ht("VBLineNbr")
            lblLinesUsed.Text = String.Format("{0} of {1} available", ht("NbrUsedLines"), ht("NbrAvailableLines"))
            txtVbLine.Text = ht("VBLineText")
            txtBeforeLine.Text = ht("BeforeLineText")
            txtAfterLine.Text = ht("AfterLineText")
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The FixMethod member name with spaces, e.g. "CS0019 ToString 1"; a number no member has is
    ''' shown as it is.
    ''' </summary>
    Private Function FixMethodName(ByVal value As Object) As String
        If IsDBNull(value) OrElse Not IsNumeric(value) Then Return ""
        Dim name As String = [Enum].GetName(GetType(FixMethod), CInt(value))
        If name Is Nothing Then Return CStr(value)
        Return name.Replace("_", " ")
    End Function

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
