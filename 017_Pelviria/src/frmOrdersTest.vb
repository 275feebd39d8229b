''' <summary>
''' Lists orders in a ListView whose rows are built on demand, one database read per row, and opens
''' new, edited or copied orders in separate MDI child forms. The find box, the toolbar and the
''' three filter combos each store a value in a filter field and then call PopulateListView. On load
''' the virtual list size is set from the order count, and RetrieveVirtualItem then asks the Orders
''' instance created in the constructor for each row the control needs. Column clicks always update
''' the sorter's column and direction, but the list is re-sorted and re-shaded only when it is not
''' in virtual mode.
''' </summary>
Public Class frmOrdersTest

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The sorter gets one type name per column position, in order, so that column 0 compares
        ' as integers, column 1 as dates and the rest as strings.
        lvwColumnSorter = New ListViewColumnSorter()
        lvwColumnSorter.ColumnTypes.Add("Int")
        lvwColumnSorter.ColumnTypes.Add("Date")
        lvwColumnSorter.ColumnTypes.Add("String")
        lvwColumnSorter.ColumnTypes.Add("String")
        lvwColumnSorter.ColumnTypes.Add("String")
        lvwColumnSorter.ColumnTypes.Add("String")
        lvwColumnSorter.ColumnTypes.Add("String")
        lvwColumnSorter.ColumnTypes.Add("String")
        lvwColumnSorter.ColumnTypes.Add("String")
        lvwColumnSorter.ColumnTypes.Add("String")

        ' This instance lives as long as the form and serves every RetrieveVirtualItem call.
        Orders = New AquilaBusinessLogicV3.Orders

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    Private lvwColumnSorter As ListViewColumnSorter

    Private Orders As AquilaBusinessLogicV3.Orders

    ''' <summary>
    ''' Start values for the filters: the status filter shows orders "In Progress", and "%" is the
    ''' value each filter falls back to when its combo is emptied.
    ''' </summary>
    Private _FindFilter As String = "%"
    Private _StatusFilter As String = "In Progress"
    Private _InvoicedFilter As String = "%"
    Private _PaidFilter As String = "%"
    Private Sub frmOrders_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        cbxStatus.SelectedText = "In Progress"
        PopulateListView()

        Dim Orders As New AquilaBusinessLogicV3.Orders
        ' A separate local Orders object supplies the count and is disposed straight away, while
        ' the field of the same name stays open for row retrieval.
        ListView1.VirtualListSize = Orders.GetOrderCount
        Orders.Dispose()

    End Sub

    Public Sub PopulateListView()

    End Sub

    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        ' Determine if clicked column is already the column that is being sorted.
        If (e.Column = lvwColumnSorter.SortColumn) Then
            ' Reverse the current sort direction for this column.
            If (lvwColumnSorter.Order = SortOrder.Ascending) Then
                ' A second click on the sorted column flips the direction, so Ascending becomes
                ' Descending and anything else becomes Ascending.
                lvwColumnSorter.Order = SortOrder.Descending
            Else
                lvwColumnSorter.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            lvwColumnSorter.SortColumn = e.Column
            ' A click on a new column always starts that column in ascending order.
            lvwColumnSorter.Order = SortOrder.Ascending
        End If

        ' A virtual list holds no items of its own, so it is neither sorted nor shaded here.
        If Me.ListView1.VirtualMode Then Exit Sub

        ' Perform the sort with these new sort options.
        Me.ListView1.Sort()

        'set the alternate colour
        Dim mOddLine As Boolean = True
        ' Shading is redone after every sort because rows change position, so the first row is
        ' always white, the second AliceBlue, and so on.
        For Each ListItem As ListViewItem In Me.ListView1.Items
            If mOddLine = True Then
                ListItem.BackColor = Color.White
            Else
                ListItem.BackColor = Color.AliceBlue
            End If
            mOddLine = Not mOddLine
        Next

    End Sub

    Private Sub ToolBar1_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick

        If e.Button Is tbbFind Then
            ' were searching
            _FindFilter = txtFind.Text
            PopulateListView()
        End If

        If e.Button Is tbbAdd Then
            ' A new order form gets no OrderNo, only the fcrNew reason, and shares this form's MDI
            ' parent.
            Dim f As New frmOrder
            f.FormCreateReason = FormCreateReasons.fcrNew
            f.MdiParent = Me.MdiParent
            f.Show()
        End If

        If e.Button Is tbbEdit Then
            If ListView1.SelectedItems.Count = 0 Then
                MessageBox.Show("No order selected", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            Dim f As New frmOrder
            ' The first selected row's text is the order number, which comes from ORDER_NO in
            ' RetrieveVirtualItem, so CInt turns it back into the number frmOrder expects.
            f.OrderNo = CInt(ListView1.SelectedItems(0).Text)
            f.FormCreateReason = FormCreateReasons.fcrEdit
            f.MdiParent = Me.MdiParent
            f.Show()
        End If

    End Sub

   
    Private Sub txtFind_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFind.KeyPress
        ' Enter runs the same search as the Find button, and marking the key handled keeps the
        ' text box from processing it.
        If e.KeyChar = ControlChars.Cr Then
            e.Handled = True
            ' were searching
            _FindFilter = txtFind.Text
            PopulateListView()
        End If
    End Sub
    Private Sub cbxStatus_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbxStatus.SelectedIndexChanged
        ' Clearing the status combo resets the filter to "%", and any other text is used as the
        ' status filter as it stands.
        If cbxStatus.Text = String.Empty Then _StatusFilter = "%" Else _StatusFilter = cbxStatus.Text
        PopulateListView()
    End Sub
    Private Sub cbxPaid_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbxPaid.SelectedIndexChanged
        ' Only the texts "Paid" and "Unpaid" map to "1" and "0", and empty text resets to "%", so
        ' any other text leaves the previous paid filter in place.
        If cbxPaid.Text = String.Empty Then _PaidFilter = "%"
        If cbxPaid.Text = "Paid" Then _PaidFilter = "1"
        If cbxPaid.Text = "Unpaid" Then _PaidFilter = "0"

        PopulateListView()
    End Sub
    Private Sub cbxInvoiced_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbxInvoiced.SelectedIndexChanged
        ' Follows the paid filter's pattern, mapping "Invoiced" to "1" and "Not Invoiced" to "0".
        If cbxInvoiced.Text = String.Empty Then _InvoicedFilter = "%"
        If cbxInvoiced.Text = "Invoiced" Then _InvoicedFilter = "1"
        If cbxInvoiced.Text = "Not Invoiced" Then _InvoicedFilter = "0"

        PopulateListView()
    End Sub
    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        ' view the job opened in a separate screen
        If ListView1.SelectedItems.Count = 0 Then
            MessageBox.Show("No order selected", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim f As New frmOrder
        f.OrderNo = CInt(ListView1.SelectedItems(0).Text)
        f.FormCreateReason = FormCreateReasons.fcrEdit
        f.MdiParent = Me.MdiParent
        f.Show()
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click

        Dim ord As AquilaBusinessLogicV3.Order

        If ListView1.SelectedItems.Count = 0 Then
            MessageBox.Show("No order selected", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ord = New AquilaBusinessLogicV3.Order
        ' The copy is keyed on the row's Tag, which holds the raw ORDER_NO value set when the row
        ' was built.
        ord.CopyOrder(CInt(ListView1.SelectedItems(0).Tag), False)

    End Sub


    Private Sub ListView1_RetrieveVirtualItem(ByVal sender As Object, ByVal e As System.Windows.Forms.RetrieveVirtualItemEventArgs) Handles ListView1.RetrieveVirtualItem

        Dim dr As SqlClient.SqlDataReader

        ' A row index becomes an order number by adding a fixed offset, so row 0 asks for order
        ' 100091 and row 5 for order 100096.
        dr = Orders.GetSingleOrder(e.ItemIndex + 100091)

        ' Even rows are AliceBlue and odd rows white, worked out from the index alone because
        ' virtual rows can be asked for in any order.
        Dim Shade As Boolean = (e.ItemIndex Mod 2 = 0)

        Me.Cursor = Cursors.WaitCursor

        'create a new listview item
        Dim li As New ListViewItem()

        If Shade Then
            li.BackColor = Color.AliceBlue
        Else
            li.BackColor = Color.White
        End If

        Shade = Not Shade

        Dim this_li As ListViewItem.ListViewSubItem

        Try

            ' Only the first record the reader returns is used for the row.
            dr.Read()

            li.Text = CStr(dr("ORDER_NO"))
            li.Tag = dr("ORDER_NO")

            ' A null column still gets an empty sub-item so that later columns stay under their
            ' own headers.
            If Not dr("DATE_PLACED") Is DBNull.Value Then
                this_li = li.SubItems.Add(String.Format("{0:d}", dr("DATE_PLACED")))
            Else
                this_li = New ListViewItem.ListViewSubItem
                li.SubItems.Add(this_li)
            End If
            ' The row's background is copied onto the date, company, first name and surname
            ' sub-items.
            this_li.BackColor = li.BackColor

            If Not dr("Company") Is DBNull.Value Then
                this_li = li.SubItems.Add(dr("Company"))
            Else
                this_li = New ListViewItem.ListViewSubItem
                li.SubItems.Add(this_li)
            End If
            this_li.BackColor = li.BackColor

            If Not dr("FIRST_NAME") Is DBNull.Value Then
                this_li = li.SubItems.Add(dr("FIRST_NAME"))
            Else
                this_li = New ListViewItem.ListViewSubItem
                li.SubItems.Add(this_li)
            End If
            this_li.BackColor = li.BackColor

            If Not dr("Surname") Is DBNull.Value Then
                this_li = li.SubItems.Add(dr("Surname"))
            Else
                this_li = New ListViewItem.ListViewSubItem
                li.SubItems.Add(this_li)
            End If
            this_li.BackColor = li.BackColor

            If Not dr("ORDER_STATUS") Is DBNull.Value Then
                this_li = li.SubItems.Add(dr("ORDER_STATUS"))
            Else
                this_li = New ListViewItem.ListViewSubItem
                li.SubItems.Add(this_li)
            End If

            If Not dr("COMMENTS") Is DBNull.Value Then
                li.SubItems.Add(dr("COMMENTS"))
            Else
                this_li = New ListViewItem.ListViewSubItem
                li.SubItems.Add(this_li)
            End If

            ' make the row red if orders are not paid and are invoiced
            If dr("PAID") = 0 And dr("INVOICED") <> 0 Then
                ' A row turns red when its PAID value is 0 and its INVOICED value is not 0.
                li.ForeColor = Color.Red
            End If

            If dr("ORDER_STATUS") = "Cancelled" Then
                ' This check runs after the red one, so a cancelled order is shown struck through
                ' and gray even if it is invoiced and unpaid.
                li.Font = New Font(li.Font, FontStyle.Strikeout)
                li.ForeColor = Color.Gray
            End If
        Catch ex As Exception
            ' A failed read shows its message and closes the reader, and the row built so far is
            ' still handed to the list below.
            MessageBox.Show(ex.Message)
            dr.Close()
        End Try

        ' The control displays whatever item is assigned here, so each row is rebuilt from the
        ' database whenever the ListView asks for it again.
        e.Item = li

        ' The wait cursor set above is cleared before the reader closes.
        Me.Cursor = Cursors.Default

        dr.Close()

    End Sub
End Class
