Imports System.Reflection

Public Class ReportListViewTests

    ''' <summary>
    ''' Builds a one-column list with one item per given text.
    ''' </summary>
    Private Shared Function Rows(ByVal ParamArray cells As String()) As ReportListView.ReportListView
        Dim list As New ReportListView.ReportListView()
        list.Columns.Add("Value")
        For Each c As String In cells
            list.Items.Add(New ListViewItem(c))
        Next
        Return list
    End Function

    Private Shared Function SortedByHeader(ByVal list As ListView) As String()
        ' A header click on column 0 sorts the list; the item texts are then returned in their new
        ' order.
        GetType(ListView).GetMethod("OnColumnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(list, {New ColumnClickEventArgs(0)})
        Return list.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
    End Function

    <Fact>
    Public Sub AColumnSortsAsNumbersDatesOrTextByItsFirstValue()
        ' Sorted as numbers, not as text, so 9 comes before 10 and 100; the empty cell goes first.
        Assert.Equal({"", "9", "10", "100"}, SortedByHeader(Rows("10", "", "9", "100")))
        ' Sorted as dates, so 12/31/2023 comes before 1/4/2024 even though text order would
        ' reverse them.
        Assert.Equal({"12/31/2023", "1/4/2024", "1/5/2024"}, SortedByHeader(Rows("1/5/2024", "12/31/2023", "1/4/2024")))
        Assert.Equal({"", "1/4/2024", "1/5/2024"}, SortedByHeader(Rows("1/5/2024", "", "1/4/2024")))
        ' Plain text sorts without regard to case.
        Assert.Equal({"apple", "Banana", "cherry"}, SortedByHeader(Rows("cherry", "apple", "Banana")))
    End Sub

    <Fact>
    Public Sub LoadFillsTheColumnsTheTagNamesAndTheSelectionCallsFindTheirRows()
        Dim list As New ReportListView.ReportListView()
        Dim window As New Form()
        window.Controls.Add(list)
        window.Show()
        list.Columns.Add("Name") : list.Columns.Add("Lines")
        ' The tag maps hashtable keys to columns in order and names the key whose value becomes
        ' each row's tag.
        list.Tag = "COLUMNS=name,lines;TAG=id"
        Dim rows As New ArrayList
        For Each r As String() In {({"a.vb", "3", "A"}), ({"b.vb", "5", "B"}), ({"c.vb", "7", "C"})}
            Dim h As New Hashtable
            h("name") = r(0) : h("lines") = r(1) : h("id") = r(2)
            rows.Add(h)
        Next

        ' Passing "B" selects the row tagged B, and that row is highlighted while the others stay
        ' white.
        list.Load(rows, "B")
        Assert.Equal({"a.vb|3", "b.vb|5", "c.vb|7"}, list.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & "|" & i.SubItems(1).Text))
        Assert.Equal({Color.White, Color.LemonChiffon, Color.White}, list.Items.Cast(Of ListViewItem).Select(Function(i) i.BackColor))
        Assert.Equal("B", list.SelectedTag())
        Assert.Equal("b.vb", list.SelectedItemText())
        ' The tag lookup ignores surrounding spaces and case, so " c " finds the row tagged C.
        Assert.Same(list.Items(2), list.ItemTagged(" c "))
        ' Selection by the text of the first column.
        list.SelectItem("a.vb")
        Assert.Equal("A", list.SelectedTag())
        ' With nothing selected, both queries return an empty string rather than Nothing.
        list.UnselectAll()
        Assert.Equal("", list.SelectedTag())
        Assert.Equal("", list.SelectedItemText())

        ' Loading only the first column replaces every row, selects the first one and sets no
        ' tags, so a tag lookup finds nothing.
        list.LoadFirstColumn(New ArrayList({"x", "y"}))
        Assert.Equal("x", list.SelectedItemText())
        Assert.Equal(2, list.Items.Count)
        Assert.Null(list.ItemTagged("x"))

        Dim other As New ListView()
        other.Columns.Add("Name", 120) : other.Columns.Add("Lines", 45)
        ' Column widths are copied from the other list by position.
        list.SizeColumnsLike(other)
        Assert.Equal({120, 45}, list.Columns.Cast(Of ColumnHeader).Select(Function(c) c.Width))
        list.Sorting = SortOrder.Ascending
        ' Turns off both the sort order and the sorter.
        list.DontSort()
        Assert.Equal(SortOrder.None, list.Sorting)
        Assert.Null(list.ListViewItemSorter)
        window.Close()
    End Sub
End Class
