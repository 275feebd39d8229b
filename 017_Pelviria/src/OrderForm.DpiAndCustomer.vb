' Handles the order form's owner-drawn status and order-type lists, DPI rescaling, schedule-change
' flags, the stock prompts on a status change, the order's customer, and the embedded document
' browser. The two DrawItem and MeasureItem pairs share one layout: 22 logical units high,
' alternating row colours, and a highlight for the selected row. A DPI change reaches DoDpiScaling
' only after the form is shown. DoDpiScaling rescales the grid and images, then queues
' AfterDpiChange. Choosing a customer, by drag-and-drop or the picker, loads the active customer
' record. PrimeOrderForCustomer then copies its terms, discount and trade flag onto _order.DbOrder
' and recalculates totals.
Imports IXTETOR.db
Imports Pelviria.Pro.WPF.ViewModels.Debugging
Imports Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine
Imports Pelviria.Pro.WPF.Views.Orders.OrderEditor
Imports Pelviria.User

Partial Public Class OrderForm
    Inherits Classes.DpiAwareForm
    Implements MessageBus.IMessageBusSubscriber


    ''' <summary>
    ''' Owner-draws each status entry. Items must be IStatus; any other item type throws inside the
    ''' Try, and the message is shown instead of the row.
    ''' </summary>
    Private Sub cbxStatus_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs) Handles cbxStatus.DrawItem
        Try
            ' Index is -1 when there is nothing to draw, for example an empty list or the closed
            ' box with no selection; nothing is painted then.
            If e.Index >= 0 Then
                Dim StatusText As String = CType(cbxStatus.Items(e.Index), IStatus).Description
                Dim fg As New SolidBrush(cbxStatus.ForeColor)
                ' The selected row gets the system highlight and white text. Other rows alternate
                ' by index: even rows are White and odd rows are AliceBlue, so index 3 draws on
                ' AliceBlue.
                If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                    e.Graphics.FillRectangle(SystemBrushes.Highlight, e.Bounds)  'background
                    fg.Color = Color.White
                Else
                    Dim drawingBrush As Brush
                    If (e.Index Mod 2) = 0 Then
                        drawingBrush = Brushes.White
                    Else
                        drawingBrush = Brushes.AliceBlue
                    End If
                    e.Graphics.FillRectangle(drawingBrush, e.Bounds)
                End If
                Dim o As Integer = 0
                ' Text in the open drop-down is moved 4 pixels down, so it sits lower in the
                ' taller measured rows. The closed box draws it at the top of its bounds.
                If cbxStatus.DroppedDown Then o = 4
                'Draw the text 
                e.Graphics.DrawString(StatusText, e.Font, fg, e.Bounds.X, e.Bounds.Y + o)
                ' The text brush is created per item, so it is disposed after drawing. The shared
                ' Brushes and SystemBrushes are not.
                fg.Dispose()
                e.DrawFocusRectangle()
            End If
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Row height for the order-type list. MeasureItem is raised only when the combo uses variable
    ''' owner-draw mode. LogicalToDeviceUnits turns 22 into 33 pixels at 144 DPI.
    ''' </summary>
    Private Sub cbxOrderTypes_MeasureItem(sender As Object, e As MeasureItemEventArgs) Handles cbxOrderTypes.MeasureItem
        Try
            e.ItemHeight = LogicalToDeviceUnits(22)
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same drawing rules as the status list, but items must be OrderType.
    ''' </summary>
    Private Sub cbxOrderTypes_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs) Handles cbxOrderTypes.DrawItem
        Try
            If e.Index >= 0 Then
                Dim OrderTypeText As String = CType(cbxOrderTypes.Items(e.Index), OrderType).Description
                Dim fg As New SolidBrush(cbxOrderTypes.ForeColor)
                If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                    e.Graphics.FillRectangle(SystemBrushes.Highlight, e.Bounds)  'background
                    fg.Color = Color.White
                Else
                    Dim drawingBrush As Brush
                    If (e.Index Mod 2) = 0 Then
                        drawingBrush = Brushes.White
                    Else
                        drawingBrush = Brushes.AliceBlue
                    End If
                    e.Graphics.FillRectangle(drawingBrush, e.Bounds)
                End If
                Dim o As Integer = 0
                If cbxOrderTypes.DroppedDown Then o = 4
                'Draw the text 
                e.Graphics.DrawString(OrderTypeText, e.Font, fg, e.Bounds.X, e.Bounds.Y + o)
                fg.Dispose()
                e.DrawFocusRectangle()
            End If
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Saves position, size and window state, and sets the flag that says saved values now exist.
    ''' It then detaches the handlers this form added to the products view, its view model and the
    ''' order. Without that, those objects would keep referencing, and calling into, the closed
    ''' form.
    ''' </summary>
    Private Sub OrderForm_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        My.Settings.frmOrderWindowLocation = Me.Location
        My.Settings.frmOrderWindowSize = Me.Size
        My.Settings.frmOrderWindowsettingsSavedForFirstTime = True
        My.Settings.frmOrderWindowState = Me.WindowState

        RemoveHandler _orderDetailsProductsView.ViewModel.OnLineItemPriceChanged, AddressOf LineItemPriceChanged
        RemoveHandler _orderDetailsProductsView.ViewModel.OnLineItemDeleted, AddressOf LineItemDeleted
        RemoveHandler _order.DbOrder.PropertyChanged, AddressOf OrderPropertyChanged
        RemoveHandler _orderDetailsProductsView.KeyReleased, AddressOf WpfControl_KeyReleased
    End Sub

#Region " Comments "
    Private Sub txtComments_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtComments.LostFocus
        ' Pushes the typed comment into the bound data source as soon as focus leaves. The data
        ' source then holds it even if no later validation commits the edit.
        txtComments.DataBindings("Text").BindingManagerBase.EndCurrentEdit()
    End Sub
#End Region

    ''' <summary>
    ''' Same 22-logical-unit row height as the order-type list, scaled for the current DPI.
    ''' </summary>
    Private Sub cbxStatus_MeasureItem(sender As Object, e As MeasureItemEventArgs) Handles cbxStatus.MeasureItem
        Try
            e.ItemHeight = LogicalToDeviceUnits(22)
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message)
        End Try
    End Sub


    Private Sub OrderForm_DpiChanged(sender As Object, e As DpiChangedEventArgs) Handles Me.DpiChanged
        Tracer.Log("OrderForm_DpiChanged()")
        Tracer.Log($"   Old DPI:{e.DeviceDpiOld}, New DPI:{e.DeviceDpiNew}")

        ' DPI changes raised before the form has been shown are only logged, not scaled here.
        If _formShown Then
            Tracer.Log("   _formShown is true - DoDpiScaling()")
            DoDpiScaling(e.DeviceDpiOld, e.DeviceDpiNew)
        End If
    End Sub

    Protected Overrides Sub DoDpiScaling(oldDpiScaling As Integer, newDpiScaling As Integer)
        Tracer.Log("DoDpiScaling()")
        Tracer.Log($"   Old DPI:{oldDpiScaling}, New DPI:{newDpiScaling}")

        Dim scalingFactor As Single
        ' VB's / on two Integers gives a floating result, so moving from 96 to 144 DPI gives 1.5,
        ' not 1. Going back from 144 to 96 gives about 0.667.
        scalingFactor = newDpiScaling / oldDpiScaling

        Tracer.Log($"   scalingFactor:{scalingFactor}")

        DoWpfUsercontrolsDpi(scalingFactor)

        DoHoursTabDpi(scalingFactor)
        DoOrdersListViewDpi(scalingFactor)
        DoHardHatImage()

        ' Layout runs now. AfterDpiChange is queued with BeginInvoke, so it runs after this
        ' handler returns and the pending DPI messages are processed.
        Me.PerformLayout()
        Me.BeginInvoke(CType(AddressOf Me.AfterDpiChange, Action))
    End Sub

    Private Sub DoHardHatImage()
        ' Works on a clone of the image list's first entry, so the scaled bitmap replaces only the
        ' picture box image. The list needs at least one image.
        Dim s As Image = CType(hardHatImageList.Images(0).Clone, Image)
        ScaleBitmapLogicalToDevice(s)
        imgHardHat.Image = s
    End Sub

    Private Sub DoWpfUsercontrolsDpi(scalingFactor As Single)
        Tracer.Log("DoWpfUsercontrolsDpi()")

        ' Only acts when the hosted WPF child is the products view; any other child or none is
        ' skipped.
        Dim OrderEditor = TryCast(OrderDetailsWpfElementHost.Child, OrderDetailsProductsView)
        If OrderEditor IsNot Nothing Then
            Dim baseFontSize As Single = 8.727273
            ' The zoom comes from the form's current DeviceDpi and the view's FontSize, not from
            ' the ratio passed in. For example, at 144 DPI, 144 / 8.727273 ≈ 16.5. With FontSize
            ' 11 the transform is 11 / 16.5 ≈ 0.667 on both axes. A higher DeviceDpi gives a
            ' smaller transform.
            Dim fontScalingFactor As Single = Me.DeviceDpi / baseFontSize

            fontScalingFactor = OrderEditor.FontSize / fontScalingFactor
            OrderEditor.LayoutTransform = New System.Windows.Media.ScaleTransform(fontScalingFactor, fontScalingFactor)

        End If
    End Sub

    Protected Overrides Sub AfterDpiChange()
        Tracer.Log("AfterDpiChange()")

        ' New rows take their height from the template: 22 logical units, for example 33 pixels at
        ' 144 DPI.
        dgvJobHours.RowTemplate.Height = LogicalToDeviceUnits(22)
        ' The grid is sorted by its first column three times. It ends ascending by that column.
        dgvJobHours.Sort(dgvJobHours.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        dgvJobHours.Sort(dgvJobHours.Columns(0), System.ComponentModel.ListSortDirection.Descending)
        dgvJobHours.Sort(dgvJobHours.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
    End Sub

    Private Sub DoOrdersListViewDpi(scalingFactor As Double)

    End Sub

    ''' <summary>
    ''' Each column width is multiplied by the DPI ratio and rounded back to an Integer. At a ratio
    ''' of 1.5, 100 becomes 150. At 1.25, 75 × 1.25 = 93.75 becomes 94.
    ''' </summary>
    Private Sub DoHoursTabDpi(scalingFactor As Double)
        For Each column As DataGridViewColumn In dgvJobHours.Columns
            With column
                .Width *= scalingFactor
            End With
        Next
    End Sub

    Private Sub dtDatePaid_EnabledChanged(sender As Object, e As EventArgs) Handles dtDatePaid.EnabledChanged
        Console.WriteLine("Stuff")
    End Sub

    Private Sub dtDate_ValueChanged(sender As Object, e As EventArgs) Handles dtDate.ValueChanged
        ' The schedule is marked changed only after _initialised is set. Values loaded while the
        ' form is being set up do not count as user edits.
        If _initialised Then _ScheduleChanged = True
    End Sub

    Private Sub dtTime_ValueChanged(sender As Object, e As EventArgs) Handles dtTime.ValueChanged
        If _initialised Then _ScheduleChanged = True
    End Sub

    Private Sub nudDuration_ValueChanged(sender As Object, e As EventArgs) Handles nudDuration.ValueChanged
        If _initialised Then _ScheduleChanged = True
    End Sub

#Region "Stock"

    Private Sub tsbViewAllocations_Click(sender As Object, e As EventArgs) Handles tsbViewAllocations.Click
        ' The allocations window needs a selected line's SKU; without one the user is told and
        ' nothing opens.
        If _orderDetailsProductsView.ViewModel.SelectedOrderDetail Is Nothing Then
            MessageBox.Show("No product selected", "View Product Allocations", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' The window is modeless and owned by the main form rather than this order form. It gets
        ' the shared message bus.
        Dim fosa As New frmViewStockAllocations(_orderDetailsProductsView.ViewModel.SelectedOrderDetail.Sku, _messageBus)
        fosa.Owner = gMainForm
        fosa.Show()
    End Sub

    Private Sub UpdateAllocationsOnOrderStatusChange(ByVal statusId As Integer)
        ' Compares the status the order was loaded with (_originalOrderStatus) against the status
        ' now chosen in cbxStatus. The branches are tested in order and the first match wins.
        ' Because And does not short-circuit, both status lookups run for each branch tested.
        If IXTETOR.Orders.Statuses.IsQuote(_originalOrderStatus, Nothing) And (IXTETOR.Orders.Statuses.IsActive(CInt(cbxStatus.SelectedValue), Nothing)) Then
            'order status has changed from quote to active status
            'prompt user to allocate stock
            MessageBox.Show("You have changed this order from a quote to an active status." & vbNewLine & vbNewLine & "Would you like to allocate available stock to this order now?", "Allocate Stock", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        ElseIf IXTETOR.Orders.Statuses.IsInactive(_originalOrderStatus, Nothing) And (IXTETOR.Orders.Statuses.IsActive(CInt(cbxStatus.SelectedValue), Nothing)) Then
            'order status has changed from inactive to active status
            'prompt user to allocate stock
            MessageBox.Show("You have changed this order from an inactive order status to an active status." & vbNewLine & vbNewLine & "Would you like to allocate available stock to this order now?", "Allocate Stock", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        ElseIf IXTETOR.Orders.Statuses.IsActive(_originalOrderStatus, Nothing) And (IXTETOR.Orders.Statuses.IsQuote(CInt(cbxStatus.SelectedValue), Nothing)) Then
            'order status has changed from active to quote status
            'prompt user to deallocate stock
            MessageBox.Show("You have changed this order from an active status to a quote." & vbNewLine & vbNewLine & "Would you like to deallocate stock from this order now?", "Deallocate Stock", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        ElseIf (IXTETOR.Orders.Statuses.IsActive(_originalOrderStatus, Nothing)) And (IXTETOR.Orders.Statuses.IsInactive(CInt(cbxStatus.SelectedValue), Nothing)) Then
            'order status has changed from active status to inactive status
            'prompt user to deallocate stock

            Dim Result As DialogResult
            Result = MessageBox.Show("You have changed this order from an active status to an inactive order status." & vbNewLine & vbNewLine & "Would you like to deallocate stock from this order now?", "Deallocate Stock", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

            ' For active to inactive, a Yes answer first handles any delivered products, then
            ' reloads free stock.
            If Result = DialogResult.Yes Then
                If _productsStockLevelsViewModel.AnyProductsHaveBeenDelivered() = True Then
                    Dim fpusl As New frmPurchaseUpdateStockLevels
                    GetItemReceivedChanges(fpusl.DsStockChanges1)
                    ' With no stock changes to review, the method returns here. LoadFreeStock is
                    ' not called on this path.
                    If fpusl.DsStockChanges1.StockChanges.Rows.Count = 0 Then
                        'Just return as there are no changes to display. Everything has been reconciled.
                        fpusl.Dispose()
                        Exit Sub
                    Else
                        fpusl.lblHeaderText.Text = "Some of the products on this order have been delivered, if you have received the delivered products back into stock, Pelviria can automatically book these products back into stock for you and add them to your stock levels." & vbNewLine & vbNewLine & "Please review the stock level changes below and choose which stock levels you wish to update."
                        fpusl.ShowDialog()
                        fpusl.Dispose()
                    End If
                End If

                ' Reached when nothing was delivered, or after the stock-changes dialog closes.
                LoadFreeStock()
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Wraps _RaiseNewOrderCustomerNo with no checks.
    ''' </summary>
    Public Property RaiseNewOrderCustomerNo() As Integer
        Get
            Return _RaiseNewOrderCustomerNo
        End Get
        Set(ByVal Value As Integer)
            _RaiseNewOrderCustomerNo = Value
        End Set
    End Property

    ''' <summary>
    ''' Fills the customer fields from the already loaded _orderCustomer. The order's CustomerId and
    ''' the customer's CustomerNo must both hold values, or .Value throws. An empty email is shown
    ''' as "No email address".
    ''' </summary>
    Private Sub PopulateCustomer()
        _customerId = _order.DbOrder.CustomerId.Value
        _customerEmail = IIf(_orderCustomer.Email = String.Empty, "No email address", _orderCustomer.Email)
        _customerFullName = IXTETOR.Customers.FormatCustomerName(_orderCustomer.Title, _orderCustomer.Company, _orderCustomer.FirstName, _orderCustomer.Surname)
        _customerNo = _orderCustomer.CustomerNo.Value
        lnkCustomerEmail.Text = _customerEmail
        lblCustomer.Text = _customerFullName
    End Sub

    Private Sub UpdateCustomerDetails()
        ' Reloads the customer by _customerId after it was edited, and refreshes the name and
        ' email labels. _customerNo is left as it was.
        _orderCustomer = IXTETOR.Customers.Customer(_customerId, Nothing)
        _customerEmail = IIf(_orderCustomer.Email = String.Empty, "No email address", _orderCustomer.Email)
        _customerFullName = IXTETOR.Customers.FormatCustomerName(_orderCustomer.Title, _orderCustomer.Company, _orderCustomer.FirstName, _orderCustomer.Surname)
        lnkCustomerEmail.Text = _customerEmail
        lblCustomer.Text = _customerFullName
    End Sub

    ''' <summary>
    ''' Points the order at the given customer. It refreshes the labels, then copies payment terms,
    ''' gross discount and the trade flag onto _order.DbOrder, then recalculates totals.
    ''' </summary>
    Private Sub PrimeOrderForCustomer(customer As Customer)
        _customerId = customer.CustomerId
        _customerFullName = IXTETOR.Customers.FormatCustomerName(customer.Title, customer.Company, customer.FirstName, customer.Surname)
        If customer.Email = String.Empty Then
            lnkCustomerEmail.Text = "No email address"
        Else
            lnkCustomerEmail.Text = customer.Email
        End If
        _customerNo = customer.CustomerNo.Value
        lblCustomer.Text = _customerFullName

        ' If the user has edited the internal notes, their text is saved here and written back at
        ' the end. This keeps the edit across the order updates made in between.
        If _internalNotesChanged Then _internalNotes = txtInternalNotes.Text
        _order.DbOrder.CustomerId = _customerId

        ' Payment terms change only when the customer has defaults. Otherwise the order keeps its
        ' current terms and _originalPaymentTerms is not touched.
        If customer.DefaultPaymentTerms.HasValue Then
            _order.DbOrder.PaymentTermsId = customer.DefaultPaymentTerms
            _originalPaymentTerms = _order.DbOrder.PaymentTermsId.Value
        End If

        '10/09/08 BEG - added so that copy doesn't default to old customer's discount percentage
        _order.DbOrder.DiscountPercentageGross = customer.DiscountPercentage
        ' A customer with no TradeAccount value counts as non-trade, so the trade-sale box is
        ' cleared.
        UseTradeMargins = IIf(customer.TradeAccount.HasValue = False, False, customer.TradeAccount)

        cbTradeSale.Checked = UseTradeMargins
        '10/09/08 END

        IXTETOR.Customers.Copy(_customerId, True, Nothing)

        ' The customer relationship is made current only when the status now selected is active.
        If IXTETOR.Orders.Statuses.IsActive(CInt(cbxStatus.SelectedValue), Nothing) Then
            SetCustomerRelationshipToActiveByCustomerId()
        End If

        If _internalNotesChanged Then txtInternalNotes.Text = _internalNotes
        ' Totals are recomputed because the discount and trade margins may have just changed.
        UpdateTotals()
    End Sub

    Public Function CustomerRootFolderPath(customerNo As Integer) As String
        ' -1, -999, 0 and any other non-positive number all give an empty path.
        If customerNo = -1 Then
            Return String.Empty
        ElseIf customerNo = -999 Then
            Return String.Empty
        ElseIf customerNo > 0 Then
            ' The folder name is the active customer record's name made safe for a path, plus " -
            ' " and the number. For number 42 the result is DmsRootPath & "Customers\" & safe name
            ' & " - 42". DmsRootPath is joined directly, so it must end with a separator.
            Dim dmsRoot As String = _userSettings.DmsRootPath
            Dim customerFolder As String = IXTETOR.Helpers.SafeFilePath(IXTETOR.Customers.CustomerName(IXTETOR.Customers.ActiveId(customerNo, Nothing), Nothing))
            Return dmsRoot & "Customers\" & customerFolder & " - " & customerNo.ToString()
        End If
        Return String.Empty
    End Function

    Private Sub pnCustomer_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles pnCustomer.DragOver
        Try
            ' Any drag over the panel shows the copy cursor. Whether the data is usable is checked
            ' only on drop.
            e.Effect = DragDropEffects.Copy
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    Private Sub pnCustomer_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles pnCustomer.DragDrop
        Try
            'Check that customer can be changed.
            If (OrderNo > 0) And IXTETOR.Orders.Statuses.IsComplete(_order.DbOrder.StatusId.Value, Nothing) Then
                MessageBox.Show("You cannot change the customer on a completed order." & vbCrLf & vbCrLf & "Change the order to an active order status first.", "Cannot Change Customer", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            If e.Data.GetDataPresent("Text") Then
                ' The dropped text is expected as "Customer:<id>". Text with no colon, or a
                ' non-numeric id, throws, and the message is shown by the Catch.
                Dim s() As String = Split(CStr(e.Data.GetData("Text")), ":")

                ' Any other prefix is ignored without a message.
                If s(0) = "Customer" Then
                    Dim CustomerId As Integer = CInt(s(1))

                    _orderCustomer = IXTETOR.Customers.ActiveCustomer(CustomerId, Nothing)
                    PrimeOrderForCustomer(_orderCustomer)

                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    Private Sub ShowCustomerPicker()

        Try

            'Move the focus away and back so the Validating event on the focused text box is raised.
            If txtComments.Focused Then
                txtSKU.Focus()
                txtComments.Focus()
            End If
            If txtCustomerRef.Focused Then
                txtSKU.Focus()
                txtCustomerRef.Focus()
            End If

            'Check that customer can be changed.
            If (OrderNo > 0) And IXTETOR.Orders.Statuses.IsComplete(_order.DbOrder.StatusId.Value, Nothing) Then
                MessageBox.Show("You cannot change the customer on a completed order." & vbCrLf & vbCrLf & "Change the order to an active order status first.", "Cannot Change Customer", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            'Pick a new customer.
            Dim customerPicker As New Pro.WPF.Views.Customers.CustomerPicker
            customerPicker.ShowDialog()

            ' The WPF dialog's DialogResult is a nullable Boolean. Only an explicit True applies
            ' the picked customer; closing or cancelling leaves the order unchanged.
            If customerPicker.DialogResult.HasValue AndAlso customerPicker.DialogResult.Value = True Then
                Dim CustomerNoSelected As Integer = customerPicker.CustomerNo

                _orderCustomer = IXTETOR.Customers.ActiveCustomer(CustomerNoSelected, Nothing)
                PrimeOrderForCustomer(_orderCustomer)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    Private Sub tsbViewCustomers_Click(sender As System.Object, e As System.EventArgs) Handles tsbViewCustomers.Click
        ShowCustomerPicker()
    End Sub

    Private Sub tsbViewCustomer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbViewCustomer.Click
        ' 0 means no customer and -1 is the shop sale customer; neither opens the editor.
        If _customerId = 0 Then
            MessageBox.Show("No customer has been selected for this order", "No Customer Specified", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        ElseIf _customerId = -1 Then
            MessageBox.Show("The Shop Sale customer is not editable." & vbNewLine & vbNewLine & "Drag and drop a customer onto the customer panel to be able to edit the customer for this order.", "Shop Sale Customer", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim cdf As New Customers.CustomerDetailsForm With {.Owner = Me, .CustomerId = _customerId, .Reason = FormCreateReasons.fcrEdit}
        Dim dr As DialogResult
        ' The editor is modal and disposed as soon as it closes. Any result except Cancel reloads
        ' the customer details.
        dr = cdf.ShowDialog()
        cdf.Dispose()

        If dr <> DialogResult.Cancel Then UpdateCustomerDetails()
    End Sub

    Private Sub SetCustomerRelationshipToActiveByCustomerId()
        ' Only real customer ids (above 0) are updated; 0 and the shop sale id -1 are skipped. The
        ' MaxId record is updated first, then _customerId itself.
        If _customerId > 0 Then
            'Customer relationship management
            'Set all other customer records to non-current.
            IXTETOR.Customers.Relationships.Update(IXTETOR.Customers.MaxId(_customerId, Nothing), IXTETOR.Config.Customers.ActiveRelationship, Nothing)

            'Set this customer's records to current.
            IXTETOR.Customers.Relationships.Update(_customerId, IXTETOR.Config.Customers.ActiveRelationship, Nothing)
        End If
    End Sub

    Private Sub ShowCustomersForm()
        'Recreate the form if it has been closed.
        If CustomerForm Is Nothing OrElse CustomerForm.IsDisposed Then
            CustomerForm = New Customers.CustomersMainForm
            CustomerForm.Owner = gMainForm
            ' The wait cursor is set only on a newly created window.
            CustomerForm.UseWaitCursor = True
        End If
        CustomerForm.Show()
        CustomerForm.BringToFront()
    End Sub

    Private Sub ViewCustomersToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewCustomersToolStripButton.Click
        Try
            Cursor = Cursors.WaitCursor
            ShowCustomersForm()
        Catch ex As Exception
            Throw
        Finally
            ' The form's cursor is restored in Finally, even when the error is re-thrown to the
            ' caller.
            Cursor = Cursors.Default
        End Try
    End Sub

    'Document Management
    Private Sub InitialiseDms()
        _documentManagementEnabled = IXTETOR.Config.DocumentManagementEnabled

        ' With document management off, the Documents tab is disabled and shows a label that says
        ' where to enable it.
        If Not _documentManagementEnabled Then
            tpDocuments.Enabled = False

            'Provide a hint as to how to enable/configure document management.
            Dim disabledLabel As Label
            disabledLabel = New Label With {.Name = "lblEnableDMS",
                                            .Dock = DockStyle.Fill,
                                            .TextAlign = ContentAlignment.MiddleCenter,
                                            .Text = "Enable the Document Management System to start storing documents against orders, purchases, customer and suppliers." & vbNewLine & vbNewLine & "Tools > Options > General > Document Management"}
            tpDocuments.Controls.Add(disabledLabel)

        Else
            tpDocuments.Enabled = True
            ' Removes anything already on the tab, such as an earlier hint label, before the
            ' browser is added.
            tpDocuments.Controls.Clear()

            _documentForm = New frmDocumentBrowser
            ' A Form must have TopLevel set to False before it can be added as a child control of
            ' the tab page.
            _documentForm.TopLevel = False
            _documentForm.DocumentBrowserMode = frmDocumentBrowser.DocumentBrowserModes.dbmOrders
            tpDocuments.Controls.Add(_documentForm)

            _documentForm.Dock = DockStyle.Fill
            _documentForm.Show()

            PopulateDms()
        End If
        ' Set on both paths, so the tab is marked initialised whether or not document management
        ' is on.
        _dmsTabInitialised = True
    End Sub

    ''' <summary>
    ''' Points the embedded browser at the order's customer number, comments and order number. If
    ''' the order has no customer, or document management is off, the browser is left unchanged.
    ''' </summary>
    Private Sub PopulateDms()
        If _documentManagementEnabled Then
            If _order.DbOrder.CustomerId.HasValue Then
                _documentForm.CustomerNo = IXTETOR.Customers.CustomerNo(_order.DbOrder.CustomerId.Value, Nothing)
                _documentForm.OrderComments = _order.DbOrder.Comments
                _documentForm.OrderNo = OrderNo
            End If
        End If
    End Sub

End Class
