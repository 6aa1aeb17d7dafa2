''' <summary>
''' Shows one column's distinct values as a checklist so the user can pick which to filter on, then
''' reports the choice through shared fields. The constructor loads the values, the Load handler
''' fills the list, and each button sets FilterAction before closing, so the caller reads
''' FilterAction and SelectedValues after the form shuts.
''' </summary>
Public Class frmFilterColumn
    Public Shared Values As New List(Of String)
    Public Shared SelectedValues As New List(Of String)
    Public Shared ColumnName As String
    Public Shared FilterAction As FilterActionEnum

    Sub New(ByVal columnNameValue As String, ByVal valueList As List(Of String), ByVal selectedValueList As List(Of String))

        ' This call is required by the designer.
        InitializeComponent()
        ColumnName = columnNameValue
        Values = valueList
        ' The caller's list is kept by reference, so the OK handler's rewrite is visible in that
        ' same list object.
        SelectedValues = selectedValueList
        ' Defaults to Cancel so that closing the window any other way reads as a cancel.
        FilterAction = FilterActionEnum.Cancel
    End Sub

    Private Sub FrmFilterColumn_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "Filter " + ColumnName
        Call DisplayColumnValues()
    End Sub

    Private Sub DisplayColumnValues()
        Me.clbValues.Items.Clear()
        ' Sorting sorts the caller's list in place, so the caller sees the new order.
        Values.Sort()
        For Each value As String In Values
            Dim selected As Boolean = False
            If SelectedValues.Contains(value) Then selected = True
            Me.clbValues.Items.Add(value, selected)
        Next value
    End Sub

    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' Rebuilt from the checked boxes only, so unchecking every value leaves an empty list.
        SelectedValues.Clear()
        For Each value As String In Me.clbValues.CheckedItems
            SelectedValues.Add(value)
        Next value
        FilterAction = FilterActionEnum.OK
        Me.Close()
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        FilterAction = FilterActionEnum.Cancel
        Me.Close()
    End Sub

    Private Sub BtnDeleteFilter_Click(sender As Object, e As EventArgs) Handles btnDeleteFilter.Click
        FilterAction = FilterActionEnum.DeleteFilter
        Me.Close()
    End Sub
End Class
