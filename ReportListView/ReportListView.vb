''' <summary>
''' Extends the WinForms ListView into a details-view report grid with alternating row colours,
''' loading from hashtables, selection helpers and its own click-to-sort. Load reads its layout from
''' the control's own Tag string, fills the rows, colours them and then selects a row. A header
''' click flips or resets the sort direction and picks a comparison type from the column's first
''' non-blank cell. SortItems then runs QuickSort and Partition ascending on a copy of the items and
''' reverses that copy for descending order. Row colours are stored on each item, so SetColors has
''' to run after every reload or reorder, and Load, LoadFirstColumn and the click handler all call
''' it.
''' </summary>
Public Class ReportListView
    Inherits ListView

    ''' <summary>
    ''' Back the OddColor and EvenColor properties, and SetColors reads them directly.
    ''' </summary>
    Private clrOdd As Color
    Private clrEven As Color

    ''' <summary>
    ''' The defaults give single-row selection in details view, and the selection stays visible when
    ''' focus leaves the control.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        OddColor = Color.White
        EvenColor = Color.LemonChiffon
        FullRowSelect = True
        GridLines = True
        MultiSelect = False
        HideSelection = False
        View = View.Details
    End Sub

    ''' <summary>
    ''' Copies widths by index for each column of l, so this list must have at least as many columns
    ''' as l.
    ''' </summary>
    Public Sub SizeColumnsLike(ByVal l As ListView)
        Dim i As Integer

        For i = 0 To l.Columns.Count - 1
            Columns(i).Width = l.Columns(i).Width
        Next i

    End Sub


    ''' <summary>
    ''' Clears the built-in sort state so that Items.Add in Load and SortItems keeps insertion
    ''' order.
    ''' </summary>
    Public Sub DontSort()
        Sorting = SortOrder.None
        ListViewItemSorter = Nothing
    End Sub


    ''' <summary>
    ''' Gives Nothing when no row matches.
    ''' </summary>
    Public Function ItemTagged(ByVal tag As String) As ListViewItem
        Dim i As ListViewItem

        For Each i In Items
            ' Matching ignores case and surrounding spaces. The first match wins. A row without a
            ' Tag compares as blank.
            If Trim(CStr(i.Tag)).ToUpper = Trim(tag.ToUpper) Then
                Return i
            End If
        Next i

        Return Nothing
    End Function


    ''' <summary>
    ''' Sort state for the header-click handler: -1 means no column has been sorted yet.
    ''' </summary>
    Private lastSortColumn As Integer = -1
    Private ascending As Boolean = True

    ''' <summary>
    ''' These are the same codes as ListViewSorter's constants, passed from SortType into Partition.
    ''' </summary>
    Public Const DATE_SORT As Integer = 0
    Public Const NUM_SORT As Integer = 1
    Public Const STRING_SORT As Integer = 2

    ''' <summary>
    ''' The first row whose cell in col is not blank decides the type, and numeric is tested before
    ''' date. For cells "", "  ", "42" the result is NUM_SORT. An empty list or an all-blank column
    ''' gives STRING_SORT.
    ''' </summary>
    Private Function SortType(ByVal col As Integer) As Integer
        If Items.Count = 0 Then Return STRING_SORT

        For i As Integer = 0 To Items.Count - 1
            Dim s As String = Trim(Items(i).SubItems(col).Text)

            If IsNumeric(s) Then
                Return NUM_SORT
            ElseIf IsDate(s) Then
                Return DATE_SORT
            ElseIf s <> "" Then
                Return STRING_SORT
            End If
        Next

        Return STRING_SORT
    End Function


    ''' <summary>
    ''' BeginUpdate and EndUpdate hold off repainting while the whole item list is rebuilt and
    ''' recoloured.
    ''' </summary>
    Private Sub ReportListView_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles Me.ColumnClick
        ' set the cursor wait
        Cursor.Current = Cursors.WaitCursor
        BeginUpdate()

        ' Clicking the same column again flips the direction, while a new column always starts
        ' ascending.
        If e.Column = lastSortColumn Then
            If ascending Then
                ascending = False
            Else
                ascending = True
            End If
        Else
            lastSortColumn = e.Column
            ascending = True ' reset the flags
        End If

        ' The type is detected again on every click, so it follows the data as it is at that
        ' moment.
        SortItems(e.Column, SortType(e.Column))

        ' Items keep their BackColor when they move, so the stripes are reapplied to the new
        ' order.
        SetColors()

        EndUpdate()
        Cursor.Current = Cursors.Default
    End Sub


    ''' <summary>
    ''' Sorts ascending every time and gets descending order by reversing afterwards, so rows with
    ''' equal keys are also reversed.
    ''' </summary>
    Private Sub SortItems(ByVal col As Integer, ByVal sorttype As Integer)
        Dim i As ListViewItem
        Dim al As ArrayList = New ArrayList

        For Each i In Items()
            al.Add(i)
        Next

        ' An empty list passes nUpper = -1, and QuickSort then does nothing.
        QuickSort(al, 0, al.Count - 1, col, sorttype)

        Items.Clear()
        If Not ascending Then al.Reverse()

        For Each i In al
            Items.Add(i)
        Next i

    End Sub


    ''' <summary>
    ''' Bounds are inclusive. Ranges of zero or one element stop the recursion.
    ''' </summary>
    Private Sub QuickSort(ByRef szArray As ArrayList, ByVal nLower As Integer, ByVal nUpper As Integer, ByVal col As Integer, ByVal sorttype As Integer)
        Dim nSplit As Integer

        If nLower < nUpper Then
            nSplit = Partition(szArray, nLower, nUpper, col, sorttype)
            QuickSort(szArray, nLower, nSplit - 1, col, sorttype)
            QuickSort(szArray, nSplit + 1, nUpper, col, sorttype)
        End If
    End Sub


    ''' <summary>
    ''' Uses the first element of the range as the pivot and returns its final index. Elements at or
    ''' below the pivot end up left of it and larger ones right. Example with numbers 5, 8, 2: the
    ''' pivot is 5, 8 and 2 are swapped to give 5, 2, 8, and the pivot is then swapped with index 1
    ''' to give 2, 5, 8, so the result is 1.
    ''' </summary>
    Public Function Partition(ByRef szArray As ArrayList, ByVal nLower As Integer, ByVal nUpper As Integer, ByVal col As Integer, ByVal sorttype As Integer) As Integer
        Dim nLeft As Integer, nRight As Integer
        Dim szPivot As String
        Dim szItem As String
        Dim lvi As ListViewItem

        nLeft = nLower + 1
        szPivot = CType(szArray(nLower), ListViewItem).SubItems(col).Text
        nRight = nUpper

        ' Runs until the two scans cross, and nRight then holds the last position whose value is
        ' at or below the pivot.
        While nLeft <= nRight

            ' Moves nLeft right past values not greater than the pivot.
            While nLeft <= nRight

                szItem = CType(szArray(nLeft), ListViewItem).SubItems(col).Text

                Select Case sorttype
                    Case STRING_SORT
                        If szItem.CompareTo(szPivot) > 0 Then Exit While

                    Case DATE_SORT
                        ' Blank or non-date text counts as the earliest date, as the numeric sort
                        ' counts it as 0.
                        If Not IsDate(szItem) Then szItem = CStr(Date.MinValue)
                        If Not IsDate(szPivot) Then szPivot = CStr(Date.MinValue)
                        If CDate(szItem).CompareTo(CDate(szPivot)) > 0 Then Exit While

                    Case NUM_SORT
                        If Not IsNumeric(szItem) Then szItem = "0"
                        If Not IsNumeric(szPivot) Then szPivot = "0"
                        If CDbl(szItem).CompareTo(CDbl(szPivot)) > 0 Then Exit While

                End Select

                nLeft = nLeft + 1
            End While

            ' Moves nRight left past values greater than the pivot.
            While nLeft <= nRight
                szItem = CType(szArray(nRight), ListViewItem).SubItems(col).Text

                Select Case sorttype
                    Case STRING_SORT
                        If szItem.CompareTo(szPivot) <= 0 Then Exit While

                    Case DATE_SORT
                        If Not IsDate(szItem) Then szItem = CStr(Date.MinValue)
                        If Not IsDate(szPivot) Then szPivot = CStr(Date.MinValue)
                        If CDate(szItem).CompareTo(CDate(szPivot)) <= 0 Then Exit While

                    Case NUM_SORT
                        If Not IsNumeric(szItem) Then szItem = "0"
                        If Not IsNumeric(szPivot) Then szPivot = "0"
                        If CDbl(szItem).CompareTo(CDbl(szPivot)) <= 0 Then Exit While

                End Select

                nRight = nRight - 1
            End While


            ' When the scans have crossed no swap happens, and the outer loop ends.
            If nLeft < nRight Then
                ' The values are not in the correct order so swap them.
                lvi = CType(szArray(nLeft), ListViewItem)
                szArray(nLeft) = szArray(nRight)
                szArray(nRight) = lvi
                nLeft = nLeft + 1
                nRight = nRight - 1
            End If

        End While

        ' Move the pivot into its final position.
        lvi = CType(szArray(nLower), ListViewItem)
        szArray(nLower) = szArray(nRight)
        szArray(nRight) = lvi

        Return nRight  ' The point where the array was divided into two parts
    End Function


    ''' <summary>
    ''' Used for the 1st, 3rd, 5th and later rows. EvenColor is used for the rest.
    ''' </summary>
    Property OddColor() As Color
        Get
            Return clrOdd
        End Get
        Set(ByVal Value As Color)
            clrOdd = Value
        End Set
    End Property

    Property EvenColor() As Color
        Get
            Return clrEven
        End Get
        Set(ByVal Value As Color)
            clrEven = Value
        End Set
    End Property


    ''' <summary>
    ''' rows holds one Hashtable per row. If tag is given, the row whose Tag equals it is selected,
    ''' otherwise the first row.
    ''' </summary>
    Public Sub Load(ByVal rows As ArrayList, Optional ByVal tag As String = "")
        Dim j As Integer
        Dim lvi As ListViewItem
        Dim ht As Hashtable
        Dim col As String
        Dim cols() As String
        Dim value As String
        Dim pairs(), fields() As String
        Dim SomeColumns As Boolean
        Dim tagfield As String = ""

        BeginUpdate()

        SomeColumns = False

        ' The control's Tag holds settings of the form COLUMNS=key1,key2;TAG=key. Key names are
        ' matched without regard to case.
        pairs = Split(CType(Me.Tag, String), ";")
        For j = 0 To UBound(pairs)
            fields = Split(pairs(j), "=")
            ' The listed keys give the column order, and the first key fills the item text.
            If UCase(fields(0)) = "COLUMNS" Then
                cols = Split(fields(1), ",")
                If UBound(cols) > -1 Then SomeColumns = True
            End If
            ' Names the hashtable key whose value is stored in each item's Tag for SelectTag and
            ' ItemTagged.
            If UCase(fields(0)) = "TAG" Then
                tagfield = fields(1)
            End If
        Next


        Items.Clear()

        For Each ht In rows

            lvi = New ListViewItem
            If tagfield <> "" And ht.Contains(tagfield) Then lvi.Tag = ht(tagfield)

            If SomeColumns Then
                lvi.Text = CType(ht(cols(0)), String)
                For j = 1 To UBound(cols)
                    value = CType(ht(cols(j)), String)
                    lvi.SubItems.Add(value)
                Next
            Else
                j = 0
                ' Without a COLUMNS setting, columns follow the Hashtable's own key enumeration
                ' order.
                For Each col In ht.Keys
                    If j = 0 Then
                        lvi.Text = CType(ht(col), String)
                    Else
                        lvi.SubItems.Add(ht(col))
                    End If
                    j += 1
                Next
            End If

            ' An optional Image_Index entry sets the row icon, but only when it holds a numeric
            ' value.
            If ht.Contains("Image_Index") AndAlso IsNumeric(ht("Image_Index")) Then
                lvi.ImageIndex = CInt(ht("Image_Index"))
            End If


            Items.Add(lvi)
        Next

        SetColors()
        If tag = "" Then
            SelectFirstItem()
        Else
            SelectTag(tag)
        End If
        EndUpdate()
    End Sub


    ''' <summary>
    ''' Builds one single-column row per string.
    ''' </summary>
    Public Sub LoadFirstColumn(ByVal values As ArrayList)
        Dim s As String
        Dim i As ListViewItem

        BeginUpdate()

        Items.Clear()

        For Each s In values
            i = New ListViewItem
            i.Text = s
            Items.Add(i)
        Next s

        SetColors()
        SelectFirstItem()
        EndUpdate()
    End Sub


    ''' <summary>
    ''' count alternates -1, 1, -1 and so on, so rows 0, 1, 2 get odd, even, odd.
    ''' </summary>
    Public Sub SetColors()
        Dim i As ListViewItem
        Dim count As Integer = 1
        For Each i In Items()
            count = count * -1
            If count = -1 Then
                i.BackColor = clrOdd
            Else
                i.BackColor = clrEven
            End If
        Next i
    End Sub


    ''' <summary>
    ''' With MultiSelect off, this is the one selected row or Nothing.
    ''' </summary>
    Public Function SelectedItem() As ListViewItem
        Try
            If Items.Count = 0 Then Return Nothing
            If SelectedItems.Count = 0 Then Return Nothing
            Return SelectedItems(0)

        Catch ex As Exception

        End Try
    End Function


    Public Function SelectedTag() As String
        Dim i As ListViewItem = SelectedItem()
        If IsNothing(i) Then Return ""

        Return CStr(i.Tag)
    End Function


    ''' <summary>
    ''' Exact match on item text. Rows before the first match are unselected, rows after it are left
    ''' unchanged, and with no match every row ends up unselected.
    ''' </summary>
    Public Sub SelectItem(ByVal Item As String)
        Try
            Dim i As Integer
            For i = 0 To Items.Count - 1
                If Items(i).Text = Item Then
                    Items(i).Selected = True
                    Return
                Else
                    Items(i).Selected = False
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Unlike ItemTagged, this compares the Tag to the given value as it stands, without trimming
    ''' or ignoring case.
    ''' </summary>
    Public Sub SelectTag(ByVal tag As String)
        Try
            Dim i As Integer
            For i = 0 To Items.Count - 1
                If Items(i).Tag = tag Then
                    Items(i).Selected = True
                    Return
                Else
                    Items(i).Selected = False
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Does nothing when no row is selected.
    ''' </summary>
    Public Sub EnsureSelectedItemVisible()
        Dim i As ListViewItem = SelectedItem()
        If IsNothing(i) Then Return
        i.EnsureVisible()
    End Sub


    Public Sub SelectItemAndEnsureVisible(ByVal Item As String)
        SelectItem(Item)
        EnsureSelectedItemVisible()
    End Sub

    ''' <summary>
    ''' An empty list is left unchanged.
    ''' </summary>
    Public Sub SelectFirstItem()
        Try
            If Items.Count > 0 Then
                UnselectAll()
                Items(0).Selected = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub UnselectAll()
        Dim i As Integer

        For i = 0 To Items.Count - 1
            Items(i).Selected = False
        Next i
    End Sub

    ''' <summary>
    ''' Gives an empty string when no row is selected.
    ''' </summary>
    Public Function SelectedItemText() As String
        Dim i As ListViewItem = SelectedItem()
        If IsNothing(i) Then Return ""
        Return i.Text
    End Function

End Class
