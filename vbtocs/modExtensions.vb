''' <summary>
''' Extension helpers for reading a ListView's distinct column values and selection, quoting and
''' running SQL strings, and starting a list of processes together. The helpers hold no state;
''' SelectedTag reuses SelectedItem, and SqlStr can quote a value before the statement goes to
''' ExecuteSql.
''' </summary>
Module ModExtensions
    <System.Runtime.CompilerServices.Extension()>
    Public Function ValuesForSubitem(ByVal lv As ListView, ByVal subitemNbr As Integer) As List(Of String)
        ' Dictionary keys drop repeated texts, so each value is returned once; every row must have
        ' a subitem at subitemNbr.
        Dim vals As New Dictionary(Of String, String)
        For Each row As ListViewItem In lv.Items
            Dim val As String = row.SubItems(subitemNbr).Text
            If Not vals.ContainsKey(val) Then vals.Add(val, "")
        Next

        Dim retvals As New List(Of String)
        For Each entry As String In vals.Keys
            retvals.Add(entry)
        Next

        Return retvals
    End Function
    <System.Runtime.CompilerServices.Extension()>
    Public Function SelectedItem(ByVal lv As ListView) As ListViewItem
        ' Returns Nothing when nothing is selected. With several items selected, returns the
        ' first.
        SelectedItem = If(lv.SelectedItems.Count = 0, Nothing, lv.SelectedItems(0))
    End Function
    <System.Runtime.CompilerServices.Extension()>
    Public Function SelectedTag(ByVal lv As ListView) As Object
        SelectedTag = If(lv.SelectedItems.Count = 0, Nothing, lv.SelectedItem.Tag)
    End Function
    <System.Runtime.CompilerServices.Extension()>
    Public Function SqlStr(ByVal s As String) As String
        ' Doubles embedded quotes and wraps the result, so it's becomes 'it''s'.
        Return "'" & Replace(s, "'", "''") & "'"
    End Function
    <System.Runtime.CompilerServices.Extension()>
    Public Sub ExecuteSql(ByVal sql As String)
        ' Hands the string to ExecSql, so callers can write sql.ExecuteSql().
        ExecSql(sql)
    End Sub
    <System.Runtime.CompilerServices.Extension()>
    Public Sub StartAllInParallel(ByVal processes As List(Of System.Diagnostics.Process), ByVal waitUntilDone As Boolean)
        For Each process In processes
            process.Start()
        Next
        ' Every process is started before any wait, so they run concurrently; with waitUntilDone
        ' this returns only after all have exited.
        If waitUntilDone Then
            For Each process In processes
                process.WaitForExit()
            Next
        End If
    End Sub
End Module
