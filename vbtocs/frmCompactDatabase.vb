' Shows the database file's name and size, and on request shrinks the file and reports how much
' was saved. Load stores the starting size in sizeBefore, which the compress handler later
' compares with the new size. Compression can first empty five detail tables, then closes the
' shared database, runs VACUUM, measures the file again and reopens the database.
Imports vbtocs.modVbtocs
Imports vbtocs.ModOleDb
Public Class frmCompactDatabase
	
	Private sizeBefore As Integer
	
	Private Sub frmCompactDatabase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		
		Try
			
			' Read before any compaction so the reduction percentage has the original size to
			' compare against.
			sizeBefore = DatabaseFileSizeAsNumber()
            lblFileName.Text = DatabaseFileName()
            lblSizeBeforeCompression.Text = DatabaseFileSizeAsString()
			lblSizeAfterCompression.Text = ""
			lblStatus.Text = ""
			lblReduction.Text = ""
			
		Catch ex As System.Exception
			HandleException(ex)
		End Try
		
	End Sub
	
	Private Function DatabaseFileSizeAsString() As String
		' Zero decimals with digit grouping, so 1234567 bytes shows as 1,234,567 under a
		' comma-grouping locale.
		DatabaseFileSizeAsString = FormatNumber(DatabaseFileSizeAsNumber(), 0, TriState.False, TriState.False, TriState.True)
	End Function
	
	Private Function DatabaseFileSizeAsNumber() As Integer
		
		Dim fi As New System.IO.FileInfo(DatabaseFileName())
		' FileInfo.Length is a Long; CInt throws OverflowException for a file larger than
		' Integer.MaxValue bytes.
		Return CInt(fi.Length)
		
	End Function
	
	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		Me.Close()
	End Sub
	
	Private Sub btnCompress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCompress.Click
		
		Try
			
			If chkDeleteDetails.Checked Then
				
				'Remove details to minimize size of compacted file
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
				
			End If
			
			Status("Closing Database")
			' Closed first so the compact step has the file to itself.
			CloseDatabase()

            Status("Compacting Database")
            ' The database is SQLite: VACUUM rewrites the file in place, on a connection of its own.
            Using compact As New Mono.Data.Sqlite.SqliteConnection(AccessConnectionString())
                compact.Open()
                Using cmd As New Mono.Data.Sqlite.SqliteCommand("VACUUM", compact)
                    cmd.ExecuteNonQuery()
                End Using
            End Using

            lblSizeAfterCompression.Text = DatabaseFileSizeAsString()

			Dim size As Object = DatabaseFileSizeAsNumber()
			' Share saved of the original size: 1,000,000 bytes before and 750,000 after gives
			' 0.25, shown as 25 percent with the locale's default digit count.
			lblReduction.Text = FormatPercent((sizeBefore - size) / sizeBefore, -1, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
			
			Status("Opening Database")
			' Restores the shared database that CloseDatabase released before compacting.
			OpenDatabase()
			Status("Compression complete")
			
		Catch ex As System.Exception
			HandleException(ex)
		End Try
		
	End Sub
	
	
	Private Sub Status(ByVal msg As String)
		lblStatus.Text = msg
        ' Pumps pending window messages so the label repaints while the blocking work continues.
        Application.DoEvents()
    End Sub
	
End Class
