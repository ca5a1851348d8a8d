Imports System.Windows.Forms

Public Class SortedListView
    Inherits ListView

    ''' <summary>
    ''' Only columns listed here sort on click.
    ''' </summary>
    Public AutoSortingColumnIndexes As New List(Of Integer)

    Private Class ListViewItemComparer
        Implements IComparer

        Friend col As Integer = 0
        Friend dir As SortOrder

        Public Sub New()
            col = 0
        End Sub

        Public Sub New(ByVal column As Integer, ByVal direction As SortOrder)
            col = column
            dir = direction
        End Sub

        ''' <summary>
        ''' Compares sub-item text as culture-aware strings, so "10" sorts before "9". An exception,
        ''' such as a row with no sub-item at col, returns 0 and treats the pair as equal.
        ''' SortOrder.None also returns 0.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim iResult As Integer
            Try
                ' Calculate correct return value based on object comparison
                iResult = String.Compare(CType(x, ListViewItem).SubItems(col).Text, CType(y, ListViewItem).SubItems(col).Text)
                Select Case dir
                    Case SortOrder.Ascending
                        ' Ascending sort is selected, return normal result of compare operation
                        Return iResult
                    Case SortOrder.Descending
                        ' Descending sort is selected, return negative result of compare operation
                        Return -iResult
                End Select

            Catch ex As Exception
            End Try

        End Function
    End Class

    Protected Overrides Sub OnColumnClick(ByVal e As System.Windows.Forms.ColumnClickEventArgs)
        ' The base call comes first, so ColumnClick subscribers run before the sort.
        MyBase.OnColumnClick(e)

        ' The first click on a column sorts ascending, and clicking it again toggles direction.
        ' Assigning ListViewItemSorter sorts at once.
        If AutoSortingColumnIndexes.Contains(e.Column) Then
            ' Determine whether the column is the same as the last column clicked.
            If Not Me.ListViewItemSorter Is Nothing AndAlso TypeOf Me.ListViewItemSorter Is ListViewItemComparer Then
                Dim lvwItemComparer As ListViewItemComparer = CType(Me.ListViewItemSorter, ListViewItemComparer)
                If lvwItemComparer.col = e.Column Then
                    ' determine whether the sort order has to be changed
                    lvwItemComparer.dir = CType(IIf(lvwItemComparer.dir = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending), SortOrder)
                    ' The same sorter is kept, so Sort must be called to reorder the items.
                    Me.Sort()
                    Exit Sub
                End If
            End If

            ' A new column is sorted ascending when it is selected
            Me.ListViewItemSorter = New ListViewItemComparer(e.Column, SortOrder.Ascending)
        End If
    End Sub

End Class
