' Stand-in for SQL Server's bulk copy (System.Data.SqlClient.SqlBulkCopy), which needs a real
' server. It writes the rows of a DataTable into a table of the SQL Server stand-in's catalog
' (see SqlServerStandIn.vb) over the connection it is given, in one transaction. Declared in the
' global namespace so that it is found before the imported System.Data.SqlClient one.
Imports System.Data.Common

Public Class SqlBulkCopy

    Private ReadOnly Connection As DbConnection
    Public DestinationTableName As String
    Public ReadOnly ColumnMappings As New ColumnMappingCollection

    Public Class ColumnMappingCollection
        Friend ReadOnly Mappings As New List(Of KeyValuePair(Of String, String))

        Public Sub Add(ByVal sourceColumn As String, ByVal destinationColumn As String)
            Mappings.Add(New KeyValuePair(Of String, String)(sourceColumn, destinationColumn))
        End Sub
    End Class

    Public Sub New(ByVal connection As DbConnection)
        Me.Connection = connection
        If connection.State <> ConnectionState.Open Then connection.Open()
    End Sub

    Public Sub WriteToServer(ByVal table As DataTable)
        Dim mappings As New List(Of KeyValuePair(Of String, String))(ColumnMappings.Mappings)
        ' Without mappings, columns map by name.
        If mappings.Count = 0 Then
            For Each column As DataColumn In table.Columns
                mappings.Add(New KeyValuePair(Of String, String)(column.ColumnName, column.ColumnName))
            Next
        End If
        Using tran As DbTransaction = Connection.BeginTransaction()
            Dim cmd As DbCommand = Connection.CreateCommand()
            cmd.Transaction = tran
            cmd.CommandText = "INSERT INTO [" & DestinationTableName & "] (" &
                String.Join(", ", mappings.Select(Function(m) "[" & m.Value & "]")) & ") VALUES (" &
                String.Join(", ", mappings.Select(Function(m) "?")) & ")"
            For Each m In mappings
                cmd.Parameters.Add(cmd.CreateParameter())
            Next
            For Each row As DataRow In table.Rows
                For i As Integer = 0 To mappings.Count - 1
                    cmd.Parameters(i).Value = row(mappings(i).Key)
                Next
                cmd.ExecuteNonQuery()
            Next
            tran.Commit()
        End Using
    End Sub

End Class
