' Keeps an order form's figures and state in step as products, customers, invoicing and scheduling
' change. Product rows live in the dtOrderDetails DataTable. AddItemBySKU creates that table
' through InitialisedPurchaseDetails when it is first needed, builds a priced row, sets its status
' with ElementStatus and then calls UpdateTotals. UpdateTotals re-reads every non-deleted row to
' refresh the subtotal, VAT, total and discount labels, so any change to UnitPrice, TaxRate or
' Quantity must be followed by a call to it. Customer state sits in _CustomerId, _CustomerEmail
' and OrderCustomer, filled by UpdateCustomerDetails or by dropping a customer on the panel. The
' Order object holds the invoice, paid and schedule values that the title text and the schedule
' checkbox read and write.
Imports System.ComponentModel

Partial Public Class frmOrder
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the four total labels from scratch on each call, so callers only change the table
    ''' and call it again. Each unit price and each unit's VAT is rounded to two places before being
    ''' multiplied by quantity. The totals are therefore sums of rounded unit amounts, not a
    ''' rounding of the grand total.
    ''' </summary>
    Private Sub UpdateTotals()
        ' Recalculates the totals

        Try

            ' TotalIncVat is a form field, not a local, so it is zeroed here to stop the previous
            ' call's total being added to; it still holds the result after the method ends.
            TotalIncVat = 0

            ' ElementTotal collects the order's VAT for lblVAT, while VatTotal and
            ' ElementTotalExVat hold only the current row's VAT and ex-VAT amounts.
            Dim ElementTotal As Decimal = 0
            Dim VatTotal As Decimal = 0
            Dim ElementTotalExVat As Decimal = 0
            Dim TotalExVat As Decimal = 0
            Dim TotalDiscount As Decimal = 0

            ' With no table or no rows, the method returns before any label is written.
            If dtOrderDetails Is Nothing Then Exit Sub

            If dtOrderDetails.Rows.Count = 0 Then Exit Sub
            For Each row As DataRow In dtOrderDetails.Rows()
                ' Deleted rows stay in Rows until changes are accepted, and reading their current
                ' values throws, so they are skipped.
                If row.RowState = DataRowState.Deleted Then Continue For

                ' A conversion failure in the row's price or tax fields drops that whole row from
                ' all four totals, and the loop moves on to the next row.
                Try

                    Dim UnitPrice As Decimal = row("UnitPrice")

                    ' Worked example: a UnitPrice of 10.005 with a TaxRate of 20 gives a
                    ' UnitPriceRounded of 10.01.
                    Dim UnitPriceRounded = RoundUp(UnitPrice, 2)

                    ' VAT is found by adding the raw VAT to the raw price, rounding that gross
                    ' figure, then subtracting the unrounded price. For 10.005 at 20%, 10.005 +
                    ' 2.001 = 12.006, which rounds to 12.01; minus 10.005 that gives 2.005, which
                    ' rounds again to 2.01.
                    Dim CalculdatedVatAmount As Decimal = row("UnitPrice") * row("TaxRate") / 100
                    Dim TotalCost As Decimal = UnitPrice + CalculdatedVatAmount
                    Dim VatAmountRounded As Decimal = 0

                    ' A zero rate, or a business that is not VAT registered, leaves the row's VAT
                    ' at 0, so the row adds only its ex-VAT amount.
                    If Not (row("TaxRate") = 0D) AndAlso IsVatRegistered Then
                        Dim VatAmount = RoundUp(TotalCost, 2) - UnitPrice
                        VatAmountRounded = RoundUp(VatAmount, 2)
                    End If

                    ' With quantity 3 the example row gives 30.03 ex VAT. If Quantity cannot be
                    ' multiplied, the catch resets the row amount to 0 so the previous row's value
                    ' is not reused below.
                    Try
                        'Work it out for excluding VAT
                        ElementTotalExVat = UnitPriceRounded * row("Quantity")
                        TotalExVat += ElementTotalExVat
                    Catch ex As Exception
                        ElementTotalExVat = 0
                    End Try

                    ' The example row's VAT is 2.01 × 3 = 6.03, which is added to ElementTotal; a
                    ' failure resets the row VAT to 0 for the same reason as above.
                    Try
                        'Work it out for VAT only
                        VatTotal = VatAmountRounded * row("Quantity")
                        ElementTotal += VatTotal
                    Catch ex As Exception
                        VatTotal = 0
                    End Try

                    ' The example row adds 30.03 + 6.03 = 36.06 to the total including VAT.
                    Try
                        'Add the two together so VAT incuded in price 
                        TotalIncVat += ElementTotalExVat + VatTotal
                    Catch ex As Exception
                        TotalIncVat += 0
                    End Try

                    ' Rows whose StockCode is -100 are counted as discount lines. Their amount
                    ' still forms part of the subtotal, VAT and total above, and lblDiscount shows
                    ' their gross sum as well.
                    Try
                        'Add discount for that row to the total discount
                        If row("StockCode") = -100 Then
                            TotalDiscount += ElementTotalExVat + VatTotal
                        End If
                    Catch ex As Exception
                        TotalDiscount += 0
                    End Try

                Catch ex As Exception
                End Try

            Next

            ' Each label gets CurrencyString followed by the value with exactly two decimals, so
            ' 36.5 shows as 36.50 after the prefix.
            lblSubTotal.Text = String.Format(CurrencyString & "{0:f2}", TotalExVat)
            lblVAT.Text = String.Format(CurrencyString & "{0:f2}", ElementTotal)
            lblTotal.Text = String.Format(CurrencyString & "{0:f2}", TotalIncVat)
            lblDiscount.Text = String.Format(CurrencyString & "{0:f2}", TotalDiscount)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rounds to the nearest value at the given number of places, with midpoints going away from
    ''' zero rather than always upwards: 2.005 becomes 2.01, 2.004 becomes 2.00 and -2.005 becomes
    ''' -2.01.
    ''' </summary>
    Public Function RoundUp(ByVal Value As Decimal, ByVal Places As Int32) As Decimal
        Return Math.Round(Value, Places, MidpointRounding.AwayFromZero)
    End Function

    ''' <summary>
    ''' Uses the same midpoint-away-from-zero rounding but fixed at four places, so 1.23455 becomes
    ''' 1.2346 and 1.23454 becomes 1.2345.
    ''' </summary>
    Private Function RoundDown(ByVal Value As Decimal) As Decimal
        Return Math.Round(Value, 4, MidpointRounding.AwayFromZero)
    End Function

    ''' <summary>
    ''' Shows or hides the profit label pair. When shown, it computes the figure once from the
    ''' current rows, so it must be called again after rows change for the figure to update.
    ''' </summary>
    Private Sub ProfitVisible(Visible As Boolean)
        'shows you how much profit there is in the order
        Try
            If Visible Then
                lblProfit.Visible = True
                lblProfitLabel.Visible = True

                'Run through each row of products and work out total of buy prices * qty
                Dim TotalCost As Decimal = 0
                For Each row As DataRow In dtOrderDetails.Rows
                    If row.RowState = DataRowState.Deleted Then Continue For
                    ' Profit per row is (sell price - buy price) × quantity, with no rounding
                    ' until display; selling 2 at 12.50 that were bought at 8.00 adds 9.00.
                    ' BuyPrice is the cost price stored when AddItemBySKU created the row.
                    TotalCost += (row("UnitPrice") - row("BuyPrice")) * row("Quantity")
                Next
                ' Format$ with 0.00 gives two decimals without the currency prefix that the total
                ' labels use.
                lblProfit.Text = Format$(TotalCost, "0.00")
            Else
                lblProfit.Visible = False
                lblProfitLabel.Visible = False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub lnkCustomerEmail_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkCustomerEmail.Click
        Try
            ' When the customer has no address, UpdateCustomerDetails stores display text here
            ' instead, so the value goes through the address check before any mail link is built.
            If _CustomerEmail = String.Empty Then Exit Sub
            If IXTETOR.Helpers.IsEmailAddress(_CustomerEmail) Then
                ' Starting a mailto URI hands it to the system's default mail program. The subject
                ' carries the configured company name, or the literal COMPANY_NAME when that name
                ' is the empty string, plus the order number.
                Process.Start("mailto:" & _CustomerEmail & "?subject=Re: Your order with " & IIf(IXTETOR.Config.CompanyName Is String.Empty, "COMPANY_NAME", IXTETOR.Config.CompanyName) & " - order number " & _OrderNo)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    'when someone drags onto the customer panel
    Private Sub pnCustomer_DragOver(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) _
    Handles pnCustomer.DragOver
        Try
            ' Every drag over the panel is offered as a copy; whether the data is a customer is
            ' checked only on drop.
            e.Effect = DragDropEffects.Copy
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub pnCustomer_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles pnCustomer.DragDrop
        Try
            ' Saved orders (OrderNo above 0) whose stored status is complete cannot take a new
            ' customer; orders not yet numbered are not blocked here.
            If OrderNo > 0 And IXTETOR.Orders.Statuses.IsComplete(Order.StatusId, Nothing) Then
                MessageBox.Show("You cannot change the customer on a completed order." & vbCrLf & vbCrLf & "Change the order to an active order status first.", "Cannot Change Customer", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            If e.Data.GetDataPresent("Text") Then
                ' Drag data is text in the form Customer:<id>, so Customer:42 splits into Customer
                ' and 42. Text with any other prefix is ignored, and a non-numeric id makes CInt
                ' throw, which the catch shows as a message.
                Dim strChunks() As String = Split(e.Data.GetData("Text"), ":")

                If strChunks(0) <> "Customer" Then Exit Sub

                Dim CustomerId = CInt(strChunks(1))

                ' The dropped customer replaces OrderCustomer and is then passed to
                ' PrimeOrderForCustomer.
                OrderCustomer = IXTETOR.Customers.ActiveCustomer(CustomerId, Nothing)

                PrimeOrderForCustomer(OrderCustomer)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)

        End Try
    End Sub

    Private Sub cbInvoiced_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbInvoiced.CheckedChanged
        ' Reads Order rather than the checkbox, so the title reflects whatever Order.Invoiced
        ' holds when this event fires.
        UpdateTitleText()
    End Sub

    ''' <summary>
    ''' Rebuilds the window title from the base text in _Text each time, so repeated calls never
    ''' stack suffixes. The four invoiced/paid combinations give suffixes such as " - invoiced but
    ''' not paid" or " - not invoiced and not paid".
    ''' </summary>
    Private Sub UpdateTitleText()
        Text = _Text

        If Order.Invoiced Then
            Text &= " - invoiced"
            If Order.Paid Then
                Text &= " and paid"
            Else : Text &= " but not paid"
            End If
        Else
            Text &= " - not invoiced"
            If Order.Paid Then
                Text &= " but paid"
            Else : Text &= " and not paid"
            End If
        End If
    End Sub

    Private Sub cbInvoiced_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbInvoiced.Click
        ' The box has already toggled when Click fires, so this is the state the user chose; it is
        ' written back at the end.
        Dim Reversed = cbInvoiced.Checked

        Try

            ' Answering No writes the opposite of the new box state into Order.Invoiced, which is
            ' its previous value. It then returns before the date or the box is touched.
            If cbInvoiced.Checked Then
                If MessageBox.Show("Are you sure you want to mark this order as invoiced?", "Invoice Customer", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    Order.Invoiced = False
                    Exit Sub
                End If
            Else
                If cbInvoiced.Checked = False Then
                    If MessageBox.Show("Are you sure you want to unmark this order as invoiced?", "Invoice Customer", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                        Order.Invoiced = True
                        Exit Sub
                    End If
                End If
            End If

            ' On Yes, the chosen state is stored, the title is refreshed, and DateInvoiced is
            ' stamped with the current time or cleared.
            Order.Invoiced = cbInvoiced.Checked
            UpdateTitleText()

            If cbInvoiced.Checked Then
                Order.DateInvoiced = Now
            Else
                Order.DateInvoiced = Nothing
            End If

            'Enable or disable the date invoiced field as appropriate
            dtInvoiced.Enabled = CBool(Order.Invoiced)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        ' Runs after success and after a caught error alike, setting the box back to the state
        ' captured at the start.
        cbInvoiced.Checked = Reversed
    End Sub


    ''' <summary>
    ''' Reloads the customer by _CustomerId and refreshes the cached email, the full name and the
    ''' two display controls. It is called after the edit dialog closes, so edits show without
    ''' reopening the order.
    ''' </summary>
    Private Sub UpdateCustomerDetails()
        ' Load the customer record so we can get title & company and format as required

        OrderCustomer = IXTETOR.Customers.Customer(_CustomerId, Nothing)

        'Update email address
        _CustomerEmail = IIf(OrderCustomer.Email = String.Empty, "No email address", OrderCustomer.Email)

        'Update their full name.
        _CustomerFullName = IXTETOR.Customers.FormatCustomerName(OrderCustomer.Title, OrderCustomer.Company, OrderCustomer.FirstName, OrderCustomer.Surname)

        'Set the fields
        lnkCustomerEmail.Text = _CustomerEmail
        lblCustomer.Text = _CustomerFullName
    End Sub

    ''' <summary>
    ''' Opens the customer editor for the order's customer. An id of 0 means none has been chosen
    ''' and -1 means the shop sale customer; both are refused before any form is created.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Edits the currently displayed customer

        Try
            If _CustomerId = 0 Then
                MessageBox.Show("No customer has been selected for this order", "No Customer Specified", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            If _CustomerId = -1 Then
                MessageBox.Show("The Shop Sale customer is not editable." & vbCrLf & vbCrLf & "Drag and drop a customer onto the customer panel to be able to edit the customer for this order.", "Shop Sale Customer", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            Dim frmCustomer As New Customers.CustomerDetailsForm
            With frmCustomer
                .CustomerId = _CustomerId
                .reason = Globals.FormCreateReasons.fcrEdit
            End With

            ' The dialog result is captured before Dispose, so the form can be released first. A
            ' Cancel skips the reload, and any other result reloads the customer.
            Dim DialogueResult = frmCustomer.ShowDialog()
            frmCustomer.Dispose()

            If DialogueResult = Windows.Forms.DialogResult.Cancel Then Exit Sub

            UpdateCustomerDetails()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub btnAddBySKU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddBySKU.Click
        Try
            ' The trimmed text is written back so the box shows what was looked up. Only a blank
            ' entry is rejected here; every other check happens in AddItemBySKU.
            txtSKU.Text = txtSKU.Text.Trim

            If txtSKU.Text = String.Empty Then
                MessageBox.Show("Please Enter a SKU", "Add product by SKU", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' AddItemBySKU reports its own errors, so this catch sees only failures outside it.
            ' The box is cleared only when no exception escapes.
            AddItemBySKU(txtSKU.Text)
            txtSKU.Text = ""
        Catch ex As Exception
            MessageBox.Show("Could not add product to order - please enter a valid SKU.", "Add product by SKU", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the status for a new row. It returns Purchasing when stock is unknown or zero, in any
    ''' mode; otherwise it returns Picking, unless automatic stock control finds nothing free for an
    ''' allocatable product.
    ''' </summary>
    Private Function ElementStatus(Product As IXTETOR.db.Product) As Integer
        ' Returns the appropriate FulfillmentStatus for this Product element given this products's details and stock levels etc.

        If Product.StockLevel Is Nothing Then
            Return IXTETOR.Orders.OrderDetails.OrderDetailStatuses.Purchasing
        End If

        If Product.StockLevel = 0 Then
            Return IXTETOR.Orders.OrderDetails.OrderDetailStatuses.Purchasing
        End If

        If StockControlMode = IXTETOR.Config.Products.StockControlModes.scmAutomatic Then

            'Stock control is on using the product's rules.


            If Not Product.Allocatable Then
                ' Allocatable checkbox not set - so always set to 'To Fulfill' regardless of stock levels.
                Return IXTETOR.Orders.OrderDetails.OrderDetailStatuses.Picking
            Else
                ' Allocatable checkbox is set - so compare stock level (or free stock if stock control mode is HQ/branches)
                Dim FreeStockLevel = IXTETOR.Products.StockControl.FreeStockLevel(Product.SKU, _OrderNo, Nothing)
                ' Subtracts what ProductsViewModel reports as already allocated to this order for
                ' the SKU. Free 5 with 5 allocated gives 0 and Purchasing; free 5 with 2 allocated
                ' gives 3 and Picking.
                Dim AmountOfStockAllocatedToDocument = ProductsViewModel.AmountOfStockAllocatedToThisOrderBySku(Product.SKU)
                Dim FreeStockLevelInclAnyAllocatedStock = FreeStockLevel - AmountOfStockAllocatedToDocument

                If FreeStockLevelInclAnyAllocatedStock <= 0 Then

                    'Set to 'Please order' because there is no stock available to allocate.

                    Return IXTETOR.Orders.OrderDetails.OrderDetailStatuses.Purchasing

                Else

                    'There IS stock available, so set to 'To Fulfill'
                    Return IXTETOR.Orders.OrderDetails.OrderDetailStatuses.Picking
                End If


            End If
        Else

            'Stock control is turned off, so no need to check stock level or alter allocated status
            Return IXTETOR.Orders.OrderDetails.OrderDetailStatuses.Picking
        End If
    End Function

    ''' <summary>
    ''' Adds one column per JobHours property, named after that property, to the table passed in,
    ''' and returns the same table. DataColumn does not accept Nullable types, so an Integer?
    ''' property becomes an Integer column that holds DBNull for missing values. Non-nullable Date
    ''' properties become String columns, while Date? becomes a Date column because the nullable
    ''' branch is taken first.
    ''' </summary>
    Private Function InitialisedJobHours(ByRef dt As DataTable) As DataTable
        ' Creates a DataTable ready to take data related to a new DataRow in the Job Hours DataGridView
        Dim properties As PropertyDescriptorCollection = _
               TypeDescriptor.GetProperties(GetType(IXTETOR.db.JobHours))
        For i As Integer = 0 To properties.Count - 1
            Dim [property] As PropertyDescriptor = properties(i)

            If Nullable.GetUnderlyingType([property].PropertyType) IsNot Nothing Then
                dt.Columns.Add([property].Name, Nullable.GetUnderlyingType([property].PropertyType))
            Else
                If GetType(Date) = [property].PropertyType Then
                    dt.Columns.Add([property].Name, Type.GetType("System.String"))
                Else
                    dt.Columns.Add([property].Name, [property].PropertyType)
                End If

            End If
        Next

        Return dt
    End Function

    ''' <summary>
    ''' Applies the same column-building rule to OrderDetailRow. AddItemBySKU writes columns such as
    ''' StockCode, UnitPrice and TaxRate by name, so those must stay properties of that type. The
    ''' table must have no such columns yet, since adding a name twice throws.
    ''' </summary>
    Private Function InitialisedPurchaseDetails(ByRef dt As DataTable) As DataTable
        'Creates a DataTable ready to take data related to a new DataRow in the Purchase Details DataGridView
        Dim properties As PropertyDescriptorCollection = _
            TypeDescriptor.GetProperties(GetType(IXTETOR.Orders.OrderDetails.OrderDetailRow))
        For i As Integer = 0 To properties.Count - 1
            Dim [property] As PropertyDescriptor = properties(i)

            If Nullable.GetUnderlyingType([property].PropertyType) IsNot Nothing Then
                dt.Columns.Add([property].Name, Nullable.GetUnderlyingType([property].PropertyType))
            Else

                If GetType(Date) = [property].PropertyType Then
                    dt.Columns.Add([property].Name, Type.GetType("System.String"))
                Else
                    dt.Columns.Add([property].Name, [property].PropertyType)
                End If

            End If
        Next

        Return dt
    End Function


    ''' <summary>
    ''' Adds one new row with quantity 1 for the product, so adding the same SKU twice gives two
    ''' rows rather than a higher quantity. The status checks read the value currently selected in
    ''' cbxStatus, not the saved status.
    ''' </summary>
    Private Sub AddItemBySKU(ByVal SKU As String, Optional IsPelviriaSKU As Boolean = False)
        'Adds an item by SKU input to the grid
        Try
            If IXTETOR.Orders.Statuses.IsComplete(cbxStatus.SelectedValue, Nothing) Then
                MessageBox.Show("You cannot add products to a completed order." & vbCrLf & vbCrLf & "If you need to add products to this order, change the order to an active status such as 'In Progress' and then add the products.", "Cannot Add Products", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            If IXTETOR.Orders.Statuses.IsInactive(cbxStatus.SelectedValue, Nothing) Then
                MessageBox.Show("You cannot add products to an order that is cancelled or on hold." & vbCrLf & vbCrLf & "If you need to add products to this order, change the order to an active status such as 'In Progress' and then add the products.", "Cannot Add Products", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' When IsPelviriaSKU is True, the lookup and picker are skipped, so SKU must already
            ' be numeric for the CInt below.
            If Not IsPelviriaSKU Then
                ' Counts the products whose SKUs match the text; exactly one match goes straight
                ' to the SKU conversion below.
                Dim MatchingSKUCount = IXTETOR.Products.MatchingSKUCount(SKU, Nothing)
                If MatchingSKUCount = 0 Then
                    MessageBox.Show("No product found matching SKU " & SKU, "SKU Not Found", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtSKU.Clear()
                    Exit Sub
                ElseIf MatchingSKUCount > 1 Then
                    ' If matching SKU count is not 0 or 1 then there are several products that could match the SKU text entered
                    ' Display a form to choose the correct stock item or scan its barcode
                    Dim frmStockPicker As New frmOrderStockPicker() With {.SearchTerm = SKU, .TradeMode = cbTradeSale.Checked}
                    ' The picker returns a single chosen SKU on OK; any other result disposes it
                    ' and abandons the add.
                    Select Case frmStockPicker.ShowDialog
                        Case Windows.Forms.DialogResult.OK
                            SKU = frmStockPicker.SKU
                        Case Else
                            frmStockPicker.Dispose()
                            Exit Sub
                    End Select
                    frmStockPicker.Dispose()
                End If

                'Get the Pelviria SKU for this product.
                SKU = IXTETOR.Products.GetSKUFromAnyOtherSKU(SKU, Nothing)
            End If

            ' Get the product details

            'Find the Pelviria product for this supplier SKU
            Dim ProdRow = IXTETOR.Products.Product(CInt(SKU), Nothing)

            ' A discontinued product is added only if the user answers Yes.
            If ProdRow.Discontinued Then
                If MessageBox.Show("This product has been discontinued." & vbNewLine & vbNewLine & _
                                   "Are you sure you want to add the product to the order?",
                                   "Discontinued Product", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = _
                                    DialogResult.No Then
                    Exit Sub
                End If
            End If

            'Make sure the datatable exists

            If dtOrderDetails Is Nothing Then
                ' The table is created on the first add, with columns built from OrderDetailRow.
                ' The return value is not needed because the same table is filled in place.
                dtOrderDetails = New DataTable
                InitialisedPurchaseDetails(dtOrderDetails)
            End If

            'Create a new DataRow in which to add the stock element.

            Dim newSectionRow As DataRow = dtOrderDetails.NewRow

            'Create the new purchase detail element

            newSectionRow("StockCode") = ProdRow.SKU
            ' Every added row starts at quantity 1 and carries the order's current OrderNo.
            newSectionRow("Quantity") = 1
            newSectionRow("OrderNo") = OrderNo

            Dim UnitPrice As Decimal = 0

            'Set the unit price dynamically based on the trade sale checkbox AND margins set.
            'Adding the product to the order, so we work NOT to GM% here, just have to mark-up by the amount rather than divide by (1 - GM) as we would for DOCUMENT level GM% as opposed to PRODUCT level.
            If cbTradeSale.Checked Then
                ' Add a product to a trade sale
                If ProdRow.TradeMargin Is Nothing Then
                    ' Without a trade margin, the price falls back to RoundedExTaxPrice with 1.0F;
                    ' with one, ExTaxPrice marks the cost up by that margin. Retail pricing below
                    ' follows the same pattern using RetailMargin.
                    UnitPrice = IXTETOR.Maths.RoundedExTaxPrice(ProdRow.CostPrice, 1.0F)
                Else
                    UnitPrice = IXTETOR.Maths.ExTaxPrice(ProdRow.CostPrice, ProdRow.TradeMargin)
                End If
            Else
                ' Add a product to a retail sale
                If ProdRow.RetailMargin Is Nothing Then
                    UnitPrice = IXTETOR.Maths.RoundedExTaxPrice(ProdRow.CostPrice, 1.0F)
                Else
                    UnitPrice = IXTETOR.Maths.ExTaxPrice(ProdRow.CostPrice, ProdRow.RetailMargin)
                End If
            End If

            'Add the basics to the row element

            newSectionRow("UnitPrice") = UnitPrice
            newSectionRow("Comments") = String.Empty
            ' BuyPrice keeps the cost at the time of adding, which ProfitVisible subtracts from
            ' UnitPrice.
            newSectionRow("BuyPrice") = ProdRow.CostPrice
            ' Status comes from the product's current stock through ElementStatus, computed before
            ' this row joins the table.
            newSectionRow("StatusId") = ElementStatus(ProdRow)
            newSectionRow("Manufacturer") = IXTETOR.Manufacturers.Name(CInt(ProdRow.ManufacturerId), Nothing)

            newSectionRow("ElementDescription") = ProdRow.Description

            ' A product with no TaxId uses the default tax. The rate is copied into the row so
            ' UpdateTotals can work out VAT without another lookup.
            Dim TaxId = If(ProdRow.TaxId, IXTETOR.Tax.Default(Nothing))
            newSectionRow("TaxId") = TaxId
            newSectionRow("TaxRate") = IXTETOR.Tax.RateBy(TaxId, Nothing)

            newSectionRow("Spare") = String.Empty

            ' A null Allocatable flag is stored as False.
            newSectionRow("Allocatable") = If(ProdRow.Allocatable, False)

            _NewItemDraggedToOrder = True

            ' Adding the row and then calling UpdateTotals keeps the labels in step with the
            ' table.
            dtOrderDetails.Rows.Add(newSectionRow)

            UpdateTotals()

        Catch ex As Exception
            ' An exception carrying the ADO.NET message for indexing an empty row collection is
            ' shown as an invalid SKU; any other error shows its own message.
            If ex.Message = "There is no row at position 0." Then
                MessageBox.Show("You have entered an invalid SKU", "Invalid SKU", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Acts only while the trade box is ticked, replacing each live row's UnitPrice with the trade
    ''' ex-tax price looked up by its StockCode. Unticking the box leaves existing prices as they
    ''' are.
    ''' </summary>
    Private Sub SetOrderElementsToTradePrice()
        ' Loops through each order element, changing prices to trade or retail as appropriate
        If Not cbTradeSale.Checked Then Exit Sub

        For Each row As DataRow In dtOrderDetails.Rows
            If row.RowState = DataRowState.Deleted Then Continue For
            row("UnitPrice") = IXTETOR.Products.TradePriceExTax(CInt(row("StockCode")), Nothing)
        Next

        UpdateTotals()
    End Sub

    ''' <summary>
    ''' Wired to KeyDown despite its name, and acts only on Enter. It does the same trim, blank
    ''' check and add as the Add by SKU button.
    ''' </summary>
    Private Sub txtSKU_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSKU.KeyDown
        ' Any key pressed on the SKU field

        If e.KeyCode = Keys.Enter Then
            Try
                txtSKU.Text = txtSKU.Text.Trim

                If txtSKU.Text = String.Empty Then
                    MessageBox.Show("Please Enter a SKU", "Add product by SKU", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                AddItemBySKU(txtSKU.Text)
                txtSKU.Text = ""
            Catch ex As Exception
                MessageBox.Show("Could not add product to order - please enter a valid SKU.", "Add product by SKU", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Ticking fills both schedule slots with the current date and time and a duration of 1;
    ''' unticking clears them to Nothing and 0 and disables the controls. Both flags must be set for
    ''' either to happen, so changes during form set-up are ignored.
    ''' </summary>
    Private Sub cbScheduled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbScheduled.CheckedChanged
        If Not _Initialised Then Exit Sub
        If Not ScheduleTabInitialised Then Exit Sub

        ' Clearing _Initialised makes any CheckedChanged raised while the controls and Order are
        ' being updated return at once.
        _Initialised = False

        If cbScheduled.Checked = True Then
            dtDate.Format = DateTimePickerFormat.Custom
            ' A custom format is needed so the blank format used when unscheduled can be swapped
            ' back for a visible date.
            dtDate.CustomFormat = "dd MMMM yyyy"

            Order.DueDate = Date.Now()

            dtTime.Format = DateTimePickerFormat.Custom
            dtTime.CustomFormat = "HH:mm:ss"

            Order.DueTime = Date.Now()

            dtDate2.Format = DateTimePickerFormat.Custom
            dtDate2.CustomFormat = "dd MMMM yyyy"

            Order.DueDate2 = Date.Now()

            dtTime2.Format = DateTimePickerFormat.Custom
            dtTime2.CustomFormat = "HH:mm:ss"

            Order.DueTime2 = Date.Now()

            dtDate.Enabled = True
            dtTime.Enabled = True
            nudDuration.Enabled = True
            nudDuration.Value = 1

            Order.Duration = 1

            lblDate.Enabled = True
            lblTime.Enabled = True
            lblDuration.Enabled = True
            lblHrs.Enabled = True

            dtDate2.Enabled = True
            dtTime2.Enabled = True
            nudDuration2.Enabled = True
            nudDuration2.Value = 1

            Order.DueDuration2 = 1

            lblDate2.Enabled = True
            lblTime2.Enabled = True
            lblDuration2.Enabled = True
            lblHrs2.Enabled = True

            ' Gives the tab the image list's second entry; the unticked branch removes it by
            ' setting ImageKey to an empty string.
            tpSchedule.ImageIndex = 1

            cbScheduled.Checked = True

        Else

            dtDate.Format = DateTimePickerFormat.Custom
            ' A single-space custom format makes the picker display blank, since a DateTimePicker
            ' cannot show an empty value.
            dtDate.CustomFormat = " "

            Order.DueDate = Nothing

            dtTime.Format = DateTimePickerFormat.Custom
            dtTime.CustomFormat = " "

            Order.DueTime = Nothing

            dtDate2.Format = DateTimePickerFormat.Custom
            dtDate2.CustomFormat = " "

            Order.DueDate2 = Nothing

            dtTime2.Format = DateTimePickerFormat.Custom
            dtTime2.CustomFormat = " "

            Order.DueTime2 = Nothing

            dtDate.Enabled = False
            dtTime.Enabled = False
            nudDuration.Enabled = False
            nudDuration.Value = 0

            Order.Duration = 0

            lblDate.Enabled = False
            lblTime.Enabled = False
            lblDuration.Enabled = False
            lblHrs.Enabled = False

            dtDate2.Enabled = False
            dtTime2.Enabled = False
            nudDuration2.Enabled = False
            nudDuration2.Value = 0

            Order.DueDuration2 = 0

            lblDate2.Enabled = False
            lblTime2.Enabled = False
            lblDuration2.Enabled = False
            lblHrs2.Enabled = False

            tpSchedule.ImageKey = ""

            cbScheduled.Checked = False

        End If

        ' Re-arms the handler once every control and Order field is in step.
        _Initialised = True


    End Sub

End Class
