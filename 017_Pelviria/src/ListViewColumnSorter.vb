''' <summary>
''' Orders ListView rows by the text in one column, read as the kind of value named for that column
''' in ColumnTypes. Callers fill ColumnTypes with one tag per column index and set SortColumn and
''' Order; the sorting code then calls Compare for each pair of rows. Each pair's cell text is
''' converted to an integer, string, date, currency decimal or file size before a case-insensitive
''' comparison. The result is negated for descending order, and an Order of None makes every pair
''' equal.
''' </summary>
Public Class ListViewColumnSorter
    Implements IComparer

    ''' <summary>
    ''' Index into both each item's SubItems and ColumnTypes, so both must have an entry at this
    ''' position.
    ''' </summary>
    Private ColumnToSort As Integer
    Private OrderOfSort As SortOrder
    Private ObjectCompare As CaseInsensitiveComparer

    Public Sub New()
        ' Initialize the column to '0'.
        ColumnToSort = 0

        ' Initialize the sort order to 'none'.
        OrderOfSort = SortOrder.None

        ' Initialize the CaseInsensitiveComparer object.
        ObjectCompare = New CaseInsensitiveComparer()
    End Sub

    Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
        Dim compareResult As Integer
        Dim listviewX As ListViewItem
        Dim listviewY As ListViewItem

        ' Cast the objects to be compared to ListViewItem objects.
        listviewX = x
        listviewY = y


        ' Do the comparison
        Dim xText As String = listviewX.SubItems(ColumnToSort).Text
        Dim yText As String = listviewY.SubItems(ColumnToSort).Text

        ' If a conversion fails, ColumnTypes has no entry at this index, or the tag matches no
        ' case, compareResult keeps its default of 0 and the pair counts as equal.
        Try
            Select Case CStr(ColumnTypes(ColumnToSort))
                Case "Int"
                    ' Blank cells count as zero, so in ascending order they sort before positive
                    ' numbers.
                    If xText = String.Empty Then
                        xText = "0"
                    End If

                    If yText = String.Empty Then
                        yText = "0"
                    End If

                    compareResult = ObjectCompare.Compare(CInt(xText), CInt(yText))
                Case "String"
                    compareResult = ObjectCompare.Compare(xText, yText)
                Case "Date"
                    If xText = String.Empty Then
                        ' Blank dates become the text "1/1/00", which CDate then reads under the
                        ' current culture like any other cell.
                        xText = "1/1/00"
                    End If

                    If yText = String.Empty Then
                        yText = "1/1/00"
                    End If

                    compareResult = ObjectCompare.Compare(CDate(xText), CDate(yText))
                Case "Money"
                    If xText = String.Empty Then
                        xText = "0"
                    End If

                    If yText = String.Empty Then
                        yText = "0"
                    End If

                    ' Currency style lets the text carry the current culture's currency symbol,
                    ' thousands separators and parentheses for negatives.
                    compareResult = ObjectCompare.Compare(Decimal.Parse(xText, System.Globalization.NumberStyles.Currency), Decimal.Parse(yText, System.Globalization.NumberStyles.Currency))
                Case "FileSize"
                    If xText = String.Empty Then
                        xText = "0 KB"
                    End If

                    If yText = String.Empty Then
                        yText = "0 KB"
                    End If

                    ' Drops the last three characters, the unit suffix: "12 KB" becomes "12", and
                    ' a blank cell, by way of "0 KB", becomes "0".
                    xText = xText.Substring(0, xText.Length - 3)
                    yText = yText.Substring(0, yText.Length - 3)
                    compareResult = ObjectCompare.Compare(CInt(xText), CInt(yText))


            End Select
        Catch ex As Exception

        End Try

        ' Determine whether the sort order is ascending or descending.
        If (OrderOfSort = SortOrder.Ascending) Then
            ' Ascending sort is selected, return normal result of compare operation.
            Return compareResult
        ElseIf (OrderOfSort = SortOrder.Descending) Then
            ' Descending sort is selected, return negative result of compare operation.
            Return (-compareResult)
        Else
            ' Return '0' to indicate they're equal.
            Return 0
        End If
    End Function


    Public Property SortColumn() As Integer
        Set(Value As Integer)
            ColumnToSort = Value
        End Set

        Get
            Return ColumnToSort
        End Get
    End Property

    ''' <summary>
    ''' While this is None, Compare returns 0 for every pair, so rows are only reordered after it is
    ''' set to Ascending or Descending.
    ''' </summary>
    Public Property Order() As SortOrder
        Set(Value As SortOrder)
            OrderOfSort = Value
        End Set

        Get
            Return OrderOfSort
        End Get
    End Property

    Public ColumnTypes As ArrayList = New ArrayList()
End Class
