'' class: ListViewSorter.vb
''  Sort the listview by multiple column types

Public Class ListViewSorter
    Implements IComparer

    ' The index of the listviewitem subitem to test
    Public SortIndex As Integer

    ' The type of item we're sorting
    Public SortType As Integer

    ''' <summary>
    ''' These values must stay equal to the matching constants in ReportListView, since both classes
    ''' use the same sort type codes.
    ''' </summary>
    Public Const DATE_SORT As Integer = 0
    Public Const NUM_SORT As Integer = 1
    Public Const STRING_SORT As Integer = 2

    '' Constructor
    Sub New(ByVal SortIndex As Integer, ByVal SortType As Integer)
        ' Set the index of this sort
        Me.SortIndex = SortIndex
        Me.SortType = SortType
    End Sub

    '' This function compares two items to test which one comes first
    '   -1 means X occurs first
    '   1 means Y occurs first
    '   0 means X = Y
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        ' Late-bound member access; the direction is read from the owning list's Sorting. Any
        ' value other than Ascending, None included, inverts the result.
        Try
            Select Case SortType
                Case STRING_SORT
                    ' If we're sorting in descending order, we invert the comparison
                    If (x.listview.Sorting = System.Windows.Forms.SortOrder.Ascending) Then
                        Return String.Compare(x.SubItems(SortIndex).text, y.SubItems(SortIndex).text)
                    Else
                        Return -String.Compare(x.SubItems(SortIndex).text, y.SubItems(SortIndex).text)
                    End If

                Case DATE_SORT
                    If (x.listview.Sorting = System.Windows.Forms.SortOrder.Ascending) Then
                        Return Date.Compare(CDate(x.SubItems(SortIndex).text), CDate(y.SubItems(SortIndex).text))
                    Else
                        Return -Date.Compare(CDate(x.SubItems(SortIndex).text), CDate(y.SubItems(SortIndex).text))
                    End If

                Case NUM_SORT
                    Dim xx As Double = CDbl(x.SubItems(SortIndex).text)
                    Dim yy As Double = CDbl(y.SubItems(SortIndex).text)
                    If (x.listview.Sorting = System.Windows.Forms.SortOrder.Ascending) Then
                        Return xx.CompareTo(yy)
                    Else
                        Return -xx.CompareTo(yy)
                    End If
            End Select

        Catch
            Return 0
        End Try

    End Function
End Class
