Namespace Global.ElraVan.Common
    ''' <summary>
    ''' Sorts a ListView's items on the text of one column, as text or as the dates it shows. Assign
    ''' it to ListViewItemSorter.
    ''' </summary>
    Public Class ListViewSorter
        Implements IComparer

        Public Enum SortOrder
            SoAscending
            SoDescending
        End Enum

        Public Enum SortType
            StString
            StDate
        End Enum

        Private ReadOnly _column As Integer
        Private ReadOnly _sortOrder As SortOrder
        Private ReadOnly _sortType As SortType

        Public Sub New(column As Integer, sortOrder As SortOrder, sortType As SortType)
            _column = column
            _sortOrder = sortOrder
            _sortType = sortType
        End Sub

        ''' <summary>
        ''' Both items go through GetText and are compared with Date.Compare after CDate when
        ''' sorting by date, else with the culture-aware String.Compare. Descending negates the
        ''' result, so "a" against "b" gives a negative number ascending and a positive one
        ''' descending, which puts "b" first.
        ''' </summary>
        Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
            Dim result As Integer = If(_sortType = SortType.StDate, Date.Compare(CDate(GetText(x)), CDate(GetText(y))), String.Compare(GetText(x), GetText(y)))
            Return If(_sortOrder = SortOrder.SoDescending, -result, result)
        End Function

        ''' <summary>
        ''' An item with fewer sub items than the column index gives an empty string, so in
        ''' ascending text order it sorts ahead of items that have text there.
        ''' </summary>
        Private Function GetText(item As Object) As String
            Dim subItems = CType(item, ListViewItem).SubItems
            Return If(_column < subItems.Count, subItems(_column).Text, String.Empty)
        End Function
    End Class
End Namespace
