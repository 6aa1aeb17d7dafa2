''' <summary>
''' Builds a cleaned copy of the program's current database. Loading the form shows the source and
''' target paths. The create button closes the current database, copies its file over the target and
''' points Con at a new SQLite connection to the copy. It then empties a fixed list of tables in the
''' copy, vacuums and closes it, reopens the main database and reports the copy's size. Each step
''' posts its name through Status, and any exception goes to HandleException.
''' </summary>
Public Class frmCreateVbtocsClean
    ' Where the clean database is made: the program's folder unless the setting names another file.
    Private ReadOnly VBTOCS_CLEAN_FILENAME As String = GetSetting(AppName, "Settings", "VbtocsCleanFileName", ApplicationStartupPath() & "vbtocs_clean.mdb")

    Private Sub frmCreateVbtocsClean_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.lblSourceDatabase.Text = DatabaseFileName()
            Me.lblTargetDatabase.Text = VBTOCS_CLEAN_FILENAME
            Me.lblStatus.Text = ""

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub btnCreateDb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateDb.Click
        Try
            Status("Closing Database")
            ' If any later step throws, the handler runs and OpenDatabase below is not reached, so
            ' the main database stays closed.
            CloseDatabase()

            Status("Copying Database")
            ' Passing True overwrites an existing clean file, and both paths come from the labels
            ' filled at load.
            System.IO.File.Copy(Me.lblSourceDatabase.Text, Me.lblTargetDatabase.Text, True)
            Con = New Mono.Data.Sqlite.SqliteConnection("Data Source=""" & VBTOCS_CLEAN_FILENAME & """")
            Con.Open()

            Status("Deleting SideBySideCode rows")
            ExecSql("delete from sidebysidecode")

            Status("Deleting CompilerError rows")
            ExecSql("delete from compilererror")

            Status("Deleting ConversionNote rows")
            ExecSql("delete from ConversionNote")

            Status("Deleting Problem rows")
            ExecSql("delete from Problem")

            Status("Deleting LineCrossRef rows")
            ExecSql("delete from LineCrossRef")

            Status("Deleting File rows")
            ' Rows with id zero or below stay in the copy.
            ExecSql("delete from file where id > 0")

            Status("Deleting ProjectFile rows")
            ExecSql("delete from projectfile")

            Status("Deleting ProjectGroupProject rows")
            ExecSql("delete from ProjectGroupProject")

            Status("Deleting Project rows")
            ExecSql("delete from Project")

            Status("Deleting ProjectGroup rows")
            ExecSql("delete from ProjectGroup")

            Status("Deleting ProjectGroupWeb rows")
            ExecSql("delete from ProjectGroupWeb")

            Status("Compacting Database")
            ' SQLite compacts the file in place; the connection is closed after it.
            ExecSql("VACUUM")
            Con.Close()

            Dim sz As New System.IO.FileInfo(VBTOCS_CLEAN_FILENAME)
            ' This gives no decimals and grouped digits, so 1234567 bytes shows as 1,234,567 where
            ' the culture groups with commas.
            Dim Length As String = FormatNumber(sz.Length, 0, TriState.False, TriState.False, TriState.True)

            OpenDatabase()

            Status("Creation of vbtocs_clean.mdb complete.  File size = " & Length)

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Function DatabaseFileSizeAsString() As String
        Return FormatNumber(DatabaseFileSizeAsNumber(), 0, TriState.False, TriState.False, TriState.True)
    End Function

    Private Function DatabaseFileSizeAsNumber() As Integer
        Dim sz As New System.IO.FileInfo(DatabaseFileName)
        Return sz.Length
    End Function

    Private Sub Status(ByVal msg As String)
        Me.lblStatus.Text = msg
        ' This lets the label repaint between steps while the work runs on the UI thread.
        Application.DoEvents()
    End Sub
End Class
