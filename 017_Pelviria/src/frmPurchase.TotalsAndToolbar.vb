' Works out the purchase grid's subtotal, VAT and inclusive total, and handles the supplier panel,
' supplier editing, internal notes, item price changes and the blinking warning when comments
' reach 50 characters. Grid edits feed UpdateTotalColumn for the edited row and UpdateTotals for
' the whole grid, while the drag-drop and edit-dialog handlers reload Supplier and then re-derive
' supplier SKUs from dtPurchaseDetails. State is shared across the class: DataGrid1 and
' dtPurchaseDetails, Purchase, Supplier, _PurchaseNo, _OriginalPaidStatus and
' CharsLeftWarningCounter. Shared tool windows live in Globals and are rebuilt when they have been
' closed.
Option Explicit On

Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.Globalization
Imports IXTETOR.Purchases
Imports IXTETOR.db

Partial Public Class frmPurchase
    Inherits System.Windows.Forms.Form

#Region " Class level variables "

#End Region

#Region " Window-level  "
    ''' <summary>
    ''' Makes one pass over every grid row and keeps three running sums: net (price × qty), VAT, and
    ''' the two together. The price is rounded to 2 places and the quantity to a whole number, both
    ''' away from zero, so a price of 2.345 with qty 3 becomes 2.35 × 3 = 7.05 net.
    ''' </summary>
    Private Sub UpdateTotals()
        Try
            Dim ItemPriceEach As Decimal = Decimal.Zero
            Dim LineTotal As Decimal = Decimal.Zero
            Dim TotalVat As Decimal = Decimal.Zero
            Dim LineTotalVat As Decimal = Decimal.Zero
            Dim TotalInclusive As Decimal = Decimal.Zero

            ' The default tax is the fallback for rows whose TaxId or TaxRate cell is Nothing.
            Dim DefaultTaxID As Integer = IXTETOR.Tax.Default()
            Dim DefaultTaxRate As Double = IXTETOR.Tax.RateBy(DefaultTaxID)
            Dim ItemUnitPrice As Double = 0
            Dim ItemQuantity As Integer = 0
            Dim LineTaxRate As Decimal = Decimal.Zero

            ' An empty grid leaves the labels showing their previous values.
            If DataGrid1.Rows.Count = 0 Then
                Exit Sub
            End If

            For Each Row As DataGridViewRow In DataGrid1.Rows

                Try
                    If Not String.IsNullOrEmpty(CStr(Row.Cells("PriceEach").Value)) Then
                        ItemUnitPrice = CDbl(Math.Round(If(Row.Cells("PriceEach").Value, 0R), 2, MidpointRounding.AwayFromZero))
                    Else
                        ItemUnitPrice = 0
                    End If

                    ItemQuantity = CInt(Math.Round(If(Row.Cells("Qty").Value, 0), MidpointRounding.AwayFromZero))
                    Dim LineTaxId As Integer = CInt(If(Row.Cells("TaxId").Value, DefaultTaxID))
                    ' A DBNull rate is looked up from the row's TaxId and written back into the
                    ' cell, so later recalculations read it straight from the grid.
                    If IXTETOR.Helpers.IsDBNull(Row.Cells("TaxRate").Value) Then
                        Row.Cells("TaxRate").Value = IXTETOR.Tax.RateBy(Row.Cells("TaxId").Value)
                    End If
                    LineTaxRate = CDec(If(Row.Cells("TaxRate").Value, DefaultTaxRate))

                Catch
                    ' A conversion failure on any of this row's cells zeroes its price, quantity
                    ' and rate, so its net line total is zero.
                    ItemUnitPrice = 0
                    ItemQuantity = 0
                    LineTaxRate = 0
                End Try

                Try
                    ' The Double product is converted to Decimal. If that fails, the catch below
                    ' zeroes LineTotal so the inclusive sum doesn't reuse the previous row's
                    ' value.
                    LineTotal = CDec(ItemUnitPrice * ItemQuantity)
                    ItemPriceEach += LineTotal
                Catch ex As Exception
                    LineTotal = Decimal.Zero
                    'ignore error
                End Try

                Try
                    ' VAT is worked out line by line and then summed, so total VAT is the sum of
                    ' the per-line amounts, not the rate applied to the subtotal.
                    LineTotalVat = IXTETOR.Maths.RoundedTaxAmount(CDec(ItemUnitPrice), CDbl(LineTaxRate), ItemQuantity)
                    TotalVat += LineTotalVat
                Catch ex As Exception
                    ' Reset for the same reason as LineTotal, so a failed row adds no stale VAT to
                    ' TotalInclusive.
                    LineTotalVat = Decimal.Zero
                    'ignore error
                End Try

                Try
                    TotalInclusive += LineTotal + LineTotalVat
                Catch ex As Exception
                    TotalInclusive += Decimal.Zero
                    'ignore null values
                End Try


            Next

            'SubTotal - sum of Unit price Quantity over all lines
            lblSubTotal.Text = String.Format(CurrencyString & "{0:f2}", ItemPriceEach)
            'VAT - sum of VAT over all lines
            'Set the VAT textbox values
            If Not Purchase.Tax.HasValue Then
                ' With no tax value set on the purchase, the computed VAT is shown and the total
                ' is the summed inclusive amount.
                txtVAT.Text = String.Format("{0:f2}", TotalVat)
                lblTotal.Text = String.Format(CurrencyString & "{0:f2}", TotalInclusive)
            Else
                ' When the purchase carries its own tax value, the total is subtotal plus whatever
                ' VAT is typed in txtVAT, parsed in the current culture. If parsing fails, the
                ' outer catch runs and lblTotal keeps its old value, though lblSubTotal has
                ' already been updated.
                lblTotal.Text = String.Format(CurrencyString & "{0:f2}", ItemPriceEach + CDec(Decimal.Parse(txtVAT.Text, System.Globalization.NumberStyles.Any)))
            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Opens the default mail client with a mailto URI addressed to the supplier, with a subject
    ''' naming the company (or the "COMPANY_NAME" text when none is configured) and _PurchaseNo.
    ''' Nothing happens when the supplier has no email.
    ''' </summary>
    Private Sub lnkCustomerEmail_Click1(sender As Object, e As EventArgs) Handles lnkSupplierEmail.Click

        Try
            If Supplier.ContactEmail = String.Empty Then
                Exit Sub
            End If
            System.Diagnostics.Process.Start("mailto:" & Supplier.ContactEmail & "?subject=Re: Order from " & IIf(IXTETOR.Config.CompanyName = String.Empty, "COMPANY_NAME", IXTETOR.Config.CompanyName) & " - our order number " & _PurchaseNo)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub
#End Region

#Region " Drag & Drop controls - Supplier"
    ''' <summary>
    ''' Every drag over the panel is offered as a copy; the payload is checked only on drop.
    ''' </summary>
    Private Sub pnCustomer_DragOver(sender As Object, e As DragEventArgs) Handles pnSupplier.DragOver
        Try
            e.Effect = DragDropEffects.Copy
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub pnCustomer_DragDrop(sender As Object, e As DragEventArgs) Handles pnSupplier.DragDrop
        Try
            If e.Data.GetDataPresent(DataFormats.Text) Then
                ' The drop text is expected to be "Supplier:<id>". For example, "Supplier:42"
                ' splits into {"Supplier","42"} and loads supplier 42. Any other prefix is
                ' ignored, and a missing id part raises an index error that the catch reports.
                Dim arr() As String = Split(CStr(e.Data.GetData(DataFormats.Text)), ":")
                If arr(0) <> "Supplier" Then
                    Exit Sub
                End If
                ' UpdateItemSupplierSkus compares products with Purchase.SupplierId, so it is
                ' called only after the supplier has been refreshed.
                RefreshSupplier(CInt(arr(1)))
                'Populate sku for items where product is also from same supplier
                UpdateItemSupplierSkus()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' For each non-deleted line with OurSku set, loads the product (OurSku parsed as an integer).
    ''' The supplier stock code is copied when the product belongs to this purchase's supplier and
    ''' cleared otherwise. Lines without OurSku are left alone, and a non-numeric OurSku throws to
    ''' the caller.
    ''' </summary>
    Private Sub UpdateItemSupplierSkus()
        For Each Row As IXTETOR.Purchases.PurchaseDetailDataRow In dtPurchaseDetails.Rows
            If Row.RowState <> DataRowState.Deleted Then
                If Not String.IsNullOrEmpty(Row.OurSku) Then
                    Dim ItemProduct As IXTETOR.db.Product = IXTETOR.Products.Product(CInt(Row.OurSku))

                    If ItemProduct.SupplierId = Purchase.SupplierId Then
                        Row.SupplierSku = ItemProduct.SupplierStockCode
                    Else
                        Row.SupplierSku = String.Empty
                    End If

                End If
            End If
        Next Row
    End Sub
    ''' <summary>
    ''' Opens the supplier in edit mode. Only a non-Cancel result reloads the supplier from the
    ''' database and refreshes the email link and name label.
    ''' </summary>
    Private Sub btnSupplier_Click(sender As Object, e As EventArgs) Handles btnSupplier.Click
        If Supplier Is Nothing Then
            MessageBox.Show("No supplier has been selected for this purchase", "No Supplier Specified", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        Dim SupplierDetailsForm As New frmSupplierDetails()
        SupplierDetailsForm.SupplierNo = Supplier.SupplierId
        SupplierDetailsForm.reason = frmSupplierDetails.FormCreateReason.rsnEdit
        'Only need to do something if changes are made or can be made.
        If SupplierDetailsForm.ShowDialog() = DialogResult.Cancel Then
            ' The dialog is disposed on both the Cancel and the accept paths.
            SupplierDetailsForm.Dispose()
            Exit Sub
        End If
        SupplierDetailsForm.Dispose()
        'read the new supplier information back in from the db
        Supplier = IXTETOR.Suppliers.Supplier(Supplier.SupplierId)

        'Update controls based on status of current purchase
        If Supplier.ContactEmail = String.Empty Then
            lnkSupplierEmail.Text = "No email address"
        Else
            lnkSupplierEmail.Text = Supplier.ContactEmail
        End If
        lblSupplier.Text = Supplier.Name
    End Sub
#End Region

    Private Sub DataGrid1_DefaultValuesNeeded(sender As Object, e As DataGridViewRowEventArgs) Handles DataGrid1.DefaultValuesNeeded

        ' _Initialised is false only while the new row's defaults are written: qty 1, zero prices
        ' and the default tax.
        _Initialised = False

        'Setup defaults on grid
        e.Row.Cells("Qty").Value = 1
        e.Row.Cells("PriceEach").Value = Decimal.Zero
        e.Row.Cells("TotalPrice").Value = Decimal.Zero
        e.Row.Cells("TaxId").Value = IXTETOR.Tax.Default()

        _Initialised = True
    End Sub


    ''' <summary>
    ''' Acts only when the purchase has payments and the Paid box has gone from checked when loaded
    ''' (_OriginalPaidStatus) to unchecked. On Yes, it deletes all of this purchase's cashbook
    ''' payments and reloads the finance window if it is open.
    ''' </summary>
    Private Sub HandleChangesAffectingPayments()
        Try
            Dim PaymentCount As Integer = IXTETOR.Payments.Count(_PurchaseNo, Global.IXTETOR.Payments.PaymentType.Purchase)
            If PaymentCount = 0 Then Exit Sub

            ' Makes the message read "There is 1 payment in..." or, for example, "There are 3
            ' payments in...".
            Dim InvoiceString As String = IIf(PaymentCount = 1, " is 1 payment ", " are " + CStr(PaymentCount) + " payments ")

            If cbPaid.Checked = False And _OriginalPaidStatus = True Then
                'Prompt & Delete payments if necessary
                If MessageBox.Show("You have unmarked this purchase as paid." & vbCrLf & vbCrLf & _
                                   "There" & InvoiceString & "in the cashbook related to this purchase. Would you like to delete the payments for this purchase from the cashbook?", "Delete Payments?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    IXTETOR.Payments.Delete(_PurchaseNo, Global.IXTETOR.Payments.PaymentType.Purchase)
                    ' The finance window is refreshed only if it exists and is not disposed, so a
                    ' closed window is not touched.
                    If Globals.FinanceForm Is Nothing = False AndAlso Globals.FinanceForm.IsDisposed = False Then
                        Globals.FinanceForm.LoadPayments()
                    End If
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub




    ''' <summary>
    ''' Keeps one shared suppliers window: a new one is created only if none exists or the old one
    ''' was closed, then it is shown and brought forward.
    ''' </summary>
    Private Sub tsbViewCustomers_Click(sender As Object, e As EventArgs) Handles tsbViewSuppliers.Click
        If Globals.SuppliersForm Is Nothing _
            OrElse Globals.SuppliersForm.IsDisposed Then
            Globals.SuppliersForm = New frmSuppliers
            Globals.SuppliersForm.MdiParent = Me.ParentForm
        End If
        Globals.SuppliersForm.Show()
        Globals.SuppliersForm.BringToFront()
    End Sub

    Private Sub tsbAddInternalNote_Click(sender As Object, e As EventArgs) Handles tsbAddInternalNote.Click
        ' Notes need a saved purchase number, so an unsaved purchase (_PurchaseNo 0 or less) gets
        ' a warning instead.
        If _PurchaseNo > 0 Then

            Dim SupplierName As String
            Dim FrmAddComment As New frmAddPurchaseComment()
            FrmAddComment.PurchaseId = _PurchaseNo

            If Supplier Is Nothing = False Then
                SupplierName = Supplier.Name
            Else
                SupplierName = "Supplier N/A"
            End If

            If FrmAddComment.ShowDialog() = DialogResult.OK Then
                ' The note is stored before any email is queued, so it is kept even if queuing
                ' fails.
                InternalNotes.Add(_PurchaseNo, gCurrentUser.PelviriaUserId, FrmAddComment.Comments)
                If FrmAddComment.ListView1.CheckedItems.Count > 0 Then

                    Dim MessageBody As String = String.Empty

                    MessageBody = MessageBody & FrmAddComment.Comments
                    MessageBody = MessageBody & vbCrLf & vbCrLf
                    MessageBody = MessageBody & "This is an automated email, please do not reply." & vbCrLf & vbCrLf

                    Dim lstRecipients As New List(Of String)
                    If FrmAddComment.Recipients Is Nothing = False Then
                        If FrmAddComment.Recipients.Count > 0 Then
                            ' Email goes out only when list items are checked and the dialog's
                            ' Recipients holds entries. The subject reads "<user> added notes to
                            ' purchase <no> (<supplier> - <comments>)", with "Supplier N/A" when
                            ' no supplier is set.
                            lstRecipients.AddRange(FrmAddComment.Recipients.Cast(Of String))
                            IXTETOR.Email.Queue(MessageBody, FrmAddComment.Username & " added notes to purchase " & _PurchaseNo & " (" & SupplierName & " - " & txtComments.Text & ")", lstRecipients)
                        End If
                    End If
                End If

                ' Tab icon 0 is set from txtInternalNotes as it stands before RefreshInternalNotes
                ' runs below.
                If txtInternalNotes.Text <> String.Empty Then
                    tpInternalNotes.ImageIndex = 0
                End If


            End If
            ' The dialog is disposed and the notes reloaded whether the user pressed OK or not.
            FrmAddComment.Dispose()
            RefreshInternalNotes()
        Else
            MessageBox.Show("Please apply changes to this purchase before adding internal notes", "Add Internal Notes", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub
    ''' <summary>
    ''' Opens the same edit dialog as btnSupplier but ignores its result and reloads nothing on this
    ''' form.
    ''' </summary>
    Private Sub tsbViewCustomer_Click(sender As Object, e As EventArgs) Handles tsbViewSupplier.Click
        If Supplier Is Nothing Then
            MessageBox.Show("No supplier has been selected for this order", "No Supplier Specified", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        Dim SupplierDetailsForm As New frmSupplierDetails()
        SupplierDetailsForm.SupplierNo = Supplier.SupplierId
        SupplierDetailsForm.reason = frmSupplierDetails.FormCreateReason.rsnEdit
        SupplierDetailsForm.ShowDialog()
        SupplierDetailsForm.Dispose()
    End Sub

    ''' <summary>
    ''' Same single-instance pattern as the suppliers window, parented to this form's MDI parent.
    ''' </summary>
    Private Sub tsbViewStock_Click(sender As Object, e As EventArgs) Handles tsbViewStock.Click
        If Globals.StockForm Is Nothing _
            OrElse Globals.StockForm.IsDisposed Then
            Globals.StockForm = New frmStock
            Globals.StockForm.MdiParent = Me.MdiParent
        End If
        Globals.StockForm.Show()
        Globals.StockForm.BringToFront()
    End Sub

#Region " Grid related "
    Private Sub ReApplyReadOnlyColumns()
    End Sub
    ''' <summary>
    ''' Returns True when two non-deleted lines share an OurSku but have different PriceEach. For
    ''' example, sku 100 at 5.00 and at 5.50 gives True. Two lines count as different rows when
    ''' either PurchaseDetailsId is DBNull (not yet saved) or the ids differ. A new row compared
    ''' with itself has the same price, so it never matches itself.
    ''' </summary>
    Private Function PurchaseHasMispricedSkuDupes() As Boolean

        If dtPurchaseDetails IsNot Nothing Then

            For Each ThisRow As IXTETOR.Purchases.PurchaseDetailDataRow In dtPurchaseDetails.Rows

                If ThisRow.RowState <> DataRowState.Deleted Then
                    If Not String.IsNullOrEmpty(ThisRow.OurSku) Then
                        'compare the row to all other rows - making sure not the same row
                        For Each OtherRow As PurchaseDetailDataRow In dtPurchaseDetails.Rows
                            If OtherRow.RowState <> DataRowState.Deleted Then
                                If Not String.IsNullOrEmpty(OtherRow.OurSku) Then
                                    If (IXTETOR.Helpers.IsDBNull(OtherRow.Item("PurchaseDetailsId", DataRowVersion.Current)) OrElse IXTETOR.Helpers.IsDBNull(ThisRow.Item("PurchaseDetailsId", DataRowVersion.Current)) OrElse ThisRow.PurchaseDetailsId <> OtherRow.PurchaseDetailsId) _
                                    AndAlso ThisRow.OurSku = OtherRow.OurSku _
                                    AndAlso ThisRow.PriceEach <> OtherRow.PriceEach Then
                                        Return True
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            Next

        End If

        Return False

    End Function

#End Region

    ''' <summary>
    ''' Collects lines whose paid price differs from stock cost and shows the update dialog only
    ''' when at least one exists. The form is disposed on both paths.
    ''' </summary>
    Private Sub HandleItemPriceChanges()

        Dim FrmPrices As New frmPurchaseUpdatePrices()
        GetItemPriceChanges(FrmPrices.DsPriceChanges1)

        If FrmPrices.DsPriceChanges1.PriceChanges.Rows.Count = 0 Then
            FrmPrices.Dispose()
            Exit Sub
        End If

        FrmPrices.ShowDialog()
        FrmPrices.Dispose()


    End Sub

    ''' <summary>
    ''' Adds a PriceChanges row, pre-ticked for update, for each live line whose OurSku is an
    ''' existing product with a cost above zero that differs from PriceEach. For example, cost 4.20
    ''' and paid 4.50 gives Old 4.20, New 4.50. A failure on one line is reported and the loop goes
    ''' on with the next.
    ''' </summary>
    Private Sub GetItemPriceChanges(ByRef ds As dsPriceChanges)

        'Get list of items where price paid is different to stock price
        'This will need to be done on save (before stock values are updated

        If Me.dtPurchaseDetails Is Nothing = False Then

            For Each Row As IXTETOR.Purchases.PurchaseDetailDataRow In Me.dtPurchaseDetails.Rows

                Try
                    If Row.RowState = DataRowState.Deleted Then
                        Continue For
                    End If

                    If String.IsNullOrEmpty(Row.OurSku) Then
                        Continue For
                    End If

                    If Not IXTETOR.Products.Exists(CInt(Row.OurSku)) Then
                        Continue For
                    End If

                    Dim ThisStockPrice As Decimal = IXTETOR.Products.CostPrice(CInt(Row.OurSku))

                    'Stock price must be greater than 0 and different to the unit price
                    If ThisStockPrice > Decimal.Zero AndAlso Row.PriceEach <> CDbl(ThisStockPrice) Then
                        Dim NewItemPriceRow As dsPriceChanges.PriceChangesRow = DirectCast(ds.PriceChanges.NewRow(), dsPriceChanges.PriceChangesRow)
                        NewItemPriceRow.Sku = Row.OurSku
                        NewItemPriceRow.Description = Row.Description
                        NewItemPriceRow.OldPrice = ThisStockPrice
                        NewItemPriceRow.NewPrice = CDec(Row.PriceEach)
                        NewItemPriceRow.Update = True
                        ds.PriceChanges.Rows.Add(NewItemPriceRow)
                    End If

                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try

            Next

        End If


    End Sub

    Private Sub txtComments_KeyUp(sender As Object, e As KeyEventArgs) Handles txtComments.KeyUp
        UpdateCommentsCharsLeft()

        ' The warning fires only when the length is exactly 50 after a key that adds text.
        ' Navigation and deletion keys are ignored, so moving the cursor at 50 doesn't blink
        ' again.
        If txtComments.TextLength = 50 Then
            'Ignore if key is some sort of backspace/delete/cursor movement
            Select Case e.KeyCode
                Case Windows.Forms.Keys.Back, Windows.Forms.Keys.Tab, Windows.Forms.Keys.ControlKey, _
                     Windows.Forms.Keys.End, Windows.Forms.Keys.Home, Windows.Forms.Keys.Left, _
                     Windows.Forms.Keys.Right, _
                     Windows.Forms.Keys.Insert, Windows.Forms.Keys.Delete, _
                     Windows.Forms.Keys.Shift
                    Exit Sub
            End Select

            If Not timCharsLeftWarning.Enabled Then
                ' An interval of 1 makes the first tick come almost at once; tick 6 then slows the
                ' timer to 400 ms.
                timCharsLeftWarning.Interval = 1
                timCharsLeftWarning.Enabled = True
            End If
        End If
    End Sub

    Private Sub timCharsLeftWarning_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timCharsLeftWarning.Tick

        ' The counter counts down from 6 and toggles the label: on, off, on, off, on, then off at
        ' 1. At 1 it resets to 6 and stops the timer, ready for the next warning. The interval
        ' stays at 400 until the next start sets it back to 1.
        Select Case CharsLeftWarningCounter
            Case 6
                'Turn on after short gap
                lblCommentsCharsLeft.Enabled = True
                timCharsLeftWarning.Interval = 400
            Case 5
                'Turn off immediately
                lblCommentsCharsLeft.Enabled = False
            Case 4
                'Turn on after short gap
                lblCommentsCharsLeft.Enabled = True
            Case 3
                'Turn off immediately
                lblCommentsCharsLeft.Enabled = False
            Case 2
                'Turn on and stay on
                lblCommentsCharsLeft.Enabled = True
            Case 1
                'Turn off and reset
                lblCommentsCharsLeft.Enabled = False
                CharsLeftWarningCounter = 6
                timCharsLeftWarning.Enabled = False
                Exit Sub
        End Select

        CharsLeftWarningCounter -= 1

    End Sub

    Private Sub DataGrid1_KeyUp(sender As Object, e As KeyEventArgs) Handles DataGrid1.KeyUp
        ' The Delete key removes the selected grid row, so totals are recalculated here and the
        ' key is marked handled.
        If e.KeyData = Windows.Forms.Keys.Delete Then
            'Row deleted, delete key must be used with deletion
            UpdateTotals()
            e.Handled = True
        End If
    End Sub


    Private Sub DataGrid1_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DataGrid1.EditingControlShowing

        If TypeOf e.Control Is DataGridViewComboBoxEditingControl Then
            ' The combo editing control is captured only the first time. The Remove-then-Add pair
            ' means ItemVatChanged is subscribed once, however many times the tax column is
            ' edited.
            If dgvCombo Is Nothing Then dgvCombo = DirectCast(e.Control, DataGridViewComboBoxEditingControl)
            If DataGrid1.Columns(DataGrid1.CurrentCell.ColumnIndex).HeaderText = IXTETOR.Config.Finance.RegionCurrencyTaxName Then
                RemoveHandler dgvCombo.SelectionChangeCommitted, AddressOf ItemVatChanged
                AddHandler dgvCombo.SelectionChangeCommitted, AddressOf ItemVatChanged
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rounds every live line's Qty to a whole number away from zero (2.5 becomes 3), skipping
    ''' deleted and detached rows and ignoring per-row errors. Then it recomputes only the edited
    ''' row's TotalPrice, leaving the grand totals to other handlers.
    ''' </summary>
    Private Sub QuantityValueChanged(e As DataGridViewCellEventArgs)

        For Each row As IXTETOR.Purchases.PurchaseDetailDataRow In dtPurchaseDetails.Rows
            Try
                If row.RowState = DataRowState.Deleted Then Continue For
                If row.RowState <> DataRowState.Detached Then
                    row.Qty = Convert.ToInt32(Math.Round(New Decimal(If(row.Qty, 0)), MidpointRounding.AwayFromZero))
                End If
            Catch ex As Exception
            End Try
        Next

        UpdateTotalColumn(DataGrid1.Rows(e.RowIndex))
    End Sub
    ''' <summary>
    ''' A price change affects both the row total and the grand totals, so both are recomputed.
    ''' </summary>
    Private Sub UnitPriceValueChanged(e As DataGridViewCellEventArgs)

        UpdateTotalColumn(DataGrid1.Rows(e.RowIndex))
        UpdateTotals()

    End Sub
    Private Sub UpdateTotalColumn(Row As DataGridViewRow)
        Dim UnitPrice As Decimal = Decimal.Zero
        Dim Quantity As Integer = 0
        ' Does nothing unless all three columns exist, so it is harmless before the grid is bound.
        If DataGrid1.Columns.Contains("PriceEach") = False Or DataGrid1.Columns.Contains("Qty") = False Or DataGrid1.Columns.Contains("TotalPrice") = False Then Exit Sub
        If Row.Cells("PriceEach").Value IsNot System.DBNull.Value Then UnitPrice = CDec(Row.Cells("PriceEach").Value)
        If Row.Cells("Qty").Value IsNot System.DBNull.Value Then Quantity = CInt(Row.Cells("Qty").Value)
        ' TotalPrice is the price rounded to 2 places times the whole-number quantity. For
        ' example, 1.005 × 4 becomes 1.01 × 4 = 4.04, matching the per-line net in UpdateTotals.
        Row.Cells("TotalPrice").Value = Decimal.Multiply(Math.Round(UnitPrice, 2, MidpointRounding.AwayFromZero), Math.Round(New Decimal(Quantity), MidpointRounding.AwayFromZero))
    End Sub

End Class
