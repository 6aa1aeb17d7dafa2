' Copies table rows between the two SQLite connections accessCon and sqlCon, in the direction
' picked by the rbCopyAccessToSqlServer radio button. Load opens both connections, creating the
' sqlCon catalog first when its file is missing, and fills lvTables with the source side's tables
' and row counts. The copy button walks the listed tables in order: it checks that the target has
' the table, empties it, then reads each source row and inserts it as a literal INSERT ... SELECT
' statement. CopyToSqlServer is read at every step, so SourceConnection, TargetConnection and the
' SQL text all follow the radio button's current state, and every statement goes through
' SqlServer.SqlServerStandIn.Sql with its connection before it runs.
Imports Mono.Data.Sqlite

Public Class frmCopyAccessToSqlServer
    ''' <summary>
    ''' Both connections are built with the form and opened in the Load handler; nothing in this
    ''' class closes them.
    ''' </summary>
    Dim accessCon As New SqliteConnection(AccessConnectionString())
    Dim sqlCon As New SqliteConnection(SqlServerConnectionString())
    ''' <summary>
    ''' Set only after both connections have opened, so a CheckedChanged that comes earlier, or
    ''' after a failed Load, does not reload the list against unopened connections.
    ''' </summary>
    Dim connectionsOpen As Boolean = False

    Private Sub frmCopyAccessToSqlServer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            lblFileName.Text = DatabaseFileName()
            lblSqlServerConnection.Text = sqlCon.ConnectionString
            Status("Opening Access database")
            accessCon.Open()
            Status("Opening SQL Server database")
            ' The stand-in server's catalog is made, with the tables, on its first connection.
            If Not IO.File.Exists(SqlServer.SqlServerStandIn.CatalogFileName(sqlCon.ConnectionString)) Then
                ' The global IsSqlServer setting is switched on only around NewOpenConnection and
                ' then put back, so the rest of the application keeps its mode.
                Dim wasSqlServer As Boolean = ApplicationSettings.IsSqlServer
                ApplicationSettings.IsSqlServer = True
                NewOpenConnection().Close()
                ApplicationSettings.IsSqlServer = wasSqlServer
            End If
            ' Opened only after the catalog file exists, whether it was already there or was just
            ' created above.
            sqlCon.Open()
            connectionsOpen = True

            LoadTablesInDisplay()
        Catch ex As Exception
            ' Any failure here leaves connectionsOpen False, so the list stays empty and later
            ' radio button changes do not reload it.
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub LoadTablesInDisplay()
        If CopyToSqlServer() Then
            LoadAccessTables()
        Else
            LoadSqlServerTables()
        End If
    End Sub

    ''' <summary>
    ''' Lists the base tables of sqlCon by name, then runs one count query per table; the first
    ''' reader is read to the end and closed before the counts start.
    ''' </summary>
    Private Sub LoadSqlServerTables()
        Dim schema As DataTable
        Dim ignoreTables As String = ""

        schema = accessCon.GetSchema("Tables")
        lvTables.Items.Clear()

        Dim sql As String
        sql = "select table_name from information_schema.tables where TABLE_TYPE = 'BASE TABLE' order by table_name"
        Dim cmd As New SqliteCommand(SqlServer.SqlServerStandIn.Sql(sqlCon, sql), sqlCon)
        Dim rdr As SqliteDataReader = cmd.ExecuteReader
        Do While rdr.Read
            Dim item As New ListViewItem(rdr.GetString(0))

            lvTables.Items.Add(item)
        Loop
        rdr.Close()

        For Each item As ListViewItem In lvTables.Items
            sql = "select count(*) from [" & item.Text & "] with (nolock)"
            Dim cmd2 As New SqliteCommand(SqlServer.SqlServerStandIn.Sql(sqlCon, sql), sqlCon)
            rdr = cmd2.ExecuteReader
            rdr.Read()
            Dim rows As Integer = rdr.GetInt32(0)
            rdr.Close()
            ' Subitem 1 holds the row count and subitem 2 the status that btnCopy_Click rewrites,
            ' so a table T with 42 rows shows as "T | 42 | Not Copied".
            item.SubItems.Add(rows)
            item.SubItems.Add("Not Copied")
        Next

        Status("Number SQL Server Tables: " & lvTables.Items.Count)
    End Sub

    ''' <summary>
    ''' Takes table names from column 2 of the accessCon schema rows and keeps only the seven names
    ''' in the Select Case, then counts each table's rows with an unbracketed name.
    ''' </summary>
    Private Sub LoadAccessTables()
        Dim schema As DataTable
        Dim ignoreTables As String = ""

        schema = accessCon.GetSchema("Tables")
        lvTables.Items.Clear()
        For Each row As DataRow In schema.Rows
            Dim tableName As String = CStr(row(2))

            Select Case tableName
                ' The matching case is empty on purpose: the listed names fall through to be
                ' added, and every other table is skipped.
                Case "ProblemLevel", "ProblemSeverity", "ProblemType", "CompilerErrorSeverity", "CompilerErrorType", "ConversionNoteType", "ConversionNoteSeverity"
                Case Else
                    Continue For
            End Select

            Dim item As New ListViewItem(tableName)
            lvTables.Items.Add(item)
        Next

        For Each item As ListViewItem In lvTables.Items
            Dim sql As String = "select count(*) from " & item.Text
            Dim cmd As New SqliteCommand(SqlServer.SqlServerStandIn.Sql(accessCon, sql), accessCon)
            Dim rdr As SqliteDataReader = cmd.ExecuteReader
            rdr.Read()
            Dim rows As Integer = rdr.GetInt32(0)
            rdr.Close()
            item.SubItems.Add(rows)
            item.SubItems.Add("Not Copied")
        Next

        Status("Number Access Tables: " & lvTables.Items.Count)
    End Sub

    ''' <summary>
    ''' DoEvents lets the label repaint while long work runs on the UI thread.
    ''' </summary>
    Private Sub Status(ByVal msg As String)
        lblStatus.Text = msg
        Application.DoEvents()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Function CopyToSqlServer() As Boolean
        Return rbCopyAccessToSqlServer.Checked
    End Function

    ''' <summary>
    ''' Copying to sqlCon asks information_schema for the name; the other direction uses the schema
    ''' restrictions array (catalog, schema, table, type), where ReDim tbls(3) gives four slots and
    ''' only the table slot is filled.
    ''' </summary>
    Private Function TargetTableExists(ByVal tableName As String) As Boolean
        If CopyToSqlServer() Then
            Dim sql As String
            ' Parameters are positional on "?", so the name given to AddWithValue is not
            ' used in matching.
            sql = "select count(*) from information_schema.tables where table_name=?"
            Dim cmd2 As New SqliteCommand(SqlServer.SqlServerStandIn.Sql(sqlCon, sql), sqlCon)
            cmd2.Parameters.AddWithValue("table_name", tableName)
            Dim rdr As SqliteDataReader = cmd2.ExecuteReader
            rdr.Read()
            Dim rows As Integer = rdr.GetInt32(0)
            rdr.Close()

            If rows = 0 Then Return False
            Return True
        Else
            Dim tbls() As String
            ReDim tbls(3)
            tbls(2) = tableName
            If accessCon.GetSchema("Tables", tbls).Rows.Count = 0 Then
                Return False
            Else
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns False after showing the error, and btnCopy_Click then marks the table in salmon and
    ''' skips it.
    ''' </summary>
    Private Function DeleteExistingTargetTableRows(ByVal tableName As String) As Boolean
        Dim sql As String
        If CopyToSqlServer() Then
            ' Truncate is rejected on a table referenced by a foreign key; the error is shown and
            ' False returned, so the table is not copied over its remaining rows.
            sql = "truncate table [" & tableName & "]"
        Else
            ' The other direction removes every row with DELETE_COMMAND instead of truncating.
            sql = DELETE_COMMAND & " from [" & tableName & "]"
        End If
        Dim cmd As New SqliteCommand(SqlServer.SqlServerStandIn.Sql(TargetConnection(), sql), TargetConnection())
        Try
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Mirrors SourceConnection: each call returns the opposite connection for the same radio
    ''' button state.
    ''' </summary>
    Private Function TargetConnection() As SqliteConnection
        If CopyToSqlServer() Then Return sqlCon
        Return accessCon
    End Function

    Private Function SourceConnection() As SqliteConnection
        If CopyToSqlServer() Then Return accessCon
        Return sqlCon
    End Function

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        If MsgBox("Warning - all existing target data will be deleted.  Do you want to continue?", MsgBoxStyle.YesNo, "Target Data Will be Deleed") = MsgBoxResult.No Then
            Exit Sub
        End If
        Status("Copying rows...")
        ' For each table the steps run in this order: check that it exists, delete the target
        ' rows, check IgnoreTable, turn on IDENTITY_INSERT, copy, turn it off.
        For Each item As ListViewItem In lvTables.Items
            item.EnsureVisible()
            item.BackColor = Color.LightYellow
            Dim tableName As String = item.Text

            If Not TargetTableExists(tableName) Then
                item.SubItems(2).Text = "Table Doesn't Exist"
                item.BackColor = Color.Salmon
                Continue For
            End If

            item.SubItems(2).Text = "Deleting existing rows"
            If Not DeleteExistingTargetTableRows(tableName) Then
                item.SubItems(2).Text = "Existing rows not deleted"
                item.BackColor = Color.Salmon
                Continue For
            End If

            ' Ignore is checked only after the target rows were deleted, so an ignored table is
            ' left empty.
            If IgnoreTable(tableName) Then
                item.SubItems(2).Text = "Ignored"
                Continue For
            End If

            If CopyToSqlServer() Then
                item.SubItems(2).Text = "Turn on IDENTITY_INSERT"
                ' Lets the inserted rows carry their own identity column values; it is used only
                ' when copying to sqlCon and is switched off again after the table.
                Dim sql As String = "SET IDENTITY_INSERT [" & tableName & "] ON"
                Dim cmd1 As New SqliteCommand(SqlServer.SqlServerStandIn.Sql(sqlCon, sql), sqlCon)
                cmd1.ExecuteNonQuery()
            End If

            item.SubItems(2).Text = "Copying rows"
            Dim selectSql As String = "select * from [" & tableName & "]"
            Dim selectCmd As New SqliteCommand(SqlServer.SqlServerStandIn.Sql(SourceConnection(), selectSql), SourceConnection())
            ' The source reader stays open while each insert runs on the target connection, one
            ' statement per row.
            Dim rdr As SqliteDataReader = selectCmd.ExecuteReader
            Dim rowCount As Integer = 0
            Do While rdr.Read
                Dim sql As String = BuildSqlInsertStatement(item.Text, rdr)

                Dim cmd As New SqliteCommand(SqlServer.SqlServerStandIn.Sql(TargetConnection(), sql), TargetConnection())
                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    ' A failed insert is shown with its statement, left out of rowCount, and the
                    ' loop moves on to the next row.
                    MsgBox("SQL: " & sql & vbCrLf & vbCrLf & ex.ToString)
                    Continue Do
                End Try
                rowCount += 1
                If rowCount Mod 10 = 0 Then
                    item.SubItems(2).Text = String.Format("{0} rows copied", rowCount)
                End If
            Loop
            rdr.Close()

            If CopyToSqlServer() Then
                item.SubItems(2).Text = "Turn off IDENTITY_INSERT"
                Dim sql As String = "SET IDENTITY_INSERT [" & item.Text & "] OFF"
                Dim cmd2 As New SqliteCommand(SqlServer.SqlServerStandIn.Sql(sqlCon, sql), sqlCon)
                cmd2.ExecuteNonQuery()
            End If

            item.SubItems(2).Text = String.Format("{0} rows copied", rowCount)
            item.BackColor = Color.LightGreen
        Next
        Status("Done Copying")
    End Sub

    ''' <summary>
    ''' Applies only when copying to accessCon, and the upper-casing makes the name match
    ''' case-insensitive.
    ''' </summary>
    Private Function IgnoreTable(ByVal tableName As String) As Boolean
        If CopyToSqlServer() Then Return False
        Select Case tableName.ToUpper
            Case "COMPILERERROR", "CONVERSIONNOTE", "PROBLEM"
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Makes two passes over the same fields with the same skip rules (null fields, and CREATEDDATE
    ''' when copying to accessCon), so the column list and the value list line up. For a row Id=5,
    ''' Name=O'Neil, Note=null copied to sqlCon it builds INSERT INTO [T] ([Id],[Name]) SELECT
    ''' '5','O''Neil'. If every field is skipped, the result is INSERT INTO [T] () SELECT.
    ''' </summary>
    Private Function BuildSqlInsertStatement(ByVal tableName As String, ByVal reader As SqliteDataReader) As String
        Dim s As String = "INSERT INTO [" & tableName & "] ("
        Dim columnList As String = ""

        Try
            For i As Integer = 0 To reader.FieldCount - 1
                Dim pristine As String = "[" & reader.GetName(i) & "]"
                If reader.IsDBNull(i) Then
                    Continue For
                End If
                If reader.GetName(i).ToUpper = "CREATEDDATE" Then
                    If Not CopyToSqlServer() Then
                        Continue For
                    End If
                End If
                If columnList <> "" Then
                    columnList &= ","
                End If
                columnList &= pristine
            Next
            s &= columnList & ") SELECT "

            For i As Integer = 0 To reader.FieldCount - 1
                If reader.IsDBNull(i) Then
                    Continue For
                End If
                If reader.GetName(i).ToUpper = "CREATEDDATE" Then
                    If Not CopyToSqlServer() Then
                        Continue For
                    End If
                End If

                Dim v As Object = reader.GetValue(i)
                Dim t As Type = reader.GetFieldType(i)
                Dim n As String = reader.GetName(i)

                ' A comma goes before every value except the first, which is found by the
                ' statement still ending in ") SELECT ".
                If Not s.EndsWith(") SELECT ") Then s &= ","

                If IsNumeric(s) Then
                    s += v
                ElseIf reader.IsDBNull(i) Then
                    If CopyToSqlServer() Then
                        s += "''"
                    ElseIf ((t Is GetType(System.Boolean)) OrElse (t Is GetType(System.Int32)) OrElse (t Is GetType(System.Decimal))) Then
                        s += "0"
                    ElseIf (t Is GetType(System.String)) Then
                        s += """"""
                    ElseIf (t Is GetType(System.Double)) Then
                        s += "0.0"
                    ElseIf (t Is GetType(System.DateTime)) Then
                        s += """"""
                    Else
                        Stop
                    End If
                Else
                    ' When copying to accessCon, Boolean values are written unquoted as 1 or 0.
                    If (t Is GetType(System.Boolean)) AndAlso (Not CopyToSqlServer()) Then
                        If v = "False" OrElse v = "True" Then
                            If v = "False" Then
                                v = "0"
                            Else
                                v = "1"
                            End If
                            s += v
                            Continue For
                        End If
                    End If
                    ' Copying to sqlCon wraps values in single quotes and doubles any inner single
                    ' quote; the other direction uses double quotes and doubles any inner double
                    ' quote.
                    If CopyToSqlServer() Then
                        s += "'" & Replace(v, "'", "''") & "'"
                    Else
                        s += """" & Replace(v, """", """""") & """"
                    End If
                End If
            Next

            Return s
        Catch ex As Exception
            ' On an exception the message is shown and the partial statement is returned, so its
            ' insert then fails and is reported in btnCopy_Click.
            MsgBox(ex.ToString)
            Return s
        End Try
    End Function

    ''' <summary>
    ''' Switching the radio pair raises CheckedChanged on both buttons, so the list reloads once
    ''' from each handler.
    ''' </summary>
    Private Sub rbCopySqlServerToAccess_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCopySqlServerToAccess.CheckedChanged
        If connectionsOpen Then
            LoadTablesInDisplay()
        End If
    End Sub

    Private Sub rbCopyAccessToSqlServer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCopyAccessToSqlServer.CheckedChanged
        If connectionsOpen Then
            LoadTablesInDisplay()
        End If
    End Sub

End Class
