' A Details-view ListView that fills itself from an ArrayList of Hashtable rows, stripes the rows
' in two alternating colors, and selects rows by text or by tag. Load reads its own Tag string for
' COLUMNS and TAG settings, builds the items, restripes them, selects a row, and then calls
' EnableColumnSorting. EnableColumnSorting samples the loaded items to choose one comparer type
' per column for the sort manager held in m_ListMgr. It also hooks the column-click handler, which
' restripes the rows after a sort and raises ColumnSorted. Because EnableColumnSorting does
' nothing on an empty list, it must run after the items exist.
Imports System.Collections
Imports ListViewSortManager

Public Class ReportListView
    Inherits Windows.Forms.ListView

    ''' <summary>
    ''' clrOdd colors the first, third, fifth and later alternate items, as counted by SetColors.
    ''' </summary>
    Private clrOdd As System.Drawing.Color
    Private clrEven As System.Drawing.Color

    Public Sub New()
        MyBase.New()
        Me.OddColor = System.Drawing.Color.White
        Me.EvenColor = System.Drawing.Color.LemonChiffon
        MyBase.FullRowSelect = True
        GridLines = True
        HideSelection = False
        MyBase.View = Windows.Forms.View.Details
    End Sub

    ''' <summary>
    ''' Clears only the built-in sorting and comparer; m_ListMgr and the column-click handler stay
    ''' in place.
    ''' </summary>
    Public Sub DontSort()
        Me.Sorting = Windows.Forms.SortOrder.None
        Me.ListViewItemSorter = Nothing
    End Sub

    Public Function ItemTagged(tag As String) As Windows.Forms.ListViewItem
        For Each item As Windows.Forms.ListViewItem In Me.Items
            ' The comparison ignores case and surrounding spaces, and the first match in item
            ' order wins, so a duplicated tag always resolves to the earliest item.
            If Trim(UCase(CType(item.Tag, String))) = Trim(UCase(tag)) Then
                Return item
            End If
        Next

        Return Nothing
    End Function

    Private Sub ReportListView_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles MyClass.ColumnClick

        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' Sorting reorders the rows but leaves their old colors, so the stripes are recomputed;
        ' BeginUpdate/EndUpdate make the list repaint once.
        Me.BeginUpdate()
        Me.SetColors()
        Me.EndUpdate()

        ' Raised after restriping, so listeners see both the final order and the final colors.
        RaiseEvent ColumnSorted()

        Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    Public Property OddColor() As System.Drawing.Color
        Get
            Return clrOdd
        End Get
        Set(ByVal Value As System.Drawing.Color)
            clrOdd = Value
        End Set
    End Property

    Public Property EvenColor() As System.Drawing.Color
        Get
            Return clrEven
        End Get
        Set(ByVal Value As System.Drawing.Color)
            clrEven = Value
        End Set
    End Property

    Public Delegate Sub ColumnSortedEventHandler()
    Public Event ColumnSorted As ColumnSortedEventHandler

    Public Sub Load(rows As ArrayList, Optional tag As String = "", Optional refresh As Boolean = False)

        Dim item As Windows.Forms.ListViewItem
        Dim row As Hashtable, col As String, subitem As String
        Dim x As Integer
        Dim columns() As String = Nothing
        Dim columnsx As String()
        Dim properties() As String
        Dim ok As Boolean = False  'has properties with columns
        Dim tagprop As String = ""

        Me.BeginUpdate()

        ' A Tag of "COLUMNS=Name,Qty,PCT_Done;TAG=Id" yields columns {Name, Qty, PCT_Done} and
        ' tagprop "Id".
        properties = Split(Me.Tag, ";")
        For x = 0 To UBound(properties)
            columnsx = properties(x).Split("="c)
            If UCase(columnsx(0)) = "COLUMNS" Then
                columns = columnsx(1).Split(","c)
                If UBound(columns) > -1 Then ok = True
            End If
            If columnsx(0).ToUpper = "TAG" Then tagprop = columnsx(1)
        Next

        ' With refresh set, the existing items are kept and incoming rows are matched to them by
        ' tag further down.
        If Not refresh Then Me.Items.Clear()
        For Each row In rows
            item = New Windows.Forms.ListViewItem
            If tagprop <> "" And row.Contains(tagprop) Then
                item.Tag = row(tagprop)
            End If
            If ok Then
                ' The first listed column becomes the item text; the remaining columns become
                ' subitems in the listed order.
                item.Text = CType(row(columns(0)), String)
                For x = 1 To UBound(columns)
                    Try
                        subitem = CType(row(columns(x)), String)
                    Catch
                        subitem = ""
                    End Try
                    ' A column whose name starts with PCT, in any case, shows numeric values as
                    ' percentages; 0.25 becomes 25 percent, with FormatPercent's default decimals.
                    If columns(x).ToUpper Like "PCT*" AndAlso IsNumeric(subitem) Then
                        subitem = FormatPercent(subitem)
                    End If
                    item.SubItems.Add(subitem)
                Next
            Else
                ' Without COLUMNS, the Hashtable's key enumeration order decides the column order,
                ' and that order need not match insertion order.
                x = 0
                For Each col In row.Keys
                    If x = 0 Then
                        item.Text = row(col)
                    Else
                        item.SubItems.Add(row(col))
                    End If
                    x = x + 1
                Next
            End If
            If row.Contains("Image_Index") Then
                If IsNumeric(row("Image_Index")) Then
                    item.ImageIndex = CType(row("Image_Index"), Integer)
                End If
            End If
            If Not refresh Then
                Me.Items.Add(item)
            Else
                Dim found As Windows.Forms.ListViewItem = Nothing
                ' On refresh, an item without a tag never matches anything and is always appended.
                If item.Tag IsNot Nothing Then found = Me.ItemTagged(CType(item.Tag, String))
                If found Is Nothing Then
                    Me.Items.Add(item)
                Else
                    ' The new item replaces the matched one at the same index, so the row order is
                    ' preserved.
                    Me.Items(found.Index) = item
                End If
            End If
        Next
        ' Striping runs after every add and replace, so appended and replaced rows also alternate
        ' correctly.
        SetColors()

        If tag = "" Then
            SelectFirstItem()
        Else
            SelectTag(tag)
        End If

        ' The comparers are inferred from the loaded values, so this must follow the loop.
        EnableColumnSorting()
        Me.EndUpdate()

    End Sub

    Public Sub EnableColumnSorting()
        Try
            If Items.Count > 0 Then
                ' A new manager replaces the previous one on each Load; any failure here is
                ' swallowed and leaves sorting as it was.
                m_ListMgr = New ListViewSortManager.ListViewSortManager(Me, Comparers())
                ' The manager sorts in its own ColumnClick handler; the stripes are redone after it.
                RemoveHandler ColumnClick, AddressOf ReportListView_ColumnClick
                AddHandler ColumnClick, AddressOf ReportListView_ColumnClick
            End If
        Catch
        End Try
    End Sub

    Public Sub DisableColumnSorting()
        Try
            ' Drops only the reference; the column-click handler remains attached.
            m_ListMgr = Nothing
        Catch
        End Try
    End Sub


    ''' <summary>
    ''' Returns one comparer type per column, with the same length as Columns. A date sets Date; a
    ''' number sets Double, or turns Date into Double; anything else turns the column into
    ''' case-insensitive text, which then never changes. For example, the values "3", "x", "5" give
    ''' Double, then Text, then Text.
    ''' </summary>
    Private Function Comparers() As Type()
        ' objective:  create sortables array

        Dim x As Integer = 0
        Dim aux() As Type = New Type(Me.Columns.Count - 1) {}

        For Each item As Windows.Forms.ListViewItem In Me.Items
            ' will only test the first 9 items.
            x = x + 1
            ' x reaches 10 on the tenth item and exits before examining it, so at most nine items
            ' are examined.
            If x = 10 Then Exit For

            ' evaluate each column
            For i As Integer = 0 To Me.Columns.Count - 1
                Dim val As String
                Try
                    ' An item with fewer subitems than there are columns gives "", and "" is
                    ' classified as text.
                    val = item.SubItems(i).Text
                Catch
                    val = ""
                End Try
                If IsDate(val) Then
                    If aux(i) Is Nothing Then
                        aux(i) = GetType(ListViewSortManager.ListViewDateSort)
                    ElseIf aux(i) IsNot GetType(ListViewSortManager.ListViewDateSort) _
                            AndAlso aux(i) IsNot GetType(ListViewSortManager.ListViewDoubleSort) Then
                        aux(i) = GetType(ListViewSortManager.ListViewTextCaseInsensitiveSort)
                    End If
                ElseIf IsNumeric(val) Then
                    If aux(i) Is Nothing Then
                        aux(i) = GetType(ListViewSortManager.ListViewDoubleSort)
                    ElseIf aux(i) Is GetType(ListViewSortManager.ListViewDateSort) Then
                        aux(i) = GetType(ListViewSortManager.ListViewDoubleSort)
                    ElseIf aux(i) IsNot GetType(ListViewSortManager.ListViewDoubleSort) Then
                        aux(i) = GetType(ListViewSortManager.ListViewTextCaseInsensitiveSort)
                    End If
                Else
                    'text
                    aux(i) = GetType(ListViewSortManager.ListViewTextCaseInsensitiveSort)
                End If
            Next

        Next

        Return aux

    End Function

    ''' <summary>
    ''' The current sort manager, replaced on each EnableColumnSorting and cleared by
    ''' DisableColumnSorting.
    ''' </summary>
    Dim m_ListMgr As ListViewSortManager.ListViewSortManager

    ''' <summary>
    ''' Fills a single column with plain strings and no tags; unlike Load, it does not set up column
    ''' sorting.
    ''' </summary>
    Public Sub LoadFirstColumn(values As ArrayList)
        Dim val As String, item As Windows.Forms.ListViewItem
        Me.BeginUpdate()
        Me.Items.Clear()
        For Each val In values
            item = New Windows.Forms.ListViewItem
            item.Text = val
            Me.Items.Add(item)
        Next
        SetColors()
        SelectFirstItem()
        Me.EndUpdate()

    End Sub


    Public Sub SetColors()
        Dim x As Integer = 1
        Dim I As Windows.Forms.ListViewItem
        ' x alternates -1, 1, -1…, so items 0, 1 and 2 get odd, even and odd colors.
        For Each I In Items
            x = x * -1
            If x = -1 Then
                I.BackColor = clrOdd
            Else
                I.BackColor = clrEven
            End If
        Next
    End Sub


    ''' <summary>
    ''' Returns the first selected item, or Nothing when the list is empty or nothing is selected.
    ''' </summary>
    Public Function SelectedItem() As Windows.Forms.ListViewItem
        Try
            If Me.Items.Count = 0 Then Return Nothing
            If Me.SelectedItems.Count = 0 Then Return Nothing
            Return Me.SelectedItems(0)
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    Public Function SelectedTag() As String
        Dim item As Windows.Forms.ListViewItem = Me.SelectedItem
        If IsNothing(item) Then Return ""
        Return item.Tag
    End Function

    ''' <summary>
    ''' The match is exact and case-sensitive. Items before the match are deselected, and items
    ''' after it keep their state.
    ''' </summary>
    Public Sub SelectItem(ByVal item As String)
        Dim I As Integer
        Try
            For I = 0 To Me.Items.Count - 1
                If Me.Items.Item(I).Text = item Then
                    Me.Items(I).Selected = True
                    Return
                Else
                    Me.Items(I).Selected = False
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    Public Sub SelectTag(ByVal tag As String)
        Dim i As Integer
        Try
            For i = 0 To Me.Items.Count - 1
                ' The Tag object is compared with the string through late binding; as in
                ' SelectItem, the scan stops at the first match.
                If Me.Items.Item(i).Tag = tag Then
                    Me.Items(i).Selected = True
                    Return
                Else
                    Me.Items(i).Selected = False
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub


    Public Sub EnsureSelectedItemVisible()
        Dim I As Windows.Forms.ListViewItem = Me.SelectedItem
        If Not IsNothing(I) Then I.EnsureVisible()
    End Sub


    Public Sub SelectItemAndEnsureVisible(ByVal Item As String)
        SelectItem(Item)
        EnsureSelectedItemVisible()
    End Sub


    Public Sub SelectFirstItem()
        Try
            If Me.Items.Count > 0 Then
                ' Clears any existing selection first, so only the first item ends up selected.
                UnselectAll()
                Me.Items(0).Selected = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub UnselectAll()
        Dim i As Integer
        For i = 0 To Me.Items.Count - 1
            Me.Items.Item(i).Selected = False
        Next
    End Sub


    Public Function SelectedItemText() As String
        Dim item As Windows.Forms.ListViewItem = Me.SelectedItem
        If IsNothing(item) Then Return ""
        Return item.Text
    End Function


    Public Sub SizeColumnsLike(lv As Windows.Forms.ListView)
        Dim i As Integer
        Dim ch As Windows.Forms.ColumnHeader
        If lv Is Nothing Then Exit Sub
        i = 0
        Me.Width = lv.Width

        For Each ch In Columns
            ' Columns are paired by position, so lv must have at least as many columns as this
            ' list, or the index fails.
            ch.Width = lv.Columns(i).Width
            i = i + 1
        Next
    End Sub

End Class
