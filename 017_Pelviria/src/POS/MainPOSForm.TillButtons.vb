' Drives the till's touch buttons and the order lifecycle on the POS form: taking payment, picking
' a customer, adding items by stock code, editing notes, discounts, quantities, refunds,
' cancelling, printing and cash-back transfers. Each button handler first returns if PanelDragged
' is set, so a tap that ends a drag of the button panel does nothing. Most handlers then hide any
' warning and call a worker method that shows its own failures through ShowWarning. The order
' state lives in _posOrder and the WPF order details view. The matching MouseUp handlers send
' focus back to txtSku so typed or scanned codes keep landing there. The button strip pnButtons
' scrolls sideways by dragging, and its scroll buttons are enabled or disabled from the current
' AutoScrollPosition.
Imports IXTETOR
Imports IXTETOR.Payments
Imports Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails
Imports Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine
Imports Pelviria.Pro.WPF.Views.POS
Imports Pelviria.Pro.WPF.Views.POS.Orders

Namespace POS

Partial Public Class MainPOSForm
    Inherits Form

    ''' <summary>
    ''' Hides the plain warning panel and stops Timer1, which also stops the warning pictures from
    ''' blinking.
    ''' </summary>
    Private Sub CancelWarning()
        Try

            Timer1.Enabled = False
            tlpWarnings.Visible = False
        Catch ex As Exception
            ShowWarning(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stops the same Timer1 as CancelWarning, so clearing either kind of warning ends the blinking
    ''' for both.
    ''' </summary>
    Private Sub CancelCancelableWarning()
        Try

            Timer1.Enabled = False
            tlpCancellableWarnings.Visible = False
        Catch ex As Exception
            ShowWarning(ex.Message)
        End Try
    End Sub

    ''' <summary>While a warning shows, Timer1 runs and its warning pictures blink on each tick.</summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) _
        Handles Timer1.Tick
        ' All four pictures take their new state from imgWarning, so they stay in step even if one
        ' was out of sync.
        Dim show As Boolean = Not imgWarning.Visible
        imgWarning.Visible = show
        imgWarning2.Visible = show
        imgWarning3.Visible = show
        imgWarning4.Visible = show
    End Sub

    ''' <summary>
    ''' The warning is hidden before payment starts; TakePayment shows its own warnings if the order
    ''' isn't ready.
    ''' </summary>
    Private Sub btnTotal_Click(sender As Object, e As EventArgs) _
        Handles btnTotal.Click
        If PanelDragged Then Exit Sub



        CancelWarning()
        Try

            TakePayment()

        Catch ex As Exception
            ShowWarning(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing is charged unless an order is loaded and has at least one line. On OK the order is
    ''' finished and cleared, and the change is shown both on screen and on the pole display.
    ''' </summary>
    Private Sub TakePayment()
        Try

            If Not _posOrder.IsOrderLoaded Then
                ShowWarning("No order loaded")
                Exit Sub
            End If

            If Not _orderDetailsProductsView.ViewModel.OrderDetails.Any Then
                ShowWarning("Make sure there are products on this order before taking payment")
                Exit Sub
            End If

            Dim mFrm As New PaymentForm(_posOrder, _orderDetailsProductsView, _originalOrderTotal)
            ' The deposit already paid on this order is read so the pole can show what is still
            ' owed.
            Dim deposit = IXTETOR.Orders.Deposit(_posOrder.Order.DbOrder.OrderNo, Nothing)

            Try
                ' Pole errors are swallowed so a missing or failed display never blocks payment.
                ' For example, a gross total of 100.00 with a 30.00 deposit shows 100.00 and 70.00
                ' due.
                Globals.gPole.WriteAmountAndTotalDue(_posOrder.Order.DbOrder.GrossTotal, _posOrder.Order.DbOrder.GrossTotal - deposit)
            Catch

            End Try

            If mFrm.ShowDialog() = DialogResult.OK Then
                ' This must run before ClearDownOrder, which closes the order and its customer
                ' context.
                SetCustomerRelationshipToActive()

                ClearDownOrder()

                ' The total label is reused to show change in yellow, for example 2.5 shows as
                ' "2.50". It is reset when the next order updates the total.
                lblTotal.Text = Format(mFrm.ChangeAmount, "0.00")
                lblTotal.ForeColor = Color.Yellow

                lblTotalLabel.Text = "Change"
                lblTotalLabel.ForeColor = Color.Yellow

                Try
                    Globals.gPole.DisplayChange(mFrm.ChangeAmount)
                    ' Timer2 later puts the welcome text back on the pole; it only starts if
                    ' DisplayChange succeeded.
                    Timer2.Enabled = True
                Catch

                End Try
            End If

            mFrm.Dispose()
        Catch ex As Exception
            ShowWarning(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the form for the next sale after payment or cancel: warnings, committed flag, line
    ''' list, notes, pole text, WPF details, the order itself and the cached totals.
    ''' </summary>
    Private Sub ClearDownOrder()
        Try

            CancelCancelableWarning()
            _orderHasBeenComitted = False

            RefreshOrderItems()
            NotesTextBox.Text = String.Empty
            Try
                Globals.gPole.DisplayWelcome()
            Catch
            End Try

            ' The WPF details view is torn down before the order is closed, so the view stops
            ' reading an order that is going away.
            TearDownWpfOrderDetails()

            _posOrder.CloseOrder()

            ' Print stays enabled only when a receipt from this sale is held in gReceipt, so it
            ' can still be reprinted.
            If gReceipt Is Nothing Then
                btnPrint.Enabled = False
            End If

            ' The original total is zeroed before the total-changed event fires, so listeners see
            ' the cleared value.
            _originalOrderTotal = 0
            OnOrderTotalChanged(Me, EventArgs.Empty)
            _deposit = 0
        Catch ex As Exception
            ShowWarning(ex.Message)
        End Try
    End Sub

    Private Sub btnLoadSaveOrder_Click(sender As Object, e As EventArgs) _
        Handles btnLoadSaveOrder.Click
        If PanelDragged Then Exit Sub


        ' The order is flagged as committed before LoadSaveOrder runs; ClearDownOrder clears the
        ' flag again.
        _orderHasBeenComitted = True
        CancelWarning()
        Try

            LoadSaveOrder()

        Catch ex As Exception
            ShowWarning(ex.Message)
        End Try
    End Sub

    Private Sub CustomerButton_Click(sender As Object, e As EventArgs) _
        Handles btnCustomer.Click
        If PanelDragged Then Exit Sub


        CancelWarning()

        Try

            PickCustomer()

        Catch ex As Exception
            ShowWarning(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the customer picker with the current customer preselected. On OK the customer is
    ''' reloaded by id, and if an order is open the customer's trade, terms and discount settings
    ''' are copied onto it.
    ''' </summary>
    Private Sub PickCustomer()
        Try

            Dim mFrm As New frmPickCustomer()

            If _posOrder.Customer IsNot Nothing Then
                mFrm.CustomerId = _posOrder.Customer.CustomerNo
            End If
            Dim res = mFrm.ShowDialog
            If res = DialogResult.OK Then
                _posOrder.Customer = IXTETOR.Customers.Customer(mFrm.CustomerId, Nothing)

                If _posOrder.IsOrderLoaded Then
                    ' TradeAccount may be Nothing; If(..., False) treats that as not trade. The
                    ' same value drives the order's margins, the line view and the button panel's
                    ' trade mode.
                    _posOrder.Order.DbOrder.UseTradeMargins =
                    If(_posOrder.Customer.TradeAccount, False)
                    _orderDetailsProductsView.ViewModel.IsTradeSale = _
                        If(_posOrder.Customer.TradeAccount, False)
                    If _posButtonsView IsNot Nothing Then _posButtonsView.PublicViewModel.IsTradeMode =
                        If(_posOrder.Customer.TradeAccount, False)

                    _posOrder.Order.DbOrder.CustomerId = _posOrder.Customer.CustomerId
                    SetCustomerRelationshipToActive()
                    ' Switching customer overwrites any payment terms and percentage discount
                    ' already set on the order with the new customer's defaults.
                    _posOrder.Order.DbOrder.PaymentTermsId = _posOrder.Customer.DefaultPaymentTerms
                    _posOrder.Order.DbOrder.DiscountPercentageGross = _posOrder.Customer.DiscountPercentage

                End If
            End If
            ' Abort is the picker's signal that the chosen customer couldn't be loaded.
            If res = DialogResult.Abort Then
                ShowWarning("Customer could not be found - please pick another customer")
            End If



            mFrm.Dispose()
        Catch ex As Exception
            ShowWarning(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing when no customer is attached to the order.
    ''' </summary>
    Private Sub SetCustomerRelationshipToActive()
        If _posOrder.IsCustomerLoaded Then
            IXTETOR.Customers.Relationships.Update(_posOrder.Customer.CustomerId, Config.Customers.ActiveRelationship, Nothing)
        End If

    End Sub

    Private Sub EnterButton_MouseDown(sender As Object, e As MouseEventArgs) _
        Handles btnEnter.MouseDown
        If PanelDragged Then Exit Sub

        Dim TestNumber As Integer
        Try
            Dim newSku = txtSku.Text

            ' The text must parse as an Integer, for example "12a" or an empty box is rejected. A
            ' failed parse leaves the text in place for correction.
            If Not Integer.TryParse(newSku, TestNumber) Then
                ShowWarning("Invalid stock code")
                Exit Sub
            End If

            If Not (txtSku.Text = String.Empty) Then

                ' A number that parses but matches no product clears the box so the next scan
                ' starts clean.
                If Not (IXTETOR.Products.Exists(CInt(txtSku.Text), Nothing)) Then
                    ShowWarning("Invalid stock code")
                    txtSku.Clear()
                    Exit Sub
                End If

                ' The item is added from the raw text, and the list is refreshed after the box is
                ' cleared so the new line shows at once.
                AddItem(txtSku.Text)
                txtSku.Clear()
                RefreshOrderItems()
            End If


        Catch ex As Exception
            ShowWarning(ex.Message)
        End Try
    End Sub

    Private Sub EditNotesButton_Click(sender As Object, e As EventArgs) _
        Handles btnEditNotes.Click
        If PanelDragged Then Exit Sub


        CancelWarning()
        Try

            EditNotes()

        Catch ex As Exception
            ShowWarning(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Edits the comments and serial number of the selected line in a note editor.
    ''' </summary>
    Private Sub EditNotes()
        Try

            If Not _orderDetailsProductsView.ViewModel.OrderDetails.Any Then
                ShowWarning("No items in order")
                Exit Sub
            End If

            Dim selectedLineItem = _orderDetailsProductsView.ViewModel.SelectedOrderDetail
            If selectedLineItem Is Nothing Then
                ShowWarning("No item selected")
                Exit Sub
            End If

            Dim mFrm As New frmPOSNoteEditor
            mFrm.NoteText = selectedLineItem.Comments
            ' The editor's Spare field carries the line's serial number in and out.
            mFrm.Spare = selectedLineItem.SerialNumber
            mFrm.ShowDialog()

            ' Values are copied back whatever the dialog result, so closing the editor keeps
            ' whatever text it holds.
            selectedLineItem.Comments = mFrm.NoteText
            NotesTextBox.Text = selectedLineItem.Comments
            selectedLineItem.SerialNumber = mFrm.Spare
            mFrm.Dispose()

            RefreshOrderItems()
        Catch ex As Exception
            ShowWarning(ex.Message)
        End Try
    End Sub

    Private Sub btnModifyOrder_Click(sender As Object, e As EventArgs) _
        Handles btnModifyOrder.Click
        If PanelDragged Then Exit Sub


        CancelWarning()

        Try

            DoDiscounts()

        Catch ex As Exception
            ShowWarning(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Discounts need an open order and either the current user's permission or another user's
    ''' authorisation through a login dialog. Line price and order-level fixed and percentage
    ''' discounts are then edited in one form.
    ''' </summary>
    Private Sub DoDiscounts()
        Try

            If Not _posOrder.IsOrderLoaded Then
                ShowWarning("No order has been loaded, or no items in order.")
                Exit Sub
            End If

            Dim permissionGranted As Boolean

            ' A user without the permission can still go ahead if someone who has it signs in
            ' through frmGetAuthorisedUser.
            If (Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_USER_GIVE_POS_DISCOUNTS")) Then
                permissionGranted = True
            Else

                Dim fPass As New frmGetAuthorisedUser
                fPass.Permission = "ALLOW_USER_GIVE_POS_DISCOUNTS"
                fPass.DescriptionOfAction = "give discounts"

                permissionGranted = fPass.ShowDialog = DialogResult.OK

            End If

            If Not permissionGranted Then Exit Sub

            ' With no line selected, price, quantity and total stay zero and the form is told no
            ' line is selected, so only order-level discounts apply.
            Dim selectablePosition = False
            Dim qty As Integer
            Dim sellPrice As Decimal
            Dim total As Decimal

            Dim selectedLineItem = _orderDetailsProductsView.ViewModel.SelectedOrderDetail
            If selectedLineItem IsNot Nothing Then
                selectablePosition = True
                sellPrice = selectedLineItem.PriceEachIncTax
                qty = selectedLineItem.Qty
                total = selectedLineItem.LineTotalIncTax
            End If

            Dim mFrm As New DiscountsForm()

            Dim orderFixedDiscount As Object = _posOrder.Order.DbOrder.DiscountFixedGross
            Dim orderPercentageDiscount As Object = _posOrder.Order.DbOrder.DiscountPercentageGross

            mFrm.SellPrice = sellPrice
            mFrm.SaleTotal = total
            mFrm.LineQuantity = qty
            mFrm.LineItemSelected = selectablePosition
            ' The order stores the fixed discount as a negative amount; the form works with it as
            ' positive, for example -5.00 is shown as 5.00.
            mFrm.OrderFixedDiscount = orderFixedDiscount * -1
            mFrm.OrderPercentageDiscount = orderPercentageDiscount

            If mFrm.ShowDialog = DialogResult.OK Then

                If mFrm.SellPrice <> sellPrice AndAlso selectedLineItem IsNot Nothing Then
                    ' The form's price includes tax, so it is converted back to a tax-exclusive
                    ' PriceEach with the line's VAT rate.
                    selectedLineItem.PriceEach = Maths.IncTaxPriceLessTax(mFrm.SellPrice, selectedLineItem.SelectedVatRate.Rate)
                End If
                ' The sign is flipped again on the way back, so 5.00 from the form is stored as
                ' -5.00.
                If mFrm.OrderFixedDiscount <> orderFixedDiscount Then _posOrder.Order.DbOrder.DiscountFixedGross = mFrm.OrderFixedDiscount * -1
                If mFrm.OrderPercentageDiscount <> orderPercentageDiscount Then _posOrder.Order.DbOrder.DiscountPercentageGross = _
                mFrm.OrderPercentageDiscount
            End If

            mFrm.Dispose()
            ' Lines are refreshed and order totals recalculated even when the form was cancelled.
            RefreshOrderItems()
            _posOrder.UpdateOrderTotals(_orderDetailsProductsView.ViewModel.OrderDetails)
        Catch ex As Exception
            ' Unlike the other workers, failures here show in a message box, not the warning
            ' panel.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Help shows only while the button is held; HelpButton_MouseUp hides it on release.
    ''' </summary>
    Private Sub HelpButton_MouseDown(sender As Object, e As MouseEventArgs) _
        Handles btnHelp.MouseDown
        If PanelDragged Then Exit Sub


        CancelWarning()

        ShowHelp()
    End Sub

    Private Sub HelpButton_MouseUp(sender As Object, e As MouseEventArgs) _
        Handles btnHelp.MouseUp

        HideHelp()
        txtSku.Focus()

    End Sub

    Private Sub RefundButton_Click(sender As Object, e As EventArgs) _
        Handles btnRefund.Click
        If PanelDragged Then Exit Sub


        CancelWarning()

        DoReturn()

    End Sub

    ''' <summary>
    ''' Runs once: it disables itself and then puts the welcome text back on the pole display.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) _
        Handles Timer2.Tick
        Timer2.Enabled = False
        Globals.gPole.DisplayWelcome()

    End Sub

    Private Sub RefundButton_MouseUp(sender As Object, e As MouseEventArgs) _
        Handles btnRefund.MouseUp
        txtSku.Focus()

    End Sub

    Private Sub CustomerButton_MouseUp(sender As Object, e As MouseEventArgs) _
        Handles btnCustomer.MouseUp
        txtSku.Focus()

    End Sub

    Private Sub EnterButton_MouseUp(sender As Object, e As MouseEventArgs) _
        Handles btnEnter.MouseUp
        txtSku.Focus()

    End Sub

    Private Sub LoadSaveOrderButton_MouseUp(sender As Object, e As MouseEventArgs) _
        Handles btnLoadSaveOrder.MouseUp
        txtSku.Focus()

    End Sub

    Private Sub ModifyOrderButton_MouseUp(sender As Object, e As MouseEventArgs) _
        Handles btnModifyOrder.MouseUp
        txtSku.Focus()

    End Sub

    Private Sub TotalButton_MouseUp(sender As Object, e As MouseEventArgs) _
        Handles btnTotal.MouseUp
        txtSku.Focus()

    End Sub

    Private Sub EditNotesButton_MouseUp(sender As Object, e As MouseEventArgs) _
        Handles btnEditNotes.MouseUp

        txtSku.Focus()

    End Sub

    Private Sub SearchButton_Click(sender As Object, e As EventArgs) _
        Handles btnSearch.Click
        If PanelDragged Then Exit Sub


        CancelWarning()
        Try

            ShowSearchForm()

        Catch ex As Exception
            ShowWarning(ex.Message)
        End Try
    End Sub

    Private Sub SearchButton_MouseUp(sender As Object, e As MouseEventArgs) _
        Handles btnSearch.MouseUp, btnQty.MouseUp
        txtSku.Focus()

    End Sub

    Private Sub ShowFloat()
        Dim mFrm As New frmPOSEnterFloat()
        mFrm.ShowDialog()
        mFrm.Dispose()
    End Sub

    Private Sub FloatButton_Click(sender As Object, e As EventArgs) _
        Handles btnFloat.Click
        If PanelDragged Then Exit Sub


        CancelWarning()

        ShowFloat()

    End Sub

    Private Sub OpenButton_Click(sender As Object, e As EventArgs) _
        Handles btnOpen.Click
        If PanelDragged Then Exit Sub


        CancelWarning()

        OpenTill()

    End Sub

    Private Sub FloatButton_MouseUp(sender As Object, e As MouseEventArgs) _
        Handles btnFloat.MouseUp
        txtSku.Focus()

    End Sub

    Private Sub ZeroButton_MouseUp(sender As Object, e As MouseEventArgs) _
        Handles btnZero.MouseUp
        txtSku.Focus()

    End Sub

    Private Sub OpenButton_MouseUp(sender As Object, e As MouseEventArgs) _
        Handles btnOpen.MouseUp, btnPrint.MouseUp
        txtSku.Focus()

    End Sub

    ''' <summary>
    ''' Moves the whole current cash-back balance into the configured destination account as a pair
    ''' of payments linked to one transfer record. For example, a balance of 40.00 gives 40.00 money
    ''' out of the cash-back account and 40.00 money in to the destination.
    ''' </summary>
    Private Sub DoCashBackTransfer()
        Dim t = Transfers.Add("End of day cashback transfer.", DateTime.Now, Nothing)

        Dim cashBackAccount = Config.Finance.CashBackAccountId
        ' The balance is read once, so both payments use the same amount.
        Dim cashBackBalance = IXTETOR.Payments.Accounts.Balance(cashBackAccount, Nothing)

        'Deduct from the cashback account
        Dim cashBackTransfer As New IXTETOR.db.Payment With _
            {
                .PaymentDate = DateTime.Now,
                .PaymentAccountId = cashBackAccount,
                .TransactionRef = "",
                .PaymentMethodId = IXTETOR.Enums.Payment.PaymentMethodLookup.InternalAccountTransfer,
                .UserId = gCurrentUser.PelviriaUserId,
                .PaymentTypeId = IXTETOR.Enums.PaymentTypes.Transfer,
                .OurRef = t.PaymentTransfersId,
                .Comments = "End of day cashback transfer from cashback account.",
                .MoneyIn = 0,
                .MoneyOut = cashBackBalance
            }

        'Put into the current account
        Dim cashBackDestinationTransfer As New IXTETOR.db.Payment With _
            {
                .PaymentDate = DateTime.Now,
                .PaymentAccountId = Config.Finance.PaymentSenseCashBackDestinationAccount,
                .TransactionRef = "",
                .PaymentMethodId = IXTETOR.Enums.Payment.PaymentMethodLookup.InternalAccountTransfer,
                .UserId = gCurrentUser.PelviriaUserId,
                .PaymentTypeId = IXTETOR.Enums.PaymentTypes.Transfer,
                .OurRef = t.PaymentTransfersId,
                .Comments = "End of day cashback transfer to current account.",
                .MoneyIn = cashBackBalance,
                .MoneyOut = 0
            }

        ' The two payments are added one after the other, with the money out added first.
        Payments.Add(cashBackTransfer, Nothing)
        Payments.Add(cashBackDestinationTransfer, Nothing)
    End Sub

    ''' <summary>
    ''' Replaces the global gReceipt with a plain-text card receipt built from the card terminal's
    ''' report, so a later Print reprints this report.
    ''' </summary>
    Public Sub PrintCardReport(sender As Object)
        gReceipt = New ReceiptPrinter()
        gReceipt.ReceiptType = ReceiptPrinter.ReceiptTypes.rtCardReceiptPlainText
        gReceipt.CardReceiptMerchantCopyText = ConvertCurrencySymbols(_cardTerminal.ReportText)
        gReceipt.Print(Config.EPOS.ReceiptPrinterForcePreview, False)
    End Sub

    Private Function ConvertCurrencySymbols(receiptText As String)
        ' Swaps each pound sign for the character whose code is set in config, so the receipt
        ' printer's character set shows the symbol.
        Return receiptText.Replace("£", Chr(Config.EPOS.ReceiptCurrencyChar))
    End Function

    ''' <summary>
    ''' Records where the drag started and where the panel was scrolled at that moment;
    ''' pnButtons_MouseMove measures against both.
    ''' </summary>
    Private Sub pnButtons_MouseDown(sender As Object, e As MouseEventArgs) _
        Handles pnButtons.MouseDown
        _panStartPoint = New Point(e.X, e.Y)
        _scrollStartPoint = pnButtons.AutoScrollPosition
    End Sub

    Private Sub pnButtons_MouseMove(sender As Object, e As MouseEventArgs) _
        Handles pnButtons.MouseMove
        If e.Button = MouseButtons.Left Then
            ' Only horizontal drags scroll the strip; vertical movement is ignored by keeping the
            ' Y delta at zero.
            Dim newDeltaX As Integer = _panStartPoint.X - e.X
            Dim newDeltaY As Integer = 0
            If newDeltaX <> 0 Then
                If TypeOf sender Is Panel Then
                    ' AutoScrollPosition reads back negative but is set with positive values,
                    ' hence subtracting the start. For example, a start of -100 and a 30-pixel
                    ' drag left sets 130, which reads back as -130.
                    If pnButtons.AutoScrollPosition.X <> newDeltaX - _scrollStartPoint.X Then
                        pnButtons.AutoScrollPosition = New Point(newDeltaX - _scrollStartPoint.X, newDeltaY - _scrollStartPoint.Y)
                    End If
                Else
                    ' When the event comes from a button, the mouse point is relative to that
                    ' button, so the offset is applied to the current scroll position at each
                    ' move.
                    pnButtons.AutoScrollPosition = New Point(newDeltaX - pnButtons.AutoScrollPosition.X,
                                                             newDeltaY - pnButtons.AutoScrollPosition.Y)
                End If
                ' The flag stays set until pnButtons_MouseUp, so button Click handlers that test
                ' it ignore the press that ended a drag.
                PanelDragged = True
                If pnButtons.AutoScrollPosition.X = 0 Then
                    btnScrollLeft.Enabled = False
                Else
                    btnScrollLeft.Enabled = True
                End If
                ' The right-hand scroll button is disabled once the content's right edge meets the
                ' client width, that is, when the strip is scrolled fully right.
                If pnButtons.DisplayRectangle.Right = pnButtons.ClientRectangle.Width Then
                    btnScrollRight.Enabled = False
                Else
                    btnScrollRight.Enabled = True

                End If
            End If
        End If

    End Sub

    Private Sub pnButtons_MouseUp(sender As Object, e As MouseEventArgs) _
        Handles pnButtons.MouseUp
        PanelDragged = False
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
    ''' Gives each Button directly inside pnButtons the panel's drag handlers, so dragging that
    ''' starts on a button still scrolls the strip. Only direct child controls are visited.
    ''' </summary>
    Private Sub WireUpButtonPanelScrollHandlers()

        For Each ctl As Control In pnButtons.Controls
            If TypeOf ctl Is Button Then
                ctl.Cursor = Cursors.Hand
                AddHandler ctl.MouseDown, AddressOf pnButtons_MouseDown
                AddHandler ctl.MouseMove, AddressOf pnButtons_MouseMove
                AddHandler ctl.MouseUp, AddressOf pnButtons_MouseUp
            End If
        Next
    End Sub

    Private Sub ScrollLeft()
        pnButtons.AutoScrollPosition = New Point(0, _
                                                 pnButtons.AutoScrollPosition.Y)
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

    Private Sub ScrollRight()
        ' Scrolls to the far right: content 1500 wide in a 1000-wide client gives a position of
        ' 500.
        pnButtons.AutoScrollPosition = New Point((pnButtons.ClientSize.Width - pnButtons.DisplayRectangle.Width) * -1, _
                                                 pnButtons.AutoScrollPosition.Y)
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

    Private Sub btnScrollLeft_MouseDown(sender As Object, e As MouseEventArgs) Handles btnScrollLeft.MouseDown
        CancelWarning()
        ScrollLeft()
    End Sub

    Private Sub btnScrollLeft_MouseUp(sender As Object, e As MouseEventArgs) Handles btnScrollLeft.MouseUp
        txtSku.Focus()
    End Sub

    Private Sub btnScrollRight_MouseDown(sender As Object, e As MouseEventArgs) Handles btnScrollRight.MouseDown
        CancelWarning()
        ScrollRight()

    End Sub

    Private Sub btnScrollRight_MouseUp(sender As Object, e As MouseEventArgs) Handles btnScrollRight.MouseUp
        txtSku.Focus()
    End Sub

    Private Sub pnButtons_Resize(sender As Object, e As EventArgs) _
        Handles pnButtons.Resize
        ' The scroll buttons only show when the content is wider than the visible panel.
        If pnButtons.DisplayRectangle.Width <= pnButtons.ClientSize.Width Then
            btnScrollLeft.Visible = False
            btnScrollRight.Visible = False
        Else
            btnScrollLeft.Visible = True
            btnScrollRight.Visible = True
        End If
    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) _
        Handles btnPrint.Click
        If PanelDragged Then Exit Sub
        Print()
    End Sub

    ''' <summary>
    ''' A prebuilt receipt string is sent straight to the receipt printer. Otherwise a PaymentForm
    ''' is created only to print, with a deposit receipt when the order has a deposit above zero.
    ''' </summary>
    Private Sub PrintReceipt(lr As String, orderNo As Integer)

        If Not String.IsNullOrEmpty(lr) Then
            RawPrinterHelper.SendStringToPrinter(Config.EPOS.ReceiptPrinterName, lr)
            Exit Sub
        End If


        Dim mFrm As New PaymentForm(_posOrder, _orderDetailsProductsView, _originalOrderTotal)
        Dim deposit = IXTETOR.Orders.Deposit(_posOrder.Order.DbOrder.OrderNo, Nothing)
        mFrm.TotalDeposit = deposit
        If deposit > 0 Then
            mFrm.PrintReceipt(PaymentForm.ReceiptType.Deposit, False, orderNo)
        Else
            mFrm.PrintReceipt(False, orderNo)
        End If

        mFrm.Dispose()

    End Sub

    Private Sub btnQty_Click(sender As Object, e As EventArgs) _
        Handles btnQty.Click
        If PanelDragged Then Exit Sub
        ' The flag is set before ChangeQty, as for the F2 key path.
        _f2Pressed = True
        ChangeQty()
    End Sub

    Private Sub ChangeQty()
        If Not _posOrder.IsOrderLoaded Then
            ShowWarning("There are no products in this sale.")
            Exit Sub
        End If

        CancelWarning()

        If SelectedOrderDetail IsNot Nothing Then

            Dim qty As Integer = SelectedOrderDetail.Qty

            Dim mFrm As New ChangeQuantityForm
            mFrm.Qty = qty
            ' The form returns the change in quantity, not the new quantity, and that delta is
            ' applied to the selected line.
            If mFrm.ShowDialog = DialogResult.OK Then
                UpdateSelectedProductQty(mFrm.QtyDelta)
            End If
            mFrm.Dispose()

        End If
    End Sub

    Private Function SelectedOrderDetail() As IOrderDetail
        ' Returns Nothing when the view, its view model or the selection is missing, so callers
        ' only need one null check.
        Return _orderDetailsProductsView?.ViewModel?.SelectedOrderDetail
    End Function

    Private Sub CancelOrder()
        CancelWarning()

        If Not _posOrder.IsOrderLoaded Then
            ShowWarning("No order loaded")
            Exit Sub
        End If

        ' Finds the cancelled status among those the order's status context offers; the state
        ' machine may refuse the change.
        Dim cancelledState As IStatus = _posOrder.Order.StatusContext.Statuses.FirstOrDefault(Function(x) x.Id = Pelviria.Shared.Orders.OrderStatusesSystemReserved.Cancelled)

        _posOrder.Order.StatusContext.SelectedStatus = cancelledState
        ' The order is saved and closed only if the context really moved to the cancelled status.
        ' Otherwise nothing is saved and the order stays open.
        If _posOrder.Order.StatusContext.SelectedStatus Is cancelledState Then
            _posOrder.Order.DbOrder.StatusId = Pelviria.Shared.Orders.OrderStatusesSystemReserved.Cancelled
            SaveAndCloseOrder()
        End If

    End Sub

    Private Sub btnCancelSale_Click(sender As Object, e As EventArgs) _
        Handles btnCancelSale.Click
        CancelOrder()
    End Sub

    Private Sub timClock_Tick(sender As Object, e As EventArgs) _
        Handles timClock.Tick
        ' "F" is the full date and long time pattern of the current culture.
        lblClock.Text = Now.ToString("F")
    End Sub

    ''' <summary>
    ''' Toggles between borderless full screen and a sizable 1024 by 768 window.
    ''' </summary>
    Private Sub WindowMode()
        If WindowState = FormWindowState.Maximized Then
            Size = New Drawing.Size(1024, 768)
            FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            WindowState = FormWindowState.Normal
        Else
            FormBorderStyle = Windows.Forms.FormBorderStyle.None
            WindowState = FormWindowState.Maximized

        End If
    End Sub

    Private Sub btnWindow_Click(sender As Object, e As EventArgs) _
        Handles btnWindow.Click
        WindowMode()
    End Sub

    ''' <summary>
    ''' Only runs in automatic stock control mode. It gathers each line's stock error once, then
    ''' adds advice chosen by which kinds of problem appear in the text.
    ''' </summary>
    Private Sub ValidateOrderStockLevels()

        If _stockControlMode <> Config.Products.StockControlModes.scmAutomatic Then Exit Sub

        Dim msg As String = String.Empty

        For Each item In _orderDetailsProductsView.ViewModel.OrderDetails
            ' The second argument passed for each line is 0.
            Dim lineError = GetLineItemStockError(item, 0)

            ' A line error already in the message is not appended again, so several lines with the
            ' same problem add it once.
            If Not msg.Contains(lineError) Then
                msg &= vbNewLine & lineError
            End If
        Next


        ' An empty message means no line reported a problem, so no warning is shown.
        If msg = String.Empty Then
            Exit Sub
        End If

        Dim stockIssuesMore As String = String.Empty
        ' The advice depends on the wording of the line errors. If both phrases appear, the two
        ' paragraphs are separated by a blank line.
        If msg.Contains("reserved for another customer") Then
            stockIssuesMore = "You can still continue to sell the products on this order, but be aware that some of the products were reserved for another customer."
            If msg.Contains("please stock check this product") Then
                stockIssuesMore &= vbNewLine & vbNewLine
            End If
        End If

        If msg.Contains("please stock check this product") Then
            stockIssuesMore &= "Some of the products on this order did not have the correct stock levels, you should stock check these products after the sale is completed."
        End If

        ShowCancellableWarning("The following stock issues were detected with this order:" & vbNewLine & msg & stockIssuesMore,
                               "Stock Issues Detected", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "POS stock level problems detected when loading order",
                               True, True, "Stock issues detected with order - click here for details", String.Empty, False, Nothing)
    End Sub


End Class

End Namespace
