' Shows a product sales report window: a grid whose columns come from per-user list-view settings,
' a date range set through toolbar presets or two hosted date pickers, and a status strip of
' column totals. Load maps CreateReason to a ListViewId, fills in default dates, hosts the pickers
' on the toolbar and builds the columns only for users granted the management-reports permission.
' Each refresh goes through BindDataGrid, which cancels the workers tracked in ThreadList and
' starts a new BackgroundWorker whose completion handler writes the totals. Column visibility,
' order and width changes are written back to the list-view settings, and a visibility change
' rebuilds the columns and rebinds.
Imports IXTETOR.db

Public Class frmProductSalesReportWindow
    ''' <summary>
    ''' Created in Load, so it is Nothing until then; the date property setters check for that
    ''' before they touch it.
    ''' </summary>
    Private dtStartDate As DateTimePicker
    Private dtEndDate As DateTimePicker
    ''' <summary>
    ''' Date.MinValue means "not set", and Load replaces it with a range built from Now; a caller
    ''' can set FromDateFilter/ToDateFilter before Show to override that default.
    ''' </summary>
    Private _FromDateFilter As Date = Date.MinValue
    Private _ToDateFilter As Date = Date.MinValue
    Private _CreateReason As CreateReasons
    Private _ProductSKU As Integer? = Nothing
    Private _CustomerNo As Integer? = Nothing
    Private _SupplierId As Integer? = Nothing
    Private _ListViewId As String

#Region "Properties"
    ''' <summary>
    ''' Before Load, the setter only stores the value because no picker exists yet; after Load it
    ''' also updates the picker text. It does not rebind the grid.
    ''' </summary>
    Public Property FromDateFilter() As Date
        Get
            Return _FromDateFilter
        End Get
        Set(ByVal value As Date)
            _FromDateFilter = value
            If dtStartDate IsNot Nothing Then dtStartDate.Text = _FromDateFilter.ToShortDateString
        End Set
    End Property
    Public Property ToDateFilter() As Date
        Get
            Return _ToDateFilter
        End Get
        Set(ByVal value As Date)
            _ToDateFilter = value
            If dtEndDate IsNot Nothing Then dtEndDate.Text = _ToDateFilter.ToShortDateString
        End Set
    End Property
    Public Property CreateReason() As CreateReasons
        Get
            Return _CreateReason
        End Get
        Set(ByVal value As CreateReasons)
            _CreateReason = value
        End Set
    End Property
    Public Property ProductSKU() As Integer?
        Get
            Return _ProductSKU
        End Get
        Set(ByVal value As Integer?)
            ' A nullable comparison with Nothing gives Nothing, which If treats as False. So when
            ' no value is held, any assignment goes through, including Nothing again. When a value
            ' is held, setting Nothing leaves it unchanged. Setting the same non-null value does
            ' nothing.
            If _ProductSKU <> value OrElse Not _ProductSKU.HasValue Then
                _ProductSKU = value
                ' While the form is hidden only the field changes; once it is visible, the title
                ' and the grid are refreshed right away. The pop-out relies on this by calling
                ' Show before it copies the filter.
                If Me.Visible = True Then
                    SetFormTitleForProducts()
                    BindDataGrid()
                End If
            End If
        End Set
    End Property
    Public Property CustomerNo() As Integer?
        Get
            Return _CustomerNo
        End Get
        Set(ByVal value As Integer?)
            If _CustomerNo <> value OrElse Not _CustomerNo.HasValue Then
                _CustomerNo = value
                If Me.Visible = True Then
                    SetFormTitleForCustomers()
                    BindDataGrid()
                End If
            End If
        End Set
    End Property
    Public Property SupplierId() As Integer?
        Get
            Return _SupplierId
        End Get
        Set(ByVal value As Integer?)
            If _SupplierId <> value OrElse Not _SupplierId.HasValue Then
                _SupplierId = value
                If Me.Visible = True Then
                    SetFormTitleForSuppliers()
                    BindDataGrid()
                End If
            End If
        End Set
    End Property
    Public Property ListViewId As String
        Get
            Return _ListViewId
        End Get
        Set(ByVal value As String)
            _ListViewId = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Used only in Load to choose the ListViewId, which keys the per-user column settings;
    ''' crUnknown selects none and leaves ListViewId unset.
    ''' </summary>
    Enum CreateReasons
        crUnknown
        crProducts
        crProductDetails
        crCustomers
        crCustomerDetails
        crSuppliers
        crSupplierDetails
    End Enum

#Region "Methods"
    Private Sub frmProductSalesReportWindow_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Each create reason maps to its own list-view id string. Any reason with no Case, such as
        ' crUnknown, leaves ListViewId as it was.
        Select Case Me.CreateReason
            Case CreateReasons.crCustomers
                ListViewId = CStr(6)
            Case CreateReasons.crCustomerDetails
                ListViewId = CStr(7)
            Case CreateReasons.crProducts
                ListViewId = CStr(8)
            Case CreateReasons.crProductDetails
                ListViewId = CStr(9)
            Case CreateReasons.crSuppliers
                ListViewId = CStr(10)
            Case CreateReasons.crSupplierDetails
                ListViewId = CStr(11)
        End Select

        ' Falls back to a range built from Now through ConvertDateFirstThing/ConvertDateLastThing
        ' only when no caller supplied a date.
        If _FromDateFilter = Date.MinValue Then
            _FromDateFilter = ConvertDateFirstThing(Now())
        End If
        If _ToDateFilter = Date.MinValue Then
            _ToDateFilter = ConvertDateLastThing(Now())
        End If

        dtStartDate = New DateTimePicker
        dtStartDate.Width = 166 * gScreenScaling
        dtStartDate.Text = _FromDateFilter.ToShortDateString
        ' The pickers are wrapped in ToolStripControlHost so they can sit among the toolbar
        ' buttons. The second insert at 5 counts positions after the first picker has already been
        ' added at 3.
        ToolStrip1.Items.Insert(3, New ToolStripControlHost(dtStartDate))

        dtEndDate = New DateTimePicker
        dtEndDate.Width = 166 * gScreenScaling
        dtEndDate.Text = _ToDateFilter.ToShortDateString
        ToolStrip1.Items.Insert(5, New ToolStripControlHost(dtEndDate))

        ' A sizable border marks a popped-out window (see tsbPopOut), so the pop-out button and
        ' its separator are hidden there.
        If Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable Then
            tsbPopOut.Visible = False
            tsep1.Visible = False
        End If

        ' Centres the wait panel over the grid, e.g. grid height 400 and panel height 100 give Top
        ' = 200 - 50 = 150. Resize repeats this.
        pnWaitForData.Top = (DataGridView1.Height / 2) - (pnWaitForData.Height / 2)
        pnWaitForData.Left = (DataGridView1.Width / 2) - (pnWaitForData.Width / 2)

        ' Without the permission no columns are built, and the report area is replaced by the
        ' no-permission label filling the form.
        If IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ACCESS_MANAGEMENT_REPORTS") Then
            Me.BuildGridViewColumns()
        Else
            pnProductHistory.Visible = False
            DisableAllButtons()

            lblNoPermission.Visible = True
            lblNoPermission.Dock = DockStyle.Fill
        End If
    End Sub
    Private Sub DisableAllButtons()
        ' Only plain ToolStripButton items are matched by the type test. The hosted pickers and
        ' tsbChooseColumns, which has a drop-down and so is not a ToolStripButton, are disabled
        ' explicitly below.
        For Each itm As Object In Me.ToolStrip1.Items
            If TypeOf (itm) Is ToolStripButton Then
                DirectCast(itm, ToolStripButton).Enabled = False
            End If
        Next

        Me.dtEndDate.Enabled = False
        Me.dtStartDate.Enabled = False
        Me.tsbChooseColumns.Enabled = False
    End Sub
    Private Sub SetFormTitleForCustomers()
        ' Only a popped-out (sizable) window gets a descriptive title; an embedded one keeps its
        ' designer text.
        If Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable Then
            Me.Text = "Product Sales to Customer " & IXTETOR.Customers.CustomerName(IXTETOR.Customers.MaxId(CustomerNo))
        End If
    End Sub
    Private Sub SetFormTitleForProducts()
        If Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable Then
            Me.Text = "Product Sales for SKU " & ProductSKU & " - " & IXTETOR.Products.Description(ProductSKU)
        End If
    End Sub
    Private Sub SetFormTitleForSuppliers()
        If Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable Then
            Me.Text = "Product Sales for Supplier " & IXTETOR.Suppliers.Name(SupplierId)
        End If
    End Sub
    ''' <summary>
    ''' Each preset button sets both filter fields, writes them to the pickers and rebinds. The
    ''' range ends at ConvertDateLastThing(Now) and starts at ConvertDateFirstThing of an offset
    ''' from Now, here with no offset.
    ''' </summary>
    Private Sub ToolStripButton2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton2.Click
        'Today
        _FromDateFilter = ConvertDateFirstThing(Now())
        _ToDateFilter = ConvertDateLastThing(Now())
        dtStartDate.Text = _FromDateFilter.ToShortDateString
        dtEndDate.Text = _ToDateFilter.ToShortDateString
        BindDataGrid()
    End Sub
    ''' <summary>
    ''' Starts seven days before Now, so the span covers eight calendar days including today.
    ''' </summary>
    Private Sub ToolStripButton3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton3.Click
        'Last week
        _FromDateFilter = ConvertDateFirstThing(Now.AddDays(-7))
        _ToDateFilter = ConvertDateLastThing(Now())
        dtStartDate.Text = _FromDateFilter.ToShortDateString
        dtEndDate.Text = _ToDateFilter.ToShortDateString
        BindDataGrid()
    End Sub
    Private Sub ToolStripButton4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton4.Click
        'Past month
        _FromDateFilter = ConvertDateFirstThing(Now.AddMonths(-1))
        _ToDateFilter = ConvertDateLastThing(Now())
        dtStartDate.Text = _FromDateFilter.ToShortDateString
        dtEndDate.Text = _ToDateFilter.ToShortDateString
        BindDataGrid()
    End Sub
    Private Sub ToolStripButton5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton5.Click
        'Past year
        _FromDateFilter = ConvertDateFirstThing(Now.AddYears(-1))
        _ToDateFilter = ConvertDateLastThing(Now())
        dtStartDate.Text = _FromDateFilter.ToShortDateString
        dtEndDate.Text = _ToDateFilter.ToShortDateString
        BindDataGrid()
    End Sub
    ''' <summary>
    ''' Applies whatever the user typed or picked: the picker text is parsed back with CDate using
    ''' the current culture's date format, and an unparsable text throws out of this handler.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton1.Click
        _FromDateFilter = ConvertDateFirstThing(CDate(dtStartDate.Text))
        _ToDateFilter = ConvertDateLastThing(CDate(dtEndDate.Text))
        BindDataGrid()
    End Sub
    Private Sub ToolStripButton6_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton6.Click
        ' With no orders on record the start falls back to a fixed early date literal, so the
        ' range still covers all history.
        Dim dtFirstOrder As Date? = IXTETOR.Orders.DateOfEarliestOrder()
        If dtFirstOrder Is Nothing Then dtFirstOrder = #1/1/1900#

        _FromDateFilter = ConvertDateFirstThing(dtFirstOrder)
        _ToDateFilter = ConvertDateLastThing(Now())
        dtStartDate.Text = _FromDateFilter.ToShortDateString
        dtEndDate.Text = _ToDateFilter.ToShortDateString
        BindDataGrid()
    End Sub
    ''' <summary>
    ''' Wired to DoWork through the WithEvents DataThread field, so every worker assigned to
    ''' DataThread runs this on a background thread.
    ''' </summary>
    Private Sub BackgroundProcess(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles DataThread.DoWork

    End Sub
    ''' <summary>
    ''' Attached by AddHandler in BindDataGrid, one handler per worker. On cancel it leaves at once,
    ''' but Finally still removes the worker from ThreadList and resets the cursor.
    ''' </summary>
    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Try
            If e.Cancelled = True Then
                Exit Sub
            ElseIf DataGridView1.Rows.Count > 0 Then
                DoTotaliser()
            Else
                StatusStrip1.Items.Clear()
            End If
            pnWaitForData.Visible = False
        Catch ex As InvalidOperationException
        Catch ex As Exception
            MessageBox.Show("Could not load product history." & vbNewLine & vbNewLine & ex.ToString)
        Finally
            ThreadList.Remove(sender)
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Declared WithEvents, so assigning a new worker in BindDataGrid moves the DoWork handler to
    ''' that worker.
    ''' </summary>
    Protected WithEvents DataThread As System.ComponentModel.BackgroundWorker = Nothing
    Private Sub BindDataGrid()
        Try
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' Clearing the rows first means the totals computed on completion cover only this run.
            DataGridView1.Rows.Clear()

            ' Requests cancellation from every worker still listed; CancelAsync only sets
            ' CancellationPending, and each worker leaves the list in its own completion handler.
            For Each dt As System.ComponentModel.BackgroundWorker In ThreadList
                dt.CancelAsync()
            Next
            ThreadAborted = False


            DataThread = New System.ComponentModel.BackgroundWorker
            ThreadList.Add(DataThread)
            DataThread.WorkerSupportsCancellation = True
            AddHandler DataThread.RunWorkerCompleted, New System.ComponentModel.RunWorkerCompletedEventHandler(AddressOf bw_RunWorkerCompleted)
            ' The worker passes itself as the DoWork argument.
            DataThread.RunWorkerAsync(DataThread)

            pnWaitForData.Visible = True


        Catch ex As Exception
            MessageBox.Show("Could not load product history." & vbNewLine & vbNewLine & ex.ToString)
        Finally
            ' The cursor returns to default as soon as the worker has been started; the completion
            ' handler resets it again when the worker finishes.
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub
    ''' <summary>
    ''' Only columns with these exact names get a status-strip label, and each label uses the
    ''' column's own format, e.g. a Money column formatted "f2" shows 1234.5 as "1234.50". Order
    ''' totals use the distinct sum because order-level values repeat on every product row of the
    ''' same order.
    ''' </summary>
    Private Sub DoTotaliser()
        Try
            StatusStrip1.Items.Clear()

            For Each dgvc As DataGridViewColumn In DataGridView1.Columns
                Select Case dgvc.Name
                    Case "ProductQty"
                        Dim tsq As New ToolStripStatusLabel("Total Product Qty: " & String.Format("{0:" & dgvc.DefaultCellStyle.Format & "}", GetColumnTotal(dgvc)))
                        StatusStrip1.Items.Add(tsq)
                    Case "ProductNetTotal"
                        Dim tsq As New ToolStripStatusLabel("Net Total: " & String.Format("{0:" & dgvc.DefaultCellStyle.Format & "}", GetColumnTotal(dgvc)))
                        StatusStrip1.Items.Add(tsq)
                    Case "ProductGrossTotal"
                        Dim tsq As New ToolStripStatusLabel("Gross Total: " & String.Format("{0:" & dgvc.DefaultCellStyle.Format & "}", GetColumnTotal(dgvc)))
                        StatusStrip1.Items.Add(tsq)
                    Case "ProductTotalProfit"
                        Dim tsq As New ToolStripStatusLabel("Total Profit: " & String.Format("{0:" & dgvc.DefaultCellStyle.Format & "}", GetColumnTotal(dgvc)))
                        StatusStrip1.Items.Add(tsq)
                    Case "OrderNetTotal"
                        Dim tsq As New ToolStripStatusLabel("Order Net Total: " & String.Format("{0:" & dgvc.DefaultCellStyle.Format & "}", GetColumnTotalDistinct(dgvc)))
                        StatusStrip1.Items.Add(tsq)
                    Case "OrderGrossTotal"
                        Dim tsq As New ToolStripStatusLabel("Order Gross Total: " & String.Format("{0:" & dgvc.DefaultCellStyle.Format & "}", GetColumnTotalDistinct(dgvc)))
                        StatusStrip1.Items.Add(tsq)
                End Select
            Next
        Catch ex As Exception
            MessageBox.Show("Could not create column totals." & vbNewLine & vbNewLine & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Adds a row's value only for the first row seen with each OrderNo. Rows (order 5, 100),
    ''' (order 5, 100), (order 6, 50) give 150, not 250. The grid must hold a column named OrderNo;
    ''' without it the cell lookup throws and DoTotaliser shows the error.
    ''' </summary>
    Private Function GetColumnTotalDistinct(ByVal col As DataGridViewColumn) As Decimal
        Dim orderNos As New List(Of Integer)

        Dim runningTotal As Decimal = 0
        For Each r As DataGridViewRow In DataGridView1.Rows
            If orderNos.Contains(CInt(r.Cells("OrderNo").Value)) = False Then
                runningTotal += r.Cells(col.Index).Value
                orderNos.Add(CInt(r.Cells("OrderNo").Value))
            End If
        Next

        Return runningTotal
    End Function
    ''' <summary>
    ''' Sums the column over every row through late binding on the cell value.
    ''' </summary>
    Private Function GetColumnTotal(ByVal col As DataGridViewColumn) As Decimal
        Dim runningTotal As Decimal = 0

        For Each r As DataGridViewRow In DataGridView1.Rows
            runningTotal += r.Cells(col.Index).Value
        Next

        Return runningTotal
    End Function
    ''' <summary>
    ''' Builds grid columns for the visible settings only, but lists every column in both
    ''' choose-columns menus so hidden ones can be switched back on.
    ''' </summary>
    Private Sub BuildGridViewColumns()
        Try
            DataGridView1.Rows.Clear()
            DataGridView1.Columns.Clear()

            'Add all possible columns
            Dim columnList As New SortedList
            ' The SortedList is keyed by ColumnId, so menu entries appear in column-id order; a
            ' repeated ColumnId makes Add throw, and the catch below shows that message.
            Dim tempColumns As List(Of IXTETOR.Config.ListViews.ListViewColumnData) = IXTETOR.Config.ListViews.ListColumns(gCurrentUser.PelviriaUserId, Me.ListViewId)
            For Each col As IXTETOR.Config.ListViews.ListViewColumnData In tempColumns
                Dim mv As New MenuValues
                mv.ColumnVisible = col.ColumnVisible
                mv.Name = col.Name
                mv.Text = col.Text

                columnList.Add(col.ColumnId, mv)

                If col.ColumnVisible Then
                    Dim colAdd As New DataGridViewTextBoxColumn
                    colAdd.Name = col.Name
                    colAdd.HeaderText = col.Text
                    colAdd.DataPropertyName = col.Name
                    colAdd.ReadOnly = True
                    colAdd.Width = col.ColumnWidth

                    Select Case col.DataTypeName
                        Case "Money"
                            ' The "f2" format is also what DoTotaliser uses for the totals of
                            ' these columns.
                            colAdd.DefaultCellStyle.Format = "f2"
                    End Select

                    Select Case col.TextAlignType
                        Case "Left"
                            colAdd.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            colAdd.HeaderCell.Style.Alignment = DataGridViewContentAlignment.TopLeft
                        Case "Center"
                            colAdd.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                            colAdd.HeaderCell.Style.Alignment = DataGridViewContentAlignment.TopCenter
                        Case "Right"
                            colAdd.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                            colAdd.HeaderCell.Style.Alignment = DataGridViewContentAlignment.TopRight
                    End Select

                    ' The Tag holds the settings column id that the width and order handlers pass
                    ' back to the list-view settings.
                    colAdd.Tag = col.ColumnId
                    DataGridView1.Columns.Add(colAdd)
                End If
            Next

            tsbChooseColumns.DropDown.LayoutStyle = ToolStripLayoutStyle.Table

            ' The menus are rebuilt on each visibility change, so the handlers on the old items
            ' are detached before those items are cleared.
            For Each tsi As System.Windows.Forms.ToolStripItem In tsbChooseColumns.DropDownItems
                RemoveHandler DirectCast(tsi, System.Windows.Forms.ToolStripDropDownItem).Click, AddressOf ShowHideColumnMenu_Click
            Next
            tsbChooseColumns.DropDownItems.Clear()

            For Each tsi As System.Windows.Forms.ToolStripItem In ChooseColumnsToolStripMenuItem.DropDownItems
                RemoveHandler DirectCast(tsi, System.Windows.Forms.ToolStripDropDownItem).Click, AddressOf ShowHideColumnMenu_Click
            Next
            ChooseColumnsToolStripMenuItem.DropDownItems.Clear()

            ' The toolbar drop-down and the context menu are filled from the same list with the
            ' same check state and Tag, so both stay in step.
            For Each id As Integer In columnList.Keys
                Dim tsiLower As System.Windows.Forms.ToolStripMenuItem = tsbChooseColumns.DropDownItems.Add(DirectCast(columnList(id), MenuValues).Text)
                tsiLower.CheckOnClick = True
                tsiLower.Checked = DirectCast(columnList(id), MenuValues).ColumnVisible
                tsiLower.Tag = id
                AddHandler tsiLower.Click, AddressOf ShowHideColumnMenu_Click

                Dim tsiContext As System.Windows.Forms.ToolStripMenuItem = ChooseColumnsToolStripMenuItem.DropDownItems.Add(DirectCast(columnList(id), MenuValues).Text)
                tsiContext.CheckOnClick = True
                tsiContext.Checked = DirectCast(columnList(id), MenuValues).ColumnVisible
                tsiContext.Tag = id
                AddHandler tsiContext.Click, AddressOf ShowHideColumnMenu_Click
            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' CheckOnClick has already flipped Checked before Click fires, so Checked = False means the
    ''' user is hiding the column.
    ''' </summary>
    Public Sub ShowHideColumnMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Refuses to hide the last visible grid column and puts the check mark back.
            If DataGridView1.Columns.Count = 1 AndAlso CType(sender, ToolStripMenuItem).Checked = False Then
                MessageBox.Show("There must be at least one column in the product history.", "Cannot Hide Column", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                CType(sender, ToolStripMenuItem).Checked = True
                Exit Sub
            End If
            ' Saves the new state under the column id in Tag, then rebuilds the columns and
            ' rebinds so the grid and both menus reflect it.
            IXTETOR.Config.ListViews.UpdateColumnVisible(gCurrentUser.PelviriaUserId, CType(sender, ToolStripMenuItem).Tag, CType(sender, ToolStripMenuItem).Checked)
            BuildGridViewColumns()
            BindDataGrid()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbPopOut.Click
        ' The new window is made sizable, which hides its own pop-out button and enables the
        ' descriptive titles. It is parented to the MDI parent of the form hosting this one, so
        ' this window must sit inside a parent form.
        Dim frm As New frmProductSalesReportWindow()
        frm.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
        frm.TopLevel = True
        frm.CreateReason = Me.CreateReason
        frm.StatusStrip1.SizingGrip = True
        frm.MdiParent = Me.ParentForm.MdiParent
        ' Set before Show, when the new window has no pickers yet, so only the fields are stored
        ' and its Load uses them instead of the defaults.
        frm.FromDateFilter = Me.FromDateFilter
        frm.ToDateFilter = Me.ToDateFilter
        frm.Show()

        ' Copied after Show so the form is visible and each setter sets the title and rebinds.
        If Me.ProductSKU.HasValue Then frm.ProductSKU = Me.ProductSKU
        If Me.CustomerNo.HasValue Then frm.CustomerNo = Me.CustomerNo
        If Me.SupplierId.HasValue Then frm.SupplierId = Me.SupplierId

    End Sub
    ''' <summary>
    ''' Shows each grid column's name and current width in one message box.
    ''' </summary>
    Private Sub DrawColumnWidths()
        Dim msg As String = ""
        For Each col As DataGridViewColumn In DataGridView1.Columns
            msg += col.Name & ":" & col.Width & vbNewLine
        Next
        MessageBox.Show(msg)
    End Sub
    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        DrawColumnWidths()
    End Sub
    Private Sub DataGridView1_ColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles DataGridView1.ColumnDisplayIndexChanged
        Try
            ' Saves the new position under this list view and the column id held in Tag.
            IXTETOR.Config.ListViews.UpdateColumnOrder(gCurrentUser.PelviriaUserId, ListViewId, e.Column.Tag, e.Column.DisplayIndex)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub DataGridView1_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles DataGridView1.ColumnWidthChanged
        Try
            ' Keeps a width of at least 10 pixels; setting it raises this event again with 10,
            ' which is then saved.
            If e.Column.Width < 10 Then e.Column.Width = 10
            IXTETOR.Config.ListViews.UpdateColumnWidth(gCurrentUser.PelviriaUserId, e.Column.Tag, e.Column.Width)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        If DataGridView1.SelectedCells.Count = 0 Then Exit Sub
        Dim rowIndex As Integer = DataGridView1.SelectedCells(0).RowIndex
        Dim colIndex As Integer = DataGridView1.SelectedCells(0).ColumnIndex
        ' Rows carry a RowInfo in their Tag, and rows without one are ignored.
        Dim ri As RowInfo = DataGridView1.Rows(rowIndex).Tag
        If ri Is Nothing Then Exit Sub

        ' The first match on the clicked column's name decides which form opens, checked in the
        ' order Supplier, Product, Customer, Order; e.g. a name containing both "Product" and
        ' "Supplier" opens the supplier.
        If DataGridView1.Columns(colIndex).Name.Contains("Supplier") Then
            Dim supFrm As New frmSupplierDetails
            supFrm.SupplierNo = ri.SupplierId
            supFrm.reason = frmSupplierDetails.FormCreateReason.rsnEdit
            ' The supplier form is modal and disposed here, while the customer and order forms are
            ' shown non-modal under the main MDI form.
            supFrm.ShowDialog()
            supFrm.Dispose()
        ElseIf DataGridView1.Columns(colIndex).Name.Contains("Product") Then
            ' Opening a product for editing also needs the stock-edit permission.
            If Not IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_STOCK_EDIT") Then
                MessageBox.Show("You do not have permission to edit products." & vbNewLine & vbNewLine,
                                  "No Permission", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            frmStock.ShowProductEditForm(ri.SKU, FormCreateReasons.fcrEdit, False, 0, 0 _
                                         , Me, False, False)

        ElseIf DataGridView1.Columns(colIndex).Name.Contains("Customer") Then
            Dim cdf As New Customers.CustomerDetailsForm()
            cdf.Owner = Me
            cdf.CustomerId = ri.CustomerNo
            cdf.Reason = FormCreateReasons.fcrEdit
            cdf.MdiParent = gMainForm
            cdf.Show()

        ElseIf DataGridView1.Columns(colIndex).Name.Contains("Order") Then
            Dim ofrm As New OrderForm

            ofrm.OrderNo = ri.OrderNo
            ofrm.FormCreateReason = FormCreateReasons.fcrEdit

            ofrm.MdiParent = gMainForm
            ofrm.Show()

        End If
    End Sub
    ''' <summary>
    ''' Lets the user stop waiting from the wait panel.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        AbortThread()
    End Sub
    Private Sub frmProductSalesReportWindow_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        pnWaitForData.Top = (DataGridView1.Height / 2) - (pnWaitForData.Height / 2)
        pnWaitForData.Left = (DataGridView1.Width / 2) - (pnWaitForData.Width / 2)
    End Sub
    ''' <summary>
    ''' Hides the wait panel and requests cancellation of the current worker only; workers still in
    ''' ThreadList are cancelled by the next BindDataGrid.
    ''' </summary>
    Public Sub AbortThread()
        pnWaitForData.Visible = False
        ThreadAborted = True

        If DataThread IsNot Nothing Then
            DataThread.CancelAsync()
        End If
    End Sub
    Private Sub ToolStripButton10_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton10.Click
        ' Export DataGridView content to CSV
        Dim TableRows As String
        Dim ExportFile As System.IO.StreamWriter
        Dim ColValue As String
        Try
            Me.Cursor = Cursors.WaitCursor

            SaveFileDialog1.Title = "Export Current View to CSV"
            ' Writes one line per grid row using each cell's formatted text, with the header names
            ' first. The writer replaces any existing file (append is False) and writes UTF-8.
            If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                TableRows = String.Empty

                'Get column header names from the DataGridView for headers
                For Each col As DataGridViewColumn In DataGridView1.Columns
                    Dim HeaderName As String = col.HeaderText
                    TableRows = TableRows & HeaderName & ","
                Next

                ' Drops the trailing comma, e.g. "SKU,Qty," becomes "SKU,Qty".
                TableRows = TableRows.TrimEnd(",")
                TableRows = TableRows & vbNewLine

                ' The header text stays in TableRows and is written together with the first data
                ' row.
                ExportFile = New System.IO.StreamWriter(SaveFileDialog1.FileName, False, System.Text.Encoding.UTF8)
                For Each datarow As DataGridViewRow In DataGridView1.Rows
                    ' Lets the window repaint while a long grid is written.
                    Application.DoEvents()

                    ColValue = String.Empty
                    For Each Cell As DataGridViewCell In datarow.Cells
                        If Cell.Value Is DBNull.Value OrElse Cell.Value Is Nothing Then
                            ColValue = String.Empty
                        Else
                            ' Commas are removed instead of quoted, so a formatted "1,234.50" is
                            ' written as "1234.50". A CR becomes "." and an LF is dropped, so a CR
                            ' LF pair ends up as a single ".".
                            ColValue = Cell.FormattedValue.ToString.Replace(",", "")
                            ColValue = ColValue.Replace(vbCr, ".")
                            ColValue = ColValue.Replace(vbLf, "")
                            ColValue = ColValue.Replace(vbTab, " ")
                            ColValue = ColValue.Replace(vbCrLf, ".")
                        End If

                        TableRows = TableRows & ColValue & ","
                    Next

                    TableRows = TableRows.TrimEnd(",")
                    TableRows = TableRows & vbNewLine

                    ExportFile.Write(TableRows)
                    TableRows = String.Empty
                Next

                ExportFile.Close()
                MessageBox.Show("Export to CSV Completed", "Export Complete", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If
        Catch ex As Exception
            MessageBox.Show("Could not export to CSV." & vbNewLine & vbNewLine & ex.Message, "Export Failed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Per-row keys read by the double-click handler to open the matching supplier, product,
    ''' customer or order.
    ''' </summary>
    Private Class RowInfo
        Public SKU As Integer
        Public CustomerNo As Integer
        Public OrderNo As Integer
        Public SupplierId As Integer
    End Class
    ''' <summary>
    ''' Holds one settings column's text and visibility while BuildGridViewColumns fills the two
    ''' choose-columns menus.
    ''' </summary>
    Private Class MenuValues
        Public Name As String
        Public Text As String
        Public ColumnVisible As Boolean
    End Class
    ''' <summary>
    ''' Set to False when a load starts and to True by AbortThread.
    ''' </summary>
    Private ThreadAborted As Boolean = False

    ''' <summary>
    ''' Holds every worker started by BindDataGrid that has not yet finished; each is removed in
    ''' bw_RunWorkerCompleted.
    ''' </summary>
    Protected ThreadList As New ArrayList

End Class
