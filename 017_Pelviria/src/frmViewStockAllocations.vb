''' <summary>
''' Lists the order allocations of one SKU in a grid, with a label giving the count of temporary
''' allocations. Loading the form and pressing Refresh both rebuild the grid through
''' `PopulateGridView`, so `SKU` must be set before the form loads. Clicking an order number or
''' comment cell brings that order's open form to the front, or opens a new order form for editing.
''' </summary>
Public Class frmViewStockAllocations

#Region " Overrides "

    Private Sub frmViewStockAllocations_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Text = "View Product Allocations for SKU " & SKU
        PopulateGridView()
    End Sub

#End Region

#Region " Methods "

    Private Sub PopulateGridView()
        Dim Data As List(Of IXTETOR.Products.AllocationsBriefData) = IXTETOR.Products.AllocationsBrief(SKU, Nothing)
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = Data
        ' Columns are bound by position, so the designer's column order must be OrderNo, Comments,
        ' QtyAllocated, DateRaised. Turning off AutoGenerateColumns keeps only those designer
        ' columns.
        DataGridView1.Columns(0).DataPropertyName = PropName(Function() Data(0).OrderNo)
        DataGridView1.Columns(1).DataPropertyName = PropName(Function() Data(0).Comments)
        DataGridView1.Columns(2).DataPropertyName = PropName(Function() Data(0).QtyAllocated)
        DataGridView1.Columns(3).DataPropertyName = PropName(Function() Data(0).DateRaised)
        Dim TempAllocations As Integer = IXTETOR.Products.TemporaryAllocationCount(SKU, Nothing)
        ' With zero temporary allocations the label is blank; with 3 it reads "Plus 3 temporary
        ' allocations."
        TempAllocationsLabel.Text = IIf(TempAllocations = 0, String.Empty, String.Format("Plus {0} temporary allocations.", TempAllocations))
    End Sub

    Private Sub btnRefresh_Click(sender As System.Object, e As System.EventArgs) Handles btnRefresh.Click
        PopulateGridView()
    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

#Region " Properties "

    Public Property ModalView() As Boolean = False
    Public Property SKU() As Integer

#End Region

#End Region

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        ' Header clicks have a RowIndex of -1 and are ignored. Whether the OrderNo or the Comments
        ' column is clicked, the order number is read from cell 0.
        If e.RowIndex >= 0 AndAlso (DataGridView1.Columns(e.ColumnIndex).Name = "OrderNo" Or DataGridView1.Columns(e.ColumnIndex).Name = "Comments") Then
            Dim OrderNo As Integer = DataGridView1.Rows(e.RowIndex).Cells(0).Value
            For Each frm As Form In gMainForm.OwnedForms
                ' The lookarounds require the number to stand as its own digit run, so order 12
                ' does not match a title containing 123 or 512.
                If frm.Text.Contains("Order") AndAlso System.Text.RegularExpressions.Regex.IsMatch(frm.Text, "(?<!\d)" & System.Text.RegularExpressions.Regex.Escape(CStr(OrderNo)) & "(?!\d)") Then
                    If frm.WindowState = FormWindowState.Minimized Then frm.WindowState = FormWindowState.Normal
                    frm.BringToFront()
                    Exit Sub
                End If
            Next
            ' With no matching form found, a new one is opened in edit mode and owned by
            ' `gMainForm`, so later clicks find it in `OwnedForms`.
            Dim Order As New OrderForm
            Order.OrderNo = OrderNo
            Order.FormCreateReason = Globals.FormCreateReasons.fcrEdit
            Order.Owner = gMainForm
            Order.Show()
        End If
    End Sub

End Class
