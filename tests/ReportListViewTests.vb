Imports System.Windows.Forms

Public Class ReportListViewTests

    ''' <summary>A ReportListView whose column headers a test can click.</summary>
    Private Class ClickableReportListView
        Inherits ReportListView.ReportListView
        ''' <summary>
        ''' OnColumnClick is protected, so only a subclass can raise the event a header click would
        ''' raise; the tests sort the list through this method.
        ''' </summary>
        Public Sub ClickColumn(column As Integer)
            OnColumnClick(New ColumnClickEventArgs(column))
        End Sub
    End Class

    Private Shared Function LoadedList() As ClickableReportListView
        Dim lv As New ClickableReportListView
        ' The value is never used; reading the property is what creates the window.
        Dim handle = lv.Handle   ' a list sorts only once its window exists
        lv.Columns.Add("Name")
        lv.Columns.Add("Lines")
        lv.Columns.Add("Converted")
        lv.Tag = "COLUMNS=Name,Lines,Converted;TAG=Name"
        Dim rows As New ArrayList
        ' The rows start sorted by no column, and text order differs from number order for Lines:
        ' as text "10" < "100" < "9". The expected order "9,10,100" therefore shows that this
        ' column is compared as numbers.
        For Each r In {({"beta", "10", "2020-03-01"}), ({"Alpha", "9", "2019-12-31"}), ({"gamma", "100", "2021-01-15"})}
            rows.Add(New Hashtable From {{"Name", r(0)}, {"Lines", r(1)}, {"Converted", r(2)}})
        Next
        lv.Load(rows)
        Return lv
    End Function

    Private Shared Function Column(lv As ListView, index As Integer) As String
        ' Joins one sub-item's text from every item in display order, so a sort shows up as a
        ' reordered string such as "9,10,100".
        Return String.Join(",", lv.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(index).Text))
    End Function

    <Theory>
    <InlineData(0, "Alpha,beta,gamma", "gamma,beta,Alpha")>
    <InlineData(1, "9,10,100", "100,10,9")>
    <InlineData(2, "2019-12-31,2020-03-01,2021-01-15", "2021-01-15,2020-03-01,2019-12-31")>
    Public Sub ColumnClickSortsByTheColumnsTypeAndASecondClickReverses(col As Integer, ascending As String, descending As String)
        Using lv = LoadedList()
            lv.ClickColumn(col)
            Assert.Equal(ascending, Column(lv, col))
            lv.ClickColumn(col)
            Assert.Equal(descending, Column(lv, col))
        End Using
    End Sub

    <Fact>
    Public Sub StripesFollowTheSortedOrder()
        Using lv = LoadedList()
            lv.ClickColumn(1)
            ' Sorting by Lines puts the items in the order 9, 10, 100. The colours follow position
            ' (odd, even, odd), not the item, so the stripes are laid out again after the sort.
            Assert.Equal({lv.OddColor, lv.EvenColor, lv.OddColor}, lv.Items.Cast(Of ListViewItem).Select(Function(i) i.BackColor).ToArray())
        End Using
    End Sub

End Class
