' Sorts a ListView by the column header the user clicks. clsLVSorter handles ColumnClick and keeps
' an ascending flag for each column. Each click installs a ListViewItemComparer for that column
' and direction, then calls Sort.
Imports System.Collections
Imports System.Windows.Forms

Public Class ListViewItemComparer
    Implements IComparer

    Private asc As Boolean

    Private col As Integer
    Public Sub New()
        col = 0
    End Sub
    Public Sub New(ByVal column As Integer, ByVal Ascending As Boolean)
        col = column
        asc = Ascending
    End Sub
    ''' <summary>
    ''' Compares sub-item text with culture-aware String.Compare, so numbers sort as text ("10"
    ''' before "9"); descending swaps x and y. The parameterless constructor leaves col 0 and asc
    ''' False, which sorts the first column descending.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

        If asc = True Then
            Return String.Compare(CType(x, ListViewItem).SubItems(col).Text, CType(y, ListViewItem).SubItems(col).Text)
        Else
            Return String.Compare(CType(y, ListViewItem).SubItems(col).Text, CType(x, ListViewItem).SubItems(col).Text)
        End If

    End Function

End Class

Public Class clsLVSorter

    Private LV As ListView

    Private SortOrders() As Boolean

    Public Sub New(ByRef ListViewToSort As ListView)
        LV = ListViewToSort
        ' Holds one flag for each column present now, all starting False, so the first click on
        ' any column sorts it ascending.
        ReDim SortOrders(LV.Columns.Count - 1)
        AddHandler LV.ColumnClick, AddressOf LVColumnClick
    End Sub


    Private Sub LVColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs)
        'Set the SortOrder
        Try
            ' Each click flips that column's flag, so repeated clicks alternate the order.
            ' Sorting shows the direction the comparer below sorts in.
            If SortOrders(e.Column) = True Then
                SortOrders(e.Column) = False
                LV.Sorting = SortOrder.Descending
            Else
                SortOrders(e.Column) = True
                LV.Sorting = SortOrder.Ascending
            End If

        Catch ex As Exception

        End Try
        'Prepare ListViewItemComparer
        LV.ListViewItemSorter = New ListViewItemComparer(e.Column, SortOrders(e.Column))
        'Perform Sort
        LV.Sort()

    End Sub
End Class
