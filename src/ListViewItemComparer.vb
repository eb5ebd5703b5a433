' Sorts ListView rows by one column's text, ignoring case. Each new comparer flips its column's
' direction in a list shared by all instances, so creating a new comparer per click alternates
' between ascending and descending.
Imports System.Collections
Imports System.Windows.Forms

Friend Class ListViewItemComparer
    Implements IComparer
    Private miColumn As Integer
    ''' <summary>
    ''' Built once, on the first construction, so nCols values passed later are ignored.
    ''' </summary>
    Private Shared arrSortDirection As ArrayList = Nothing
    Public Sub New(ByVal nCols As Integer, ByVal colIndex As Integer)
        miColumn = colIndex
        If arrSortDirection Is Nothing Then
        arrSortDirection = New ArrayList(nCols)
            Dim i As Integer
            For i = 0 To nCols - 1
                arrSortDirection.Add(False)
            Next
        End If
        ' The first use of a column turns False into True, so that column sorts ascending first.
        arrSortDirection.Item(colIndex) = Not CType(arrSortDirection.Item(colIndex), Boolean)
    End Sub ' New
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim itemx As ListViewItem = CType(x, ListViewItem)
        Dim itemy As ListViewItem = CType(y, ListViewItem)
        If CType(arrSortDirection.Item(miColumn), Boolean) = True Then
            ' Column 0 compares the item's own Text.
            If miColumn = 0 Then
                Return [String].Compare(itemx.Text, itemy.Text, True)
            Else
                Return [String].Compare(itemx.SubItems(miColumn).Text, itemy.SubItems(miColumn).Text, True)
            End If
        Else
            ' False swaps the operands, giving descending order.
            If miColumn = 0 Then
                Return [String].Compare(itemy.Text, itemx.Text, True)
            Else
                Return [String].Compare(itemy.SubItems(miColumn).Text, itemx.SubItems(miColumn).Text, True)
            End If
        End If
    End Function ' Compare
End Class ' ListViewItemComparer
