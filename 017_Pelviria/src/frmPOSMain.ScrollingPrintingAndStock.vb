' Handles the point-of-sale form's button-strip scrolling, order printing, quantity changes, order
' cancellation, window mode and stock checks for the loaded order. Most actions start from OrderNo
' and stop with a warning when it is zero. Line items are read back from ListView1: each row's
' Text holds the product id, its Tag the order-details id, SubItems(1) the product text and
' SubItems(2) the quantity. Quantity changes run from ChangeQty through UpdateProduct, which asks
' GetLineItemStockError before writing through IXTETOR.Orders and then reloads the list with
' RefreshOrderItems. The stock messages built here are matched by substring in their callers, so
' their wording is part of the logic.
Imports System.Data.SqlClient
Imports Pelviria.DatabaseAccess
Imports Pelviria.Things
Imports Pelviria.Purchases
Imports Pelviria.Manufacturer
Imports Pelviria.ManufacturerOption
Imports Pelviria.ProductManufacturer
Imports Pelviria.ProductOption
Imports Pelviria.ProductImage
Imports Pelviria.Tax

Partial Public Class frmPOSMain
    Inherits System.Windows.Forms.Form

    'This holds whether or not the order has been loaded or saved. 
    'If True then the order is either loaded (and undergoing updates only) or saved
    'The idea is that we do not hold an order object in memory, but once it has been
    'either saved or loaded, we will update it without actually storing it in memory
    'We do not even store the number of items it contains, we just work this out when 
    'needed with a database lookup

    'Order number

    'This ccontain the last line item for wchi a stock warning wa given
    'It is used to determine if stock warnings need to be show again for the same line item
    'This variables is set if the F2 Qty button is pressed, it ison the IDE for the button, not the form
    'it is used to control the display or related tips

#Region "Button Scrolling"


#Region "Nested Code for the Drag to scroll Events on Button Objects"
    'Allows the user to drag the panel, or just click the scroll arrows to scrill horizontally 

    Private Sub pnButtons_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pnButtons.MouseUp
        ' Clears the drag flag that the Click handlers check, so the next plain press on a button
        ' acts again.
        PanelDragged = False
    End Sub

    ''' <summary>
    ''' Buttons inside pnButtons would otherwise take the mouse events for themselves, so each child
    ''' Button gets the panel's own down, move and up handlers and a drag that starts on a button
    ''' still scrolls the strip. Each call adds the handlers again, so the buttons should be wired
    ''' only once.
    ''' </summary>
    Private Sub WireUpButtonPanelScrollHandlers()
        For Each Ctrl As Control In pnButtons.Controls
            If TypeOf (Ctrl) Is Button Then
                Ctrl.Cursor = Cursors.Hand
                AddHandler Ctrl.MouseDown, AddressOf pnButtons_MouseDown
                AddHandler Ctrl.MouseMove, AddressOf pnButtons_MouseMove
                AddHandler Ctrl.MouseUp, AddressOf pnButtons_MouseUp
            End If
        Next
    End Sub

    Private Sub ScrollLeft()
        ' Jumps straight to the leftmost position rather than stepping; AutoScrollPosition reads
        ' back as a negative offset, so X is 0 only at the far left.
        pnButtons.AutoScrollPosition = New Point(0, pnButtons.AutoScrollPosition.Y)

        If pnButtons.AutoScrollPosition.X = 0 Then
            btnScrollLeft.Enabled = False
        Else
            btnScrollLeft.Enabled = True
        End If

        ' DisplayRectangle shifts left by the scroll offset, so its Right edge equals the client
        ' width only when scrolled fully right; content 1500 wide in a 1000 client scrolled by 500
        ' gives -500 + 1500 = 1000, which disables the right arrow.
        If pnButtons.DisplayRectangle.Right = pnButtons.ClientRectangle.Width Then
            btnScrollRight.Enabled = False
        Else
            btnScrollRight.Enabled = True
        End If
    End Sub

    Private Sub ScrollRight()
        ' The setter takes a positive offset while the getter returns a negative one, so the width
        ' difference is negated; with content 1500 and client 1000 this sets X to 500, the far
        ' right.
        pnButtons.AutoScrollPosition = New Point((pnButtons.ClientSize.Width - pnButtons.DisplayRectangle.Width) * -1, pnButtons.AutoScrollPosition.Y)

        If pnButtons.AutoScrollPosition.X = 0 Then
            btnScrollLeft.Enabled = False
        Else
            btnScrollLeft.Enabled = True
        End If

        If pnButtons.DisplayRectangle.Right = pnButtons.ClientRectangle.Width Then
            btnScrollRight.Enabled = False
        Else
            btnScrollRight.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Scrolling happens on MouseDown, and the matching MouseUp gives focus back to txtSku so entry
    ''' can carry on at once.
    ''' </summary>
    Private Sub btnScrollLeft_MouseDown(sender As Object, e As MouseEventArgs) Handles btnScrollLeft.MouseDown
        Me.CancelWarning()
        ScrollLeft()
    End Sub

    Private Sub btnScrollLeft_MouseUp(sender As Object, e As MouseEventArgs) Handles btnScrollLeft.MouseUp
        txtSku.Focus()
    End Sub

    Private Sub btnScrollRight_MouseDown(sender As Object, e As MouseEventArgs) Handles btnScrollRight.MouseDown
        Me.CancelWarning()
        ScrollRight()
    End Sub

    Private Sub btnScrollRight_MouseUp(sender As Object, e As MouseEventArgs) Handles btnScrollRight.MouseUp
        txtSku.Focus()
    End Sub

    ''' <summary>
    ''' The arrows are shown only when the buttons are wider than the panel; whether each one is
    ''' enabled is set by ScrollLeft and ScrollRight.
    ''' </summary>
    Private Sub pnButtons_Resize(sender As Object, e As EventArgs) Handles pnButtons.Resize
        ' If there are no scroll bars, you don't need a scroll button.
        If pnButtons.DisplayRectangle.Width <= pnButtons.ClientSize.Width Then
            btnScrollLeft.Visible = False
            btnScrollRight.Visible = False
            Return
        Else
            btnScrollLeft.Visible = True
            btnScrollRight.Visible = True
        End If
    End Sub
#End Region

#End Region

    ''' <summary>
    ''' Loads an existing order into the form by number. OrderNo and CustNo are set before
    ''' RefreshOrderItems and RefreshCustomer run. A zero or negative number leaves the form
    ''' unchanged.
    ''' </summary>
    Public Sub POSUpdateTotal(ByVal OrderNumber As Integer)

        If OrderNumber > 0 Then
            OrderNo = OrderNumber
            CustNo = IXTETOR.Orders.CustomerId(OrderNo, Nothing)

            _TradeMode = False
            Me.IsLoadSaveorder = True

            RefreshOrderItems()
            RefreshCustomer()
        End If
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        ' Skipped while PanelDragged is set, so a drag across the button strip that ends on this
        ' button does not also print.
        If PanelDragged = False Then
            Print()
        End If
    End Sub

    ''' <summary>
    ''' A non-empty lr is raw printer text and goes unchanged to the receipt printer named in
    ''' config. An empty one builds a receipt for the current order through a frmPayment instance
    ''' that is never shown; Print uses this second route.
    ''' </summary>
    Private Sub PrintReceipt(lr As String)

        If lr IsNot String.Empty Then
            RawPrinterHelper.SendStringToPrinter(IXTETOR.Config.EPOS.ReceiptPrinterName, lr)
        Else

            Dim p As New frmPayment
            Dim _Deposit As Decimal = IXTETOR.Orders.Deposit(OrderNo, Nothing)
            ' The deposit already taken is subtracted so the receipt shows the balance due. A
            ' total of 120 with a deposit of 20 gives Total 100 and TotalDeposit 20, and any
            ' deposit above zero selects the deposit receipt type.
            p.Total = GetCurrentTotal() - _Deposit
            p.TotalDeposit = _Deposit
            p.OrderNo = Me.OrderNo
            p.CustomerId = Me.CustNo

            If _Deposit > 0 Then
                p.PrintReceipt(frmPayment.ReceiptType.rcptDeposit, False)
            Else
                p.PrintReceipt(False)
            End If

            p.Dispose()

        End If
    End Sub

    Private Sub Print()
        Try
            Me.CancelWarning()

            ' With no order loaded, the button offers to reprint the last receipt held in
            ' Globals.gReceipt, but only when a receipt printer is enabled in config; without a
            ' stored receipt it only warns.
            If OrderNo = 0 Then

                If Globals.gReceipt IsNot Nothing Then

                    If MessageBox.Show("Would you like to re-print the last receipt?", "Re-print last receipt?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                        If IXTETOR.Config.EPOS.ReceiptPrinterPresent = False Then
                            MessageBox.Show("Receipt printer not enabled", "Cannot re-print", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Else
                            Globals.gReceipt.Print(IXTETOR.Config.EPOS.ReceiptPrinterForcePreview, False)
                        End If

                    End If
                Else
                    Me.ShowWarning("No order loaded")
                End If

                Exit Sub
            End If

            ' A till receipt follows only when the dialog returns OK with cbPrintTillReceipt
            ' ticked. The checkbox is read before the dialog is disposed.
            Dim c As New frmPOSPrint
            c.OrderNo = OrderNo

            If c.ShowDialog() = Windows.Forms.DialogResult.OK Then
                If c.cbPrintTillReceipt.Checked Then
                    PrintReceipt(String.Empty)
                End If
            End If

            c.Dispose()

        Catch ex As Exception
            ' Any failure while printing is shown as a form warning instead of propagating.
            Me.ShowWarning(ex.Message)
        End Try
    End Sub

    Private Sub btnQty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQty.Click
        If PanelDragged = False Then
            ' Tells UpdateProduct the quantity was changed through this button, so the return
            ' prompt leaves out the tip about returning several items.
            _F2Pressed = True
            ChangeQty()
        End If
    End Sub

    ''' <summary>
    ''' Applies a quantity delta to one order line, found by its order-details id, and then reloads
    ''' the list. The branch is chosen by the quantity currently shown in the row, not by the sign
    ''' of Qty. Returned rows may prompt to put stock back, other rows are checked against stock,
    ''' and a Cancel or No leaves the order untouched.
    ''' </summary>
    Private Sub UpdateProduct(ByVal OrderDetailsId As Integer, ByVal Qty As Integer)

        ' True only in automatic mode. It is passed as the third argument of UpdateQuantity on the
        ' non-return path; the return path passes False.
        Dim StockControlModeIsNeverPreventSale As Boolean = IXTETOR.Config.Products.StockControlMode = IXTETOR.Config.Products.StockControlModes.scmAutomatic
        Dim ErrorText As String = String.Empty
        Dim CurrentRow As ListViewItem = Nothing

        'Get the current items selected index
        For Each LineItem As ListViewItem In ListView1.Items
            If LineItem.Tag = OrderDetailsId Then
                CurrentRow = LineItem
                Exit For
            End If
        Next

        'If the Qty is less than zero it as been returned
        If CInt(CurrentRow.SubItems(2).Text) < 0 Then
            ' In manual stock-control mode no question is asked and only the quantity changes.
            If IXTETOR.Config.Products.StockControlMode <> IXTETOR.Config.Products.StockControlModes.scmManual Then

                Dim MoreTips As String = String.Empty
                If _F2Pressed Then
                    _F2Pressed = False
                Else
                    MoreTips = vbNewLine & vbNewLine & vbNewLine & "TIP: It appears that you are returning multiple products, it is quicker when returning multiple products to change the Quantity in one go by pressing the [F2] button."
                End If

                'product returned back to stock (or not) (simple yes no)

                Dim TT = "If you choose not to to be asked about updating stock levels for returned items again, you will no longer have the option to automatically update stock levels for returned products, and you will have to manually update your stock levels when product returns are processed."

                Dim Response As System.Windows.Forms.DialogResult = Globals.PelviriaDlg.Show("Would you like to put the returned item" & IIf(Qty = 1, "", "s") & " back into stock and update the stock level?" & vbNewLine & vbNewLine & "Clicking [Yes] will immediately increase the stock level of the product by " & CInt(Qty * -1) & "." & vbNewLine & "Clicking [No] will set the product" & IIf(Qty = 1, "", "s") & " as returned but will not change its stock levels." & vbNewLine & vbNewLine & "If the returned items are being put straight back into stock you would typically click [Yes], if the items are not going straight back into stock click [No]." & MoreTips, "Update Stock Levels", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, "POS change return items Qty ask whether update stock level", True, False, TT, "")

                ' Cancel exits before anything is written. Yes restocks by the negated delta, so a
                ' Qty of -2 raises the stock level by 2. No changes only the quantity.
                If Response = Windows.Forms.DialogResult.Cancel Then Exit Sub

                If Response = Windows.Forms.DialogResult.Yes Then
                    ' The product id is taken from the first selected row, so the line being
                    ' changed is expected to be the selected one.
                    IXTETOR.Products.UpdateStockLevel(CInt(ListView1.SelectedItems(0).Text), CInt(Qty * -1), True, Nothing)
                End If

            End If

            IXTETOR.Orders.OrderDetails.UpdateQuantity(OrderDetailsId, Qty, False, True, Nothing)

        Else
            If IXTETOR.Config.Products.StockControlMode <> IXTETOR.Config.Products.StockControlModes.scmManual Then
                ' The delta is passed as the stock change, so the check sees the quantity the line
                ' would have after the update.
                Dim StockHadAProblem As String = GetLineItemStockError(CurrentRow, Qty)

                If StockHadAProblem <> String.Empty Then
                    ' Compared before _LastLineStockWarningGivenFor is overwritten, so it is True
                    ' only when the previous warning was for this same line. The result is handed
                    ' on to ShowCancellableWarning.
                    Dim ShowStockWarningAgain As Boolean = _LastLineStockWarningGivenFor = CurrentRow.Tag

                    _LastLineStockWarningGivenFor = CInt(CurrentRow.Tag)

                    ErrorText = vbNewLine & StockHadAProblem

                    Dim StockIssuesMore As String = String.Empty
                    ' These substring tests match the wording built in GetLineItemStockError, so
                    ' editing that text changes which extra guidance appears.
                    If ErrorText.Contains("reserved for another customer") Then
                        StockIssuesMore = "You can still continue to sell the products on this order, but be aware that some of the products were reserved for another customer."
                        If ErrorText.Contains("please stock check this product") Then
                            StockIssuesMore &= vbNewLine & vbNewLine
                        End If
                    End If

                    If ErrorText.Contains("please stock check this product") Then
                        StockIssuesMore &= "Some of the products on this order did not have the correct stock levels, you should stock check these products after the sale is completed."
                    End If

                    StockIssuesMore &= vbNewLine & vbNewLine & "Do you want to change the quantity of this product anyway?"

                    If Me.ShowCancellableWarning("The following stock issues were detected with this order:" & vbNewLine & ErrorText, "Stock Issues Detected", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, "POS stock level problems detected when changing product quantity", True, True, "Stock issues detected when changing quantity - click here for details", StockIssuesMore, ShowStockWarningAgain, Nothing) = Windows.Forms.DialogResult.No Then
                        ' Answering No resets the remembered line and withdraws the warning, then
                        ' exits without updating or refreshing.
                        _LastLineStockWarningGivenFor = 0
                        Me.CancelCancellableWarning()
                        Exit Sub
                    End If
                Else
                    _LastLineStockWarningGivenFor = 0
                    Me.CancelCancellableWarning()
                End If

            End If

            IXTETOR.Orders.OrderDetails.UpdateQuantity(OrderDetailsId, Qty, StockControlModeIsNeverPreventSale, True, Nothing)

        End If

        ' Reloads from the database so the list shows the stored quantities. The early exits skip
        ' this because nothing was written.
        Me.RefreshOrderItems()

    End Sub

    ''' <summary>
    ''' Builds an internal order note recording how many of a product were redeemed, signs it with
    ''' the current user, date, time and application version, and ends it with a separator line so
    ''' consecutive notes stay apart.
    ''' </summary>
    Private Sub DoWobbleYouInteralNote(ByVal OrderNo As Integer, ByVal Qty As Integer, ByVal Product As String)
        Dim Q As String = Qty

        Dim s As String = String.Empty
        Dim Note As String = Q & " x " & Product & " redeemed by customer."

        s &= Note
        s = s & vbNewLine & vbNewLine & " - Comment by " & Globals.gCurrentUser.PelviriaUsername & " on " & Now.ToLongDateString & " at " & Now.ToShortTimeString & ". "

        s &= vbNewLine

        s = s & "Pelviria V" & My.Application.Info.Version.ToString & vbNewLine

        s &= "______________________________" & vbNewLine & vbNewLine

        IXTETOR.Orders.AddInternalNote(OrderNo, s, Nothing)

    End Sub

    Private Sub ChangeQty()

        If OrderNo = 0 Then
            ShowWarning("There are no products in this sale.")
            Exit Sub
        End If

        Me.CancelWarning()

        ' Needs a selected row with a numeric quantity; otherwise nothing happens and no message
        ' is shown.
        If ListView1.SelectedItems.Count > 0 AndAlso IsNumeric(ListView1.SelectedItems(0).SubItems(2).Text) = True Then


            Dim q As Integer = CInt(ListView1.SelectedItems(0).SubItems(2).Text)

            Dim c As New frmPOSChangeQuantity
            c.Qty = q

            If c.ShowDialog() = Windows.Forms.DialogResult.OK Then

                ' The dialog starts from the current quantity and reports the change as QtyDelta,
                ' which is applied to the line whose Tag holds the order-details id.
                UpdateProduct(ListView1.SelectedItems(0).Tag, c.QtyDelta)

                ' Only when the cWobble bit is set in Globals.gClient. R is the original quantity
                ' minus the new one, so lowering 5 to 3 records 2, and an increase records
                ' nothing.
                If (Globals.gClient And Globals.Clients.cWobble) <> 0 Then
                    Dim R As Integer = CInt(q - c.nudQty.Value)
                    If R > 0 Then
                        DoWobbleYouInteralNote(OrderNo, R, ListView1.SelectedItems(0).SubItems(1).Text)
                    End If
                End If

            End If

        End If


    End Sub

    Private Sub CancelOrder()
        Me.CancelWarning()

        If OrderNo = 0 Then
            Me.ShowWarning("No order loaded")
            Exit Sub
        End If

        ' A No leaves everything as it was. A Yes cancels the order through IXTETOR.Orders before
        ' ClearDownOrder resets the form.
        If MessageBox.Show("Are you sure you want to cancel this order?", "Cancel Order?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            IXTETOR.Orders.CancelPOSOrder(OrderNo, Nothing)
            ClearDownOrder()
        End If


    End Sub

    Private Sub btnCancelSale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelSale.Click
        CancelOrder()
    End Sub


    Private Sub SetCustomerRelationshipToActiveByCustomerId()

        ' Both the id returned by IXTETOR.Customers.MaxId for CustNo and CustNo itself are set to
        ' the configured active relationship; with no customer nothing is written.
        If CustNo > 0 Then
            IXTETOR.Customers.Relationships.Update(IXTETOR.Customers.MaxId(CustNo, Nothing), IXTETOR.Config.Customers.ActiveRelationship, Nothing)
            IXTETOR.Customers.Relationships.Update(CustNo, IXTETOR.Config.Customers.ActiveRelationship, Nothing)
        End If
    End Sub

    Private Sub timClock_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timClock.Tick
        ' The "F" format gives the full date and long time in the current culture.
        lblClock.Text = Now.ToString("F")
    End Sub

    ''' <summary>
    ''' Toggles between a borderless maximised screen and a sizable 1024 by 768 window, changing the
    ''' border style alongside the state so each mode gets its own frame.
    ''' </summary>
    Private Sub WindowMode()
        If Me.WindowState = FormWindowState.Maximized Then
            Me.Size = New Size(1024, 768)
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            Me.WindowState = FormWindowState.Normal
        Else
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Me.WindowState = FormWindowState.Maximized

        End If

    End Sub

    Private Sub btnWindow_Click(sender As Object, e As EventArgs) Handles btnWindow.Click
        WindowMode()
    End Sub

    ''' <summary>
    ''' Runs in two passes. The first only decides whether any stock-controlled line is short while
    ''' free stock exists. The second, after a Yes, tops up each short line's allocation.
    ''' </summary>
    Private Sub CheckForAllocatableStock()
        ' This function will check if there are available products
        ' for any stock controlled products
        ' If so, it will check if it can allocate stock to the order

        If IXTETOR.Config.Products.StockControlMode <> IXTETOR.Config.Products.StockControlModes.scmAutomatic Then Exit Sub

        'Firstly work out if there is any available stock for any of the products in the order
        Dim AvailableStock As Boolean = False
        For Each LineItem As ListViewItem In ListView1.Items
            'Check if this is a stock controlled product

            Dim PID = CInt(LineItem.Text)

            ' A line is short when its quantity exceeds the stock already allocated to it:
            ' quantity 5 with 2 allocated leaves 3, and any free stock above zero is enough to
            ' raise the question.
            If IXTETOR.Products.StockControlEnabled(PID, Nothing) = True Then
                'If it is available for delivery, work out how many 
                'stock items are required for this order
                Dim UndeliveredProductsInThisLineItem As Integer = CInt(LineItem.SubItems(2).Text) - IXTETOR.Products.StockControl.AllocatedStockLevel(PID, CInt(LineItem.Tag), Nothing)
                'Check if there are any undelivered items in this line
                If UndeliveredProductsInThisLineItem > 0 Then
                    'Check if there are any products free to be allocated
                    If IXTETOR.Products.StockControl.FreeStockLevel(PID, Nothing) > 0 Then
                        AvailableStock = True
                    End If
                End If
            End If
        Next

        If AvailableStock = True Then
            If MessageBox.Show("Some of the products on this order have come into stock and can now be allocated to this order." & vbNewLine & vbNewLine & "Would you like to allocate available stock to this order now (recommended)?" & vbNewLine & vbNewLine & "Click [Yes] to allocate available stock now (recommended)" & vbNewLine & vbNewLine & "Click [No] to NOT allocate stock (only do this if you are NOT completing the sale at this time and do NOT want to allocate stock to this order)", "Allocate Stock", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                For Each LineItem As ListViewItem In ListView1.Items

                    Dim PID = CInt(LineItem.Text)

                    If IXTETOR.Products.StockControlEnabled(PID, Nothing) = True Then
                        Dim AllocatedStock As Integer = IXTETOR.Products.StockControl.AllocatedStockLevel(PID, CInt(LineItem.Tag), Nothing)
                        Dim StockRequiredForLineItem As Integer = CInt(LineItem.SubItems(2).Text) - AllocatedStock
                        If StockRequiredForLineItem > 0 Then
                            ' Free stock is read again for each line just before that line's
                            ' allocation is written.
                            Dim FreeStockLevel = IXTETOR.Products.StockControl.FreeStockLevel(PID, Nothing)
                            Dim NewAllocatedStock As Integer = 0

                            ' Allocates as much of the need as free stock covers. Quantity 5 with
                            ' 2 allocated needs 3, so 10 free gives a new allocation of 5 and 2
                            ' free gives 4.
                            If FreeStockLevel >= StockRequiredForLineItem Then
                                NewAllocatedStock = StockRequiredForLineItem + AllocatedStock
                            Else
                                NewAllocatedStock = FreeStockLevel + AllocatedStock
                            End If

                            IXTETOR.Products.StockControl.UpdateAllocation(PID, CInt(LineItem.Tag), NewAllocatedStock, Nothing)

                        End If
                    End If

                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' In automatic mode, collects every line's stock problems with no quantity change and shows
    ''' them together as one OK-only warning.
    ''' </summary>
    Private Sub ValidateOrderStockLevels()

        If IXTETOR.Config.Products.StockControlMode = IXTETOR.Config.Products.StockControlModes.scmAutomatic Then

            Dim ErrorText As String = String.Empty

            For Each LineItem As ListViewItem In ListView1.Items

                Dim Error_ As String = GetLineItemStockError(LineItem, 0)

                ' A line without problems returns an empty string, and every string contains the
                ' empty string, so such lines add nothing. An identical message, such as one from
                ' several lines of the same product, is added only once.
                If Not ErrorText.Contains(Error_) Then
                    ErrorText &= vbNewLine & Error_
                End If
            Next

            If ErrorText <> String.Empty Then

                Dim StockIssuesMore As String = String.Empty
                ' The extra guidance is appended to the message text here, whereas UpdateProduct
                ' passes it as a separate argument.
                If ErrorText.Contains("reserved for another customer") Then
                    StockIssuesMore = "You can still continue to sell the products on this order, but be aware that some of the products were reserved for another customer."
                    If ErrorText.Contains("please stock check this product") Then
                        StockIssuesMore &= vbNewLine & vbNewLine
                    End If
                End If

                If ErrorText.Contains("please stock check this product") Then
                    StockIssuesMore &= "Some of the products on this order did not have the correct stock levels, you should stock check these products after the sale is completed."
                End If

                Me.ShowCancellableWarning("The following stock issues were detected with this order:" & vbNewLine & ErrorText & StockIssuesMore, "Stock Issues Detected", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "POS stock level problems detected when loading order", True, True, "Stock issues detected with order - click here for details", String.Empty, False, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns an empty string when the product can be supplied, or else a message describing the
    ''' shortfall after StockLevelChange is applied. Every line with the same product id is summed,
    ''' so the result describes the product across the whole order, not just LineItem.
    ''' </summary>
    Public Function GetLineItemStockError(ByVal LineItem As ListViewItem, ByVal StockLevelChange As Integer) As String

        'Check if the item is stock controlled. If it is not stock controlled there is no allocation and can always be sub.
        Dim PID As Integer = CInt(LineItem.Text)
        Dim StockError As String

        ' Products without stock control never report a problem.
        If IXTETOR.Products.StockControlEnabled(PID, Nothing) = False Then Return String.Empty

        StockError = String.Empty

        Dim Allocated As Integer = 0                                               'The total amount required for this order (multiple lines allowed)
        Dim Available As Integer = 0
        Dim Quantity As Integer


        'Work out the number required in multiple lines (incase the product appears in mutliple lines)
        For Each lvItem As ListViewItem In ListView1.Items
            'Check if the item is the one we are trying to change
            If lvItem.Text = PID Then

                ' Available gathers the stock already allocated, and Allocated the part not yet
                ' covered (quantity minus allocation). Lines of 3 with 1 allocated and 2 with none
                ' give Available 1 and Allocated 4.
                Quantity = IXTETOR.Products.StockControl.AllocatedStockLevel(PID, CInt(lvItem.Tag), Nothing)
                Available += Quantity
                Allocated += CInt(lvItem.SubItems(2).Text) - Quantity

            End If
        Next

        'Add the stock change onto the required allocated stock level
        Allocated += StockLevelChange

        'Free = the number of items that can be allocated at this point in time
        Dim Free As Integer = IXTETOR.Products.StockControl.FreeStockLevel(PID, Nothing)

        'Work out how many items are still free even when the movemnt is applied
        If Allocated <= Free Then

            ' Free stock covers the uncovered part after the change, so there is nothing to
            ' report; in the example above that needs Free of at least 4.
            Return String.Empty

        Else

            'Work out how many unallocated items are required to fufill this order, but are currently on stock
            'InStock = total that can be allocated to this stock item (even if it is already allocated)
            Dim InStock As Integer = IXTETOR.Products.StockLevel(PID, Nothing)

            'UNdeliveredProductsInAllLines = Total undelivered amount for all lines for that product
            Dim UndeliveredProductsInAllLines As Integer = 0

            'Negative amount fulfilled in stock (oversold)
            Dim AmountFulfilledInStock As Integer

            For Each lvItem As ListViewItem In ListView1.Items
                'Check if the item is the one we are trying to change
                If lvItem.Text = PID Then
                    UndeliveredProductsInAllLines += CInt(lvItem.SubItems(2).Text)
                End If
            Next

            UndeliveredProductsInAllLines += StockLevelChange

            ' The sign flip gives how far the order exceeds the stock level, clamped at zero; with
            ' 5 needed and 4 in stock it is 1.
            AmountFulfilledInStock = (InStock - UndeliveredProductsInAllLines) * -1

            If AmountFulfilledInStock < 0 Then AmountFulfilledInStock = 0

            ' Whatever is left after the excess, free stock and existing allocations is treated as
            ' reserved for others. Continuing the example with Free 2 gives 5 - 1 - 2 - 1 = 1, so
            ' the first message reports 1 reserved and only 4 in stock.
            Dim AmmountNotFulfilledInStock = UndeliveredProductsInAllLines - AmountFulfilledInStock - Free - Available

            ' Both conditions together give the combined message, and a reservation alone gives
            ' the second. Otherwise the shortfall is reported as a stock-level problem.
            If AmmountNotFulfilledInStock > 0 And AmountFulfilledInStock > 0 Then
                ' The phrases "reserved for another customer" and "please stock check this
                ' product" are matched by UpdateProduct and ValidateOrderStockLevels and must keep
                ' this wording.
                StockError &= UndeliveredProductsInAllLines & " of product " & PID & " - '" & LineItem.SubItems(1).Text & "' " & IIf(UndeliveredProductsInAllLines = 1, "is", "are") & " required for this order, however " & AmmountNotFulfilledInStock & IIf(AmmountNotFulfilledInStock = 1, " has", " have") & " been reserved for another customer, and "

                If InStock = 0 Then
                    StockError &= "none are showing as in stock, please stock check this product." & vbNewLine
                Else
                    StockError &= "only " & InStock & IIf(InStock = 1, " is", " are") & " showing as in stock, please stock check this product." & vbNewLine
                End If

            ElseIf AmmountNotFulfilledInStock > 0 Then
                StockError &= UndeliveredProductsInAllLines & " of product " & PID & " - '" & LineItem.SubItems(1).Text & "' " & IIf(UndeliveredProductsInAllLines = 1, "is", "are") & " required for this order, however " & AmmountNotFulfilledInStock & IIf(AmmountNotFulfilledInStock = 1, " has", " have") & " been reserved for another customer." & vbNewLine
            Else
                StockError &= UndeliveredProductsInAllLines & " of product " & PID & " - '" & LineItem.SubItems(1).Text & "' " & IIf(UndeliveredProductsInAllLines = 1, "is", "are") & " required for this order, however "
                If InStock = 0 Then
                    StockError &= "none are showing as in stock, please stock check this product." & vbNewLine
                Else
                    StockError &= "only " & InStock & IIf(InStock = 1, " is", " are") & " showing as in stock, please stock check this product." & vbNewLine
                End If
            End If

            Return StockError
        End If

    End Function

End Class
