''' <summary>
''' Lists the orders holding stock of one product. Clicking an order number or its comments asks
''' the program, through the message bus, to open that order.
''' </summary>
Public Class frmViewStockAllocations

    ''' <summary>
    ''' Shows the orders holding stock of one SKU: PopulateGridView fills the grid on Load and again
    ''' on each Refresh, and a click on a row's order number or comments posts that row's order
    ''' number on the message bus.
    ''' </summary>
    Private ReadOnly _sku As Integer
    Private ReadOnly _messageBus As MessageBus.IMessageBus

    Public Sub New(sku As Integer, messageBus As MessageBus.IMessageBus)

        _sku = sku
        _messageBus = messageBus

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    Private Sub frmViewStockAllocations_Load(sender As Object, e As EventArgs) Handles Me.Load
        Text = "View Product Allocations for SKU " & _sku
        PopulateGridView()
    End Sub

    Private Sub PopulateGridView()
        ' Keeps the four designer columns, which are then bound by position (0 to 3), so
        ' reordering them changes which field each shows.
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = IXTETOR.Products.AllocationsBrief(_sku, Nothing)
        DataGridView1.Columns(0).DataPropertyName = NameOf(IXTETOR.Products.AllocationsBriefData.OrderNo)
        DataGridView1.Columns(1).DataPropertyName = NameOf(IXTETOR.Products.AllocationsBriefData.Comments)
        DataGridView1.Columns(2).DataPropertyName = NameOf(IXTETOR.Products.AllocationsBriefData.QtyAllocated)
        DataGridView1.Columns(3).DataPropertyName = NameOf(IXTETOR.Products.AllocationsBriefData.DateRaised)

        Dim tempAllocations As Integer = IXTETOR.Products.TemporaryAllocationCount(_sku, Nothing)
        ' A count of 0 leaves the label blank; 3 gives "Plus 3 temporary allocations."
        TempAllocationsLabel.Text = If(tempAllocations = 0, String.Empty, String.Format("Plus {0} temporary allocations.", tempAllocations))
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        PopulateGridView()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        ' Header clicks arrive with RowIndex -1 and are ignored.
        If e.RowIndex >= 0 AndAlso (DataGridView1.Columns(e.ColumnIndex) Is OrderNo Or DataGridView1.Columns(e.ColumnIndex) Is Comments) Then
            ' Always reads column 0, the one bound to OrderNo, whichever of the two columns was
            ' clicked.
            Dim orderNumber As Integer = DataGridView1.Rows(e.RowIndex).Cells(0).Value
            _messageBus.PostNotification("ViewLaunchOrderDetailsMessage", orderNumber)
        End If
    End Sub

End Class
