' Stand-in for the ListViewSortManager library (namespace ListViewSortManager), which can't be had
' here. Written from its caller, the ReportListView control: a manager is made for a ListView with one
' comparer type per column; a click on a column header sorts the rows by that column with its
' comparer, and a second click on the same column reverses the order.
Namespace ListViewSortManager

    ''' <summary>Compares two cell texts; the sort types below say how.</summary>
    Public MustInherit Class ListViewSortBase
        Implements IComparer(Of String)

        Public MustOverride Function Compare(x As String, y As String) As Integer Implements IComparer(Of String).Compare
    End Class

    Public Class ListViewTextCaseInsensitiveSort
        Inherits ListViewSortBase

        Public Overrides Function Compare(x As String, y As String) As Integer
            Return String.Compare(x, y, StringComparison.CurrentCultureIgnoreCase)
        End Function
    End Class

    ''' <summary>Numbers by value; a cell that isn't a number sorts before every number.</summary>
    Public Class ListViewDoubleSort
        Inherits ListViewSortBase

        Public Overrides Function Compare(x As String, y As String) As Integer
            Dim xIsNumber = IsNumeric(x)
            Dim yIsNumber = IsNumeric(y)
            If xIsNumber AndAlso yIsNumber Then Return CDbl(x).CompareTo(CDbl(y))
            Return xIsNumber.CompareTo(yIsNumber)
        End Function
    End Class

    ''' <summary>Dates by value; a cell that isn't a date sorts before every date.</summary>
    Public Class ListViewDateSort
        Inherits ListViewSortBase

        Public Overrides Function Compare(x As String, y As String) As Integer
            Dim xIsDate = IsDate(x)
            Dim yIsDate = IsDate(y)
            If xIsDate AndAlso yIsDate Then Return CDate(x).CompareTo(CDate(y))
            Return xIsDate.CompareTo(yIsDate)
        End Function
    End Class

    Public Class ListViewSortManager
        Implements IComparer

        ' The manager a ListView sorts with: a newer manager for the same list replaces the older.
        Private Shared ReadOnly s_Current As New System.Runtime.CompilerServices.ConditionalWeakTable(Of ListView, ListViewSortManager)

        Private ReadOnly m_List As ListView
        Private ReadOnly m_Comparers As Type()
        Private m_Column As Integer = -1
        Private m_Order As SortOrder = SortOrder.None
        Private m_Comparer As ListViewSortBase

        ''' <summary>comparers(i) is the sort type of column i; Nothing sorts that column as text.</summary>
        Public Sub New(list As ListView, comparers As Type())
            m_List = list
            m_Comparers = comparers
            Dim previous As ListViewSortManager = Nothing
            If s_Current.TryGetValue(list, previous) Then
                RemoveHandler list.ColumnClick, AddressOf previous.List_ColumnClick
                s_Current.Remove(list)
            End If
            s_Current.Add(list, Me)
            AddHandler list.ColumnClick, AddressOf List_ColumnClick
        End Sub

        Private Sub List_ColumnClick(sender As Object, e As ColumnClickEventArgs)
            If e.Column = m_Column Then
                m_Order = If(m_Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
            Else
                m_Column = e.Column
                m_Order = SortOrder.Ascending
                Dim sortType As Type = Nothing
                If m_Comparers IsNot Nothing AndAlso e.Column < m_Comparers.Length Then sortType = m_Comparers(e.Column)
                If sortType Is Nothing Then sortType = GetType(ListViewTextCaseInsensitiveSort)
                m_Comparer = CType(Activator.CreateInstance(sortType), ListViewSortBase)
            End If
            m_List.Sorting = m_Order
            ' Setting the sorter sorts the rows (and keeps later rows in order).
            m_List.ListViewItemSorter = Me
            m_List.Sort()
        End Sub

        Private Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
            Dim result = m_Comparer.Compare(CellText(x), CellText(y))
            Return If(m_Order = SortOrder.Descending, -result, result)
        End Function

        Private Function CellText(item As Object) As String
            Dim listItem = CType(item, ListViewItem)
            If m_Column < listItem.SubItems.Count Then Return listItem.SubItems(m_Column).Text
            Return ""
        End Function
    End Class

End Namespace
