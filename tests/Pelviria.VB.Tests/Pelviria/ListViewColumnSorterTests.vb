Imports System.Windows.Forms
Imports Pelviria

''' <summary>
''' The orders, purchases and suppliers lists sort a clicked column by the type the list's column
''' configuration names for it.
''' </summary>
Public Class ListViewColumnSorterTests

    ''' <summary>
    ''' Gives column 0 the named type and the given order, wraps each text in a one-column item,
    ''' sorts with Compare and returns the texts in the resulting order.
    ''' </summary>
    Private Shared Function SortedTexts(columnType As String, order As SortOrder, ParamArray texts() As String) As String()
        Dim sorter As New ListViewColumnSorter()
        sorter.ColumnTypes.Add(columnType)
        sorter.SortColumn = 0
        sorter.Order = order
        Dim items = texts.Select(Function(t) New ListViewItem(t)).ToList()
        ' List.Sort is not stable, so each assertion only uses texts that compare unequal under
        ' the column's type.
        items.Sort(Function(a, b) sorter.Compare(a, b))
        Return items.Select(Function(i) i.Text).ToArray()
    End Function

    <Fact>
    Public Sub IntColumnSortsByNumberWithBlankAsZero()
        ' Blank counts as 0, so it sorts before 9 ascending and after it descending. "9" before
        ' "10" shows a numeric compare; comparing as text would put "10" first.
        Assert.Equal({"", "9", "10"}, SortedTexts("Int", SortOrder.Ascending, "10", "", "9"))
        Assert.Equal({"10", "9", ""}, SortedTexts("Int", SortOrder.Descending, "10", "", "9"))
    End Sub

    <Fact>
    Public Sub FileSizeColumnSortsByNumberBeforeItsUnit()
        ' The order comes from the number before the unit: 64 < 512 < 1024. As text, "1024 KB"
        ' would come first.
        Assert.Equal({"64 KB", "512 KB", "1024 KB"}, SortedTexts("FileSize", SortOrder.Ascending, "512 KB", "1024 KB", "64 KB"))
    End Sub

    <Fact>
    Public Sub FileSizeColumnSortsBlankAsZero()
        Assert.Equal({"", "64 KB"}, SortedTexts("FileSize", SortOrder.Ascending, "64 KB", ""))
    End Sub

    <Fact>
    Public Sub UnsortedOrUnknownTypeLeavesRowsEqual()
        Dim sorter As New ListViewColumnSorter()
        sorter.ColumnTypes.Add("Int")
        ' Before Order is set, Compare gives 0 even for an Int column; after it is set, an unknown
        ' type name such as "Colour" still gives 0.
        Assert.Equal(0, sorter.Compare(New ListViewItem("1"), New ListViewItem("2")))
        sorter.ColumnTypes(0) = "Colour"
        sorter.Order = SortOrder.Ascending
        Assert.Equal(0, sorter.Compare(New ListViewItem("1"), New ListViewItem("2")))
    End Sub

End Class
