''' <summary>
''' Adds or edits a machine row in MccMachine. When ComputerName is set before the dialog is shown,
''' Load reads that machine's user name, password, process count and enabled flag, with a null flag
''' read as 1. It fills the controls only if exactly one row matches. OK inserts a row when
''' ComputerName is empty and otherwise updates the existing row, so changing the computer text box
''' in edit mode does not rename the machine. Test resolves the typed host to its first address and
''' pings it, and reports a failed lookup separately from an unreachable host.
''' </summary>
Public Class frmAddEditComputer
    Public ComputerName As String = ""
    Public UserName As String = ""
    Public Password As String = ""
    Public NbrProcesses As Integer = 0
    Public ComputerEnabled As Boolean = False
    Private Sub FrmAddEditComputer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If ComputerName <> "" Then

            Dim dr As DataRowCollection = ExecSqlReturnDataRows("select UserName, Password, NbrProcesses, coalesce(Enabled, 1) from MccMachine where Machine=" & ComputerName.SqlStr)
            If dr.Count = 1 Then
                Dim row As DataRow = dr.Item(0)
                UserName = CStr(row.Item(0))
                Password = CStr(row.Item(1))
                NbrProcesses = CInt(row.Item(2))
                ComputerEnabled = CBool(ConvertToBool(CStr(row.Item(3)), ""))
                txtComputer.Text = ComputerName
                txtUserName.Text = UserName
                txtPassword.Text = Password
                udProcesses.Value = NbrProcesses
                chkEnabled.Checked = ComputerEnabled
            End If

        End If
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        If ComputerName = "" Then
            ExecuteSql("insert into mccmachine (machine, nbrprocesses, password, username, enabled) " & _
                       "select " & txtComputer.Text.SqlStr & "," & udProcesses.Value & "," & txtPassword.Text.SqlStr & "," & _
                           txtUserName.Text.SqlStr & "," & BoolToSql(chkEnabled.Checked))
        Else
            ' The row is matched on ComputerName, the machine that Load read.
            ExecuteSql("update mccmachine set nbrprocesses=" & udProcesses.Value & ", password=" & txtPassword.Text.SqlStr & ", " & _
                        "username=" & txtUserName.Text.SqlStr & ", enabled=" & BoolToSql(chkEnabled.Checked) & " " & _
                        "where machine=" & ComputerName.SqlStr)
        End If
        Me.Close()
    End Sub

    Private Sub BtnTest_Click(sender As Object, e As EventArgs) Handles btnTest.Click
        Try
            Dim ip As String = ""
            Try
                ip = System.Net.Dns.GetHostEntry(txtComputer.Text.Trim()).AddressList(0).ToString()
            Catch ex As Exception
                MsgBox("Host name " & txtComputer.Text & " Not found")
                Return
            End Try
            If My.Computer.Network.Ping(ip) Then
                MsgBox("Test Successful")
            Else
                MsgBox("Test Unsuccessful.  Computer can't be reached.")
            End If

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub


End Class
