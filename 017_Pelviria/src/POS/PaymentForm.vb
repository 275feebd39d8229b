' Takes payment for a point-of-sale order. The cashier types amounts into six tender boxes (cash,
' card, cheque, other, account and loyalty points), or presses a quick button that puts the whole
' gross total into one of them. Each key-up parses its box into a private running total and
' redraws the left-to-pay and change labels. Checkout validates the entry, runs credit and loyalty
' checks, charges the card terminal when a card amount is present, and then takes either a
' paid-in-full path or, once the cashier confirms, a deposit path. Both paths save the order
' before adding payment rows through IXTETOR.Payments. The order is then completed and saved, the
' drawer is opened, and receipts are printed on a background task.
Imports Pelviria.POS
Imports System.Threading.Tasks
Imports Pelviria.PaymentSense
Imports CardPaymentChoices = Pelviria.PaymentSense.UI.CardPaymentMethodChooser.CardPaymentChoices
Imports Pelviria.Pro.WPF
Imports Pelviria.Pro.WPF.Classes.Finance.CreditControl
Imports Pelviria.Pro.WPF.Classes.Orders
Imports Pelviria.Pro.WPF.ViewModels.POS.Orders
Imports Pelviria.Pro.WPF.Views.POS.Orders
Imports Unity
Namespace POS
''' <summary>
''' Checkout sets DialogResult to OK and closes the form only after the order has been completed,
''' saved and its printing started; Cancel just closes it.
''' </summary>
Public Class PaymentForm

    'COMPONENT VARS
    Private ReadOnly _posOrder As IPosOrder
    ''' <summary>
    ''' Supplies the line items whose Sku and Qty feed the extra loyalty points, and the view model
    ''' that is completed and saved at the end of Checkout.
    ''' </summary>
    Private ReadOnly _orderDetailsView As PosOrderDetailsView
    ''' <summary>
    ''' Resolved from the IoC container in the main constructor; the parameterless constructor
    ''' leaves it Nothing.
    ''' </summary>
    Private ReadOnly _posOrderCompleter As IPosOrderCompleter

    'OTHER VARS
    Public Property OriginalOrderTotal As Decimal
    ''' <summary>
    ''' Checkout sets this once validation passes, and every later Checkout call returns at that
    ''' check. Only Checkout sets it here, and clears it again on runs that return early afterwards,
    ''' such as an overpayment, a failed card or a refused deposit, so the sale can be retried. A
    ''' failed loyalty discount, which comes after the card is charged, leaves it set.
    ''' </summary>
    Public Property AlreadyCheckedOutDebouncer As Boolean = False

    'CARD FLASH VARS
    Private _upfrontImageFlashCount As Integer = 0

    'TOTAL VARS
    Private _totalCash As Decimal
    ''' <summary>
    ''' Each tender total mirrors its text box: the key-up handlers parse into it and the quick
    ''' buttons fill it with the gross total. A negative value means money paid out, as on a refund.
    ''' </summary>
    Private _totalCard As Decimal
    Private _totalCheque As Decimal
    Private _totalOther As Decimal
    Private _totalAccount As Decimal
    ''' <summary>
    ''' Holds the money value of the points being spent, not a count of points; MoneyValueToPoints
    ''' converts it when the discount is applied and deducted.
    ''' </summary>
    Private _totalLoyaltyPoints As Decimal

    'CARD PAYMENT VARS
    Private _cardTerminal As Terminal

    'CUSTOMER VARS
    Private _customerNo As Integer = 0

    'PROPERTIES
    Public Property TotalDeposit As Decimal
    ''' <summary>
    ''' Set by UpdateChange on the paid-in-full path only, and printed as the change figure in the
    ''' receipt's payment summary.
    ''' </summary>
    Public Property ChangeAmount As Decimal = 0
    ''' <summary>
    ''' These three are filled in Load when a customer number is found. CustomerCreditBalance is
    ''' limit minus debt, so a 500.00 limit with 620.00 of debt gives -120.00.
    ''' </summary>
    Public Property CustomerCreditLimit As Decimal = 0
    Public Property CustomerDebt As Decimal = 0
    Public Property CustomerCreditBalance As Decimal = 0

    ''' <summary>
    ''' Points awarded, or a negative amount deducted, by AwardLoyaltyPointsToCustomer; printed as
    ''' PointsEarned, and still 0 when no award ran.
    ''' </summary>
    Private _loyaltyPoints As Integer

    ''' <summary>
    ''' Only InitializeComponent runs here, so Load and every handler that reads _posOrder depend on
    ''' the other constructor.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' originalTotal is kept for AwardLoyaltyPointsToCustomer, where any non-zero value switches
    ''' the award to the difference between totals.
    ''' </summary>
    Public Sub New(posOrder As IPosOrder, orderDetailsView As PosOrderDetailsView, originalTotal As Decimal)
        InitializeComponent()

        Me.OriginalOrderTotal = originalTotal
        _posOrderCompleter = IoC.Container.Resolve(Of IPosOrderCompleter)()
        _posOrder = posOrder
        _orderDetailsView = orderDetailsView
    End Sub

    ''' <summary>
    ''' These click handlers move the caret to the end of the box, so digits typed after a click
    ''' append to the amount already shown.
    ''' </summary>
    Private Sub txtCash_Click(sender As Object, e As EventArgs) Handles txtCash.Click
        txtCash.SelectionStart = txtCash.Text.Length()
    End Sub

    Private Sub txtCard_Click(sender As Object, e As EventArgs) Handles txtCard.Click
        txtCard.SelectionStart = txtCard.Text.Length()
    End Sub

    Private Sub txtCheque_Click(sender As Object, e As EventArgs) Handles txtCheque.Click
        txtCheque.SelectionStart = txtCheque.Text.Length()
    End Sub

    Private Sub txtOther_Click(sender As Object, e As EventArgs) Handles txtOther.Click
        txtOther.SelectionStart = txtOther.Text.Length()
    End Sub

    Private Sub txtAccount_Click(sender As Object, e As EventArgs) Handles txtAccount.Click
        txtAccount.SelectionStart = txtAccount.Text.Length()
    End Sub

    Private Sub txtLoyaltyPoints_Click(sender As Object, e As EventArgs) Handles txtLoyaltyPoints.Click
        txtLoyaltyPoints.SelectionStart = txtLoyaltyPoints.Text.Length()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    ''' <summary>
    ''' Fills the form once: config flags and the customer number are read in parallel, then credit
    ''' and loyalty labels are set from them, and UpdateTotals draws the starting figures.
    ''' </summary>
    Private Async Sub frmPayment_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Both labels start at the gross total; the UpdateTotals call at the end recomputes
        ' left-to-pay from the running totals.
        lblTotalToPay.Text = Format(_posOrder.Order.DbOrder.GrossTotal, "0.00")
        lblLeftToPay.Text = Format(_posOrder.Order.DbOrder.GrossTotal, "0.00")

        ' Load totals values on tasks
        Dim taskList = New List(Of Task)
        ' Each task writes a different local captured by its lambda, and the locals are read only
        ' after Task.WhenAll has finished.
        Dim optionalPaymentLabelText = String.Empty
        Dim showOtherPayment = False
        Dim loyaltyExists = False

        taskList.Add(Task.Run(Sub() optionalPaymentLabelText = IXTETOR.Config.EPOS.PaymentFormOtherLabelText))
        taskList.Add(Task.Run(Sub() showOtherPayment = IXTETOR.Config.EPOS.PaymentFormShowOther))
        taskList.Add(Task.Run(Sub() loyaltyExists = IXTETOR.Config.DiscountLoyaltyPointsEnabled))

        ' CustomerId is nullable; comparing Nothing with 0 gives Nothing, which If treats as
        ' false, so a shop sale skips the lookup and _customerNo stays 0.
        If _posOrder.Order.DbOrder.CustomerId > 0 Then
            taskList.Add(Task.Run(Sub() _customerNo = IXTETOR.Customers.CustomerNo(_posOrder.Order.DbOrder.CustomerId.Value)))
        End If

        ' The await resumes on the form's UI thread, where the labels below are set.
        Await Task.WhenAll(taskList)

        lblOther.Text = optionalPaymentLabelText
        lblOther.Visible = showOtherPayment
        txtOther.Visible = showOtherPayment
        _btnOtherPayment.Visible = showOtherPayment

        ' These zeros stay in place for a shop sale or when no customer number was found.
        lblCustomerCreditLimit.Text = Format(0, "0.00")
        lblAvailableBalance.Text = Format(0, "0.00")

        ' The credit balance is computed once here; later calls to GetAvailableBalanceFormatted
        ' reuse it, so entering an account amount does not change the label.
        If _customerNo > 0 Then
            Me.CustomerCreditLimit = IXTETOR.Customers.CreditLimit(_customerNo)
            Me.CustomerDebt = IXTETOR.Customers.Debt(_customerNo)
            Me.CustomerCreditBalance = Me.CustomerCreditLimit - Me.CustomerDebt

            'Here we are only showing the credit balance if the customer has an actual credit limit.

            Dim lCreditLimit As Decimal = Me.CustomerCreditLimit

            If (System.Convert.ToDouble(lCreditLimit) > 0) Then
                lblCustomerCreditLimit.Text = Format(lCreditLimit, "0.00")
            End If

            'Note that the available credit balance could be a negative amount so show it regardless here.

            lblAvailableBalance.Text = GetAvailableBalanceFormatted()


        End If


        If IXTETOR.Config.EPOS.PaymentFormShowOther Then
            'Do nothing.
        End If

        ' The label shows the money value of the points, for example 300 points at 0.01 each gives
        ' 3. It is unformatted here, and UpdateTotals rewrites it with two decimals when the order
        ' has a customer.
        If loyaltyExists Then
            If _customerNo > 0 Then
                Dim pointValue As Decimal = IXTETOR.Config.DiscountLoyaltyPointsEarnValue
                Dim points As Decimal = IXTETOR.Discount.LoyaltyPoints.AvailableLoyaltyPoints(_customerNo)

                lblLoyaltyPointsValue.Text = points * pointValue
            End If
        Else
            ' With loyalty disabled, the whole loyalty row is hidden and the form is shrunk to
            ' match, scaled by gScreenScaling.
            imgLoyaltyPointsWarning.Visible = False
            lblLoyaltyPoints.Visible = False
            txtLoyaltyPoints.Visible = False
            btnLoyaltyPoints.Visible = False
            lblLoyaltyPointsBalance.Visible = False
            lblLoyaltyPointsValue.Visible = False

            Me.Size = New Size(695 * gScreenScaling, 595 * gScreenScaling)
        End If

        ' Draws the starting left-to-pay and change figures from the totals, which are all zero at
        ' this point.
        Me.UpdateTotals()
    End Sub

    ''' <summary>
    ''' Redraws the running figures after any change to a tender total. It is called from Load, from
    ''' every key-up, from the quick buttons and after a refused account payment.
    ''' </summary>
    Private Sub UpdateTotals()
        ' For example, a gross of 50.00 with 60.00 cash gives -10.00 outstanding, so left-to-pay
        ' shows 0.00 and change shows 10.00.
        Dim outstanding As Decimal = _posOrder.Order.DbOrder.GrossTotal - _totalCash - _totalCard - _totalCheque - _totalOther - _totalAccount - _totalLoyaltyPoints

        'Correct negative zero
        If (outstanding < 0.0) Then
            lblLeftToPay.Text = Format(0, "0.00")
        Else
            lblLeftToPay.Text = Format(outstanding, "0.00")
        End If

        ' For an order with a customer, the available points are fetched again on every call, so
        ' each key-up queries AvailableLoyaltyPoints.
        If _posOrder.Order.DbOrder.CustomerId > 0 Then
            lblAvailableBalance.Text = GetAvailableBalanceFormatted()

            Dim pointValue As Decimal = IXTETOR.Config.DiscountLoyaltyPointsEarnValue
            Dim points As Decimal = IXTETOR.Discount.LoyaltyPoints.AvailableLoyaltyPoints(_customerNo)

            ' Shows the points value still left after this sale's spend, for example 3.00
            ' available less 1.20 being spent shows 1.80.
            lblLoyaltyPointsValue.Text = Format(points * pointValue - _totalLoyaltyPoints, "0.00")
        End If

        lblChange.Text = Format(0, "0.00")

        ' An outstanding amount of exactly zero also lands here: it shows 0.00 change and starts
        ' the help flash.
        If outstanding <= 0.0 Then
            lblChange.Text = Format((outstanding * -1), "0.00")

            ' The timer is started only while the icon is hidden; timUpFrontHelp_Tick then toggles
            ' it four times and stops.
            If Not imgQuestionUpfront.Visible Then
                timUpFrontHelp.Enabled = True
                imgQuestionUpfront.Visible = True
            End If
        Else
            imgQuestionUpfront.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Adds or deducts the customer's points after a paid-in-full sale. It returns early for a shop
    ''' sale, or when loyalty points are disabled in config.
    ''' </summary>
    Private Sub AwardLoyaltyPointsToCustomer()
        If (_posOrder.Order.DbOrder.CustomerId.GetValueOrDefault() <= 0) Then
            Return
        End If

        If (IXTETOR.Config.DiscountLoyaltyPointsEnabled = False) Then
            Return
        End If

        Dim pointsPerPound As Decimal = IXTETOR.Config.DiscountLoyaltyPointsPerPoundValue
        Dim extraProductPoints As Integer = 0

        'Loop through each product in the order and if it has extra points assigned to it then sort that out

        Dim orderTotal As Decimal = _posOrder.Order.DbOrder.GrossTotal

        ' Extra points are per unit, for example an item worth 2 extra points bought in a quantity
        ' of 3 adds 6.
        For Each orderDetail As Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.IOrderDetail In _orderDetailsView.ViewModel.OrderDetails
            extraProductPoints += IXTETOR.Products.LoyaltyPoints(orderDetail.Sku) * orderDetail.Qty
        Next

        ' The Decimal result is rounded into an Integer, with halves going to the even number. A
        ' 20.00 order at 1 point per pound plus 6 extra points gives 26.
        Dim points As Integer = orderTotal * pointsPerPound + extraProductPoints
        Dim customerNo As Integer = IXTETOR.Customers.CustomerNo(_posOrder.Order.DbOrder.CustomerId.Value)

        ' When an original total was passed in, the award is replaced by the change in total less
        ' any points spent, and extra product points are dropped. For example, an original of
        ' 30.00 rising to 45.00 gives 15 points, and falling to 25.00 deducts 5.
        If Not OriginalOrderTotal = 0.0 Then
            Dim loyaltyDifference As Decimal = (orderTotal - OriginalOrderTotal) - _totalLoyaltyPoints

            points = loyaltyDifference * pointsPerPound
        End If

        ' A result of exactly 0 goes to DeductPoints with 0.
        If (points > 0) Then
            IXTETOR.Discount.LoyaltyPoints.Add(customerNo, points)
        Else
            IXTETOR.Discount.LoyaltyPoints.DeductPoints(customerNo, points * -1)
        End If

        _loyaltyPoints = points
    End Sub

    ''' <summary>
    ''' IsPaidInFull and IsDeposit compare the same sum, so exactly one of them is true. On a
    ''' refund, a gross of -10.00 with -10.00 cash counts as paid in full.
    ''' </summary>
    Private Function IsPaidInFull()
        Return AmountTendered() >= _posOrder.Order.DbOrder.GrossTotal
    End Function

    Private Function IsDeposit()
        Return AmountTendered() < _posOrder.Order.DbOrder.GrossTotal
    End Function

    ''' <summary>
    ''' Sums all six tenders, including account and loyalty points, which never produce payment rows
    ''' in InsertPayment.
    ''' </summary>
    Private Function AmountTendered()
        Return _totalCash + _totalCard + _totalCheque + _totalOther + _totalAccount + _totalLoyaltyPoints
    End Function

    ''' <summary>
    ''' True when any cash, card, cheque or other money changes hands, with cash counted net of
    ''' change. For example, 10.00 cash with 10.00 change and no other tender gives False.
    ''' </summary>
    Private Function AmountTenderedIncludesCashCardChequeOther(change As Decimal)
        Return ((_totalCash - change) <> 0.0 Or
                 _totalCard <> 0.0 Or
                 _totalCheque <> 0.0 Or
                 _totalOther <> 0.0)
    End Function

    ''' <summary>
    ''' Only called on the paid-in-full path. A negative cash box, as on a refund, is stored as the
    ''' change amount itself; otherwise the computed change is used.
    ''' </summary>
    Private Sub UpdateChange(change As Decimal)
        If Not (IsNumeric(txtCash.Text)) Then
            Return
        End If

        ' With the text already checked as numeric, comparing it with 0 is a numeric comparison.
        If (txtCash.Text < 0) Then
            ChangeAmount = txtCash.Text
        Else
            ChangeAmount = change
        End If
    End Sub

    ''' <summary>
    ''' The checks run in this order: account payment without a customer, any invalid amount, no
    ''' amount at all, customer credit control, and points spent by the shop sale. The first failure
    ''' shows a message and returns False.
    ''' </summary>
    Private Function ValidateSale() As Boolean
        If (IsShopSaleCustomer() And Not (txtAccount.Text = String.Empty)) Then
            MessageBox.Show("You cannot pay on account unless you select a customer for this sale." & vbCrLf & vbCrLf & "Please return to the main POS screen and select a customer.", "No Customer Selected", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Return False
        End If

        ' Not binds more loosely than =, so each term is just that warning image's Visible value,
        ' and any one visible warning blocks the sale.
        If (Not imgCashWarning.Visible = False Or Not imgCardWarning.Visible = False Or Not imgChequeWarning.Visible = False Or Not imgOtherWarning.Visible = False Or Not imgAccountWarning.Visible = False Or Not imgLoyaltyPointsWarning.Visible = False) Then
            MessageBox.Show("One of the payment amounts you entered is not a valid number." & vbCrLf & vbCrLf & "Please correct the error and try again.", "Invalid Amount", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Return False
        End If

        ' A sale with a gross total of zero and every box blank passes this check.
        If ((_posOrder.Order.DbOrder.GrossTotal > 0) And (txtCard.Text = String.Empty) And (txtCash.Text = String.Empty) And (txtCheque.Text = String.Empty) And (txtOther.Text = String.Empty) And (txtAccount.Text = String.Empty) And (txtLoyaltyPoints.Text = String.Empty)) Then
            MessageBox.Show("Please enter a payment amount", "Enter Amount", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Return False
        End If

        ' Credit checks run only for an assigned customer on a sale with a positive gross; And
        ' evaluates both sides every time.
        Dim shouldDoCreditChecks As Boolean = IsNotShopSaleCustomer() And IsNotRefund()
        ' For the shop sale, spending points is refused outright, before any balance lookup.
        Dim doLoyaltyPointsChecks As Boolean = IsShopSaleCustomer() And Not (txtLoyaltyPoints.Text = String.Empty) And IsNotRefund()

        If (shouldDoCreditChecks) Then
            If (Not DoCreditChecks()) Then
                Return False
            End If
        End If

        If (doLoyaltyPointsChecks) Then
            MessageBox.Show("Loyalty Points cannot be used by the 'Shop Sale' customer." & vbCrLf & vbCrLf & "You will need to assign a customer to this sale that has earned some loyalty points before they can spend them",
                            "Loyalty Points Exceeded",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)

            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns True when the sale may go ahead. Credit control may refuse the sale, warn and allow
    ''' it, offer a supervisor override, or block only the account part and clear it.
    ''' </summary>
    Private Function DoCreditChecks() As Boolean
        Dim creditControlManager As ICreditControlManager = IoC.Container.Resolve(Of ICreditControlManager)

        ' The check is given the customer number and the amount on account; on failure,
        ' FailingCreditCheck says what is still allowed.
        If creditControlManager.CreditCheck(_customerNo, _totalAccount) Then
            Return True
        Else
            ' A failed check with no warning falls through every branch to the final Return True.
            If creditControlManager.FailingCreditCheck.HasWarning Then
                If creditControlManager.FailingCreditCheck.AllowPaymentMethodsAll Then
                    MessageBox.Show(creditControlManager.FailingCreditCheck.Warning, "Credit Check Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return True

                Else
                    ' When every payment method is blocked, the sale goes ahead only if the
                    ' override is allowed and a supervisor approves it in the frmGetAuthorisedUser
                    ' dialog.
                    If creditControlManager.FailingCreditCheck.PreventPaymentMethodsAll Then
                        If creditControlManager.FailingCreditCheck.AllowSupervisorOverride Then
                            MessageBox.Show(creditControlManager.FailingCreditCheck.Warning & vbCrLf & vbCrLf & "When you click OK you can ask a supervisor to authorise credit for the sale.", "Credit Check Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)

                            Dim frm As New frmGetAuthorisedUser()

                            frm.Permission = "ALLOW_USER_OVERRIDE_CREDIT_CONTROL_WARNING"
                            frm.DescriptionOfAction = "authorise credit"

                            ' Only an OK result from the dialog authorises; the dialog is disposed
                            ' before the result is returned.
                            Dim authorised As Boolean = frm.ShowDialog() = DialogResult.OK
                            frm.Dispose()

                            Return authorised
                        Else
                            MessageBox.Show(creditControlManager.FailingCreditCheck.Warning, "Credit Check Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)

                            Return False
                        End If
                    Else
                        ' When only account payment is blocked, this applies only if an account
                        ' amount was entered; otherwise the sale passes.
                        If creditControlManager.FailingCreditCheck.PreventPaymentOnAccount And
                                System.Convert.ToDouble(_totalAccount) <> 0.0 Then

                            If creditControlManager.FailingCreditCheck.AllowSupervisorOverride Then
                                MessageBox.Show(creditControlManager.FailingCreditCheck.Warning & vbCrLf & vbCrLf & "When you click OK you can ask a supervisor to authorise credit for the sale.",
                                    "Credit Check Failed",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Error)

                                Dim frm As New frmGetAuthorisedUser()

                                frm.Permission = "ALLOW_USER_OVERRIDE_CREDIT_CONTROL_WARNING"
                                frm.DescriptionOfAction = "authorise credit"

                                Dim authorised As Boolean = frm.ShowDialog() = DialogResult.OK
                                frm.Dispose()

                                If authorised Then
                                    Return True

                                Else
                                    ' A refused override clears the account box and total and
                                    ' redraws the figures, so the cashier can take the balance
                                    ' another way and press OK again.
                                    txtAccount.Text = ""
                                    _totalAccount = 0.0

                                    UpdateTotals()

                                    Return False
                                End If
                            Else
                                txtAccount.Text = ""
                                _totalAccount = 0.0

                                UpdateTotals()

                                MessageBox.Show(creditControlManager.FailingCreditCheck.Warning, "Credit Check Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)

                                Return False
                            End If
                        End If
                    End If
                End If
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Finishes the sale. Every early return here happens before the order is saved, and the card
    ''' is charged before anything is written.
    ''' </summary>
    Private Async Function Checkout() As Task
        ' Validation runs before the debounce check, so a sale that fails validation never sets
        ' the flag.
        If Not ValidateSale() Then
            Return
        End If

        If AlreadyCheckedOutDebouncer Then
            Return
        Else
            AlreadyCheckedOutDebouncer = True
        End If

        If IsPaidInFull() Then
            Dim change As Decimal = 0.0

            ' Change exists only when the tender exceeds the gross total.
            If AmountTendered() > _posOrder.Order.DbOrder.GrossTotal Then
                change = AmountTendered() - _posOrder.Order.DbOrder.GrossTotal

                ' Change can be given only from cash. For example, a 50.00 gross paid with 60.00
                ' card is refused, while 20.00 cash plus 40.00 card gives 10.00 change.
                If change > _totalCash Then
                    MessageBox.Show("The customer has overpaid for their order" & vbCrLf & vbCrLf & "Please amend the transaction", "Overpayment", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                    AlreadyCheckedOutDebouncer = False
                    Return
                End If
            End If

            ' Points are checked before the card is charged, so a shortfall stops the sale with
            ' nothing taken.
            If Not LoyaltyPointsCoverAmount() Then
                AlreadyCheckedOutDebouncer = False
                Return
            End If

            ' The terminal is used only when the card box has text; the amount is parsed again
            ' from that text.
            If Not (String.IsNullOrEmpty(txtCard.Text)) Then
                If Not Await ProcessCardPayment() Then
                    AlreadyCheckedOutDebouncer = False
                    Return
                End If
            End If

            ' Runs after any card charge and before the save, adding the spent points to the
            ' order's discount fields.
            If Not (ApplyLoyaltyPointsDiscount()) Then
                Return
            End If

            ' The order is saved before the payment rows, which carry its OrderNo as OurRef.
            _posOrder.UpdateOrInsertOrderToDb()

            ' A sale paid only on account or with points writes no payment rows and awards no
            ' points.
            If (AmountTenderedIncludesCashCardChequeOther(change)) Then
                InsertPayment("Paid in full / final payment", change)

                AwardLoyaltyPointsToCustomer()
            End If

            ' ChangeAmount is recorded here for the receipt's payment summary.
            UpdateChange(change)
        End If

        ' The deposit path needs the cashier to confirm, then repeats the points, card and
        ' discount steps and records the payments as a deposit.
        If IsPaidInFull() = False Then
            ' Answering No clears the flag and returns, so the amounts can be edited and OK
            ' pressed again.
            If _
                MessageBox.Show("The total tendered by the customer is less than the total amount of the sale." & vbCrLf & vbCrLf & "Is this a deposit for an order?",
                                "Is this a deposit?",
                                MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                AlreadyCheckedOutDebouncer = False
                Return
            End If

            If Not LoyaltyPointsCoverAmount() Then
                AlreadyCheckedOutDebouncer = False
                Return
            End If

            If Not (String.IsNullOrEmpty(txtCard.Text)) Then
                If Not Await ProcessCardPayment() Then
                    AlreadyCheckedOutDebouncer = False
                    Return
                End If
            End If

            'User chose to save this as a deposit. Invoke all deposit related functions.
            If Not (ApplyLoyaltyPointsDiscount) Then
                Return
            End If

            _posOrder.UpdateOrInsertOrderToDb()

            ' A deposit is underpaid by definition, so no change is taken off the cash.
            If (AmountTenderedIncludesCashCardChequeOther(0)) Then
                InsertPayment("Deposit", 0)
            End If

        End If

        ' Both paths finish here: the order is completed, honouring the leave-in-progress
        ' checkbox, then saved, and its line items are saved through the view model.
        _posOrderCompleter.CompleteOrder(LeaveInProgressCheckBox.Checked, _posOrder.Order.DbOrder, _orderDetailsView.ViewModel)
        _posOrder.UpdateOrInsertOrderToDb()
        Await _orderDetailsView.ViewModel.SaveDataToModelAsync

        CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.Checkout() - Opening cash drawer.")
        ' The drawer opens on every completed checkout, including card-only and account-only
        ' sales.
        ReceiptPrinter.OpenCashDrawer()

        'Async delegate with no callback
        Task.Run(Sub()
                     ' Not awaited: printing runs on a pool thread. IsDeposit and OrderNo are read
                     ' when the task runs, and any exception it throws is not seen by Checkout.
                     DoAdvancedPosPrinting(IsDeposit(), _posOrder.Order.DbOrder.OrderNo)
                 End Sub)

        ' The cashback prompt, then the invoiced and paid status updates, run after printing has
        ' been started, and a last save stores the result.
        DoCashback()
        UpdateInvoicedStatus()
        UpdatePaidStatus()
        _posOrder.UpdateOrInsertOrderToDb()

        ' Setting OK tells the caller the sale went through before the form closes.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Function

    ''' <summary>
    ''' Prints the receipts for a finished checkout. It runs on the pool thread started by Checkout,
    ''' so any dialog it shows is passed to the main form's UI thread.
    ''' </summary>
    Private Sub DoAdvancedPosPrinting(isDeposit As Boolean, orderNo As Integer)
        Dim typeOfReceipt As ReceiptType = IIf(isDeposit, ReceiptType.Deposit, ReceiptType.PaidInFull)

        ' Only with both the ask-user flag and the advanced-print flag set does the cashier choose
        ' what to print.
        If (IXTETOR.Config.EPOS.AskUserWhatToPrint And IXTETOR.Config.EPOS.PrintEnableAdvanced) Then
            CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.Checkout() - Asking user what to print.")

            ' Invoke blocks this pool thread until the frmPOSPrint dialog closes on the UI thread.
            gMainForm.Invoke(Sub()
                                 Using frm As New frmPOSPrint
                                     frm.Owner = gMainForm
                                     frm.OrderNo = orderNo

                                     Dim result As DialogResult = frm.ShowDialog

                                     If result = DialogResult.OK Then
                                         ' A ticked till-receipt box prints for real; an unticked
                                         ' one still builds the receipt with printToMemoryOnly
                                         ' set. Any result other than OK prints nothing.
                                         If frm.cbPrintTillReceipt.Checked Then
                                             CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.Checkout() - Printing customer till receipt.")

                                             Me.PrintReceipt(typeOfReceipt, False, orderNo)
                                         Else
                                             Me.PrintReceipt(typeOfReceipt, True, orderNo)
                                         End If
                                     End If
                                 End Using
                             End Sub)
        Else
            ' The stopwatch times each advanced-print step and writes the times to the console.
            Dim _stopper As New Stopwatch
            _stopper.Start()
            Console.WriteLine(String.Format("Advanced print: {0}ms", _stopper.ElapsedMilliseconds))
            If (IXTETOR.Config.EPOS.PrintEnableAdvanced) Then
                CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.Checkout() - Advanced print options enabled.")

                Console.WriteLine(String.Format("Advanced print: Got IXTETOR.Config.EPOS.PrintEnableAdvanced {0}ms", _stopper.ElapsedMilliseconds))

                ' The till receipt is printed for real only with auto-print on; otherwise it is
                ' built in memory only before the selection print.
                If (IXTETOR.Config.EPOS.PrintAutoPrintTillReceipt) Then
                    CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.Checkout() - Printing customer till receipt.")

                    Me.PrintReceipt(typeOfReceipt, False, orderNo)

                    Console.WriteLine(String.Format("Advanced print: Done PrintReceipt() {0}ms", _stopper.ElapsedMilliseconds))

                Else
                    Me.PrintReceipt(typeOfReceipt, True, orderNo)
                End If

                ' The frmPOSPrint form is never shown here: its load and print routines are called
                ' directly, and it is then disposed.
                Dim posPrint As New frmPOSPrint() With
                {
                    .OrderNo = orderNo
                }

                Console.WriteLine(String.Format("Advanced print: Created frmPOSPrint {0}ms", _stopper.ElapsedMilliseconds))

                posPrint.EPOSPrintLoad()

                Console.WriteLine(String.Format("Advanced print: Done posPrint.EPOSPrintLoad() {0}ms", _stopper.ElapsedMilliseconds))

                posPrint.PrintSelection()

                Console.WriteLine(String.Format("Advanced print: Done posPrint.PrintSelection() {0}ms", _stopper.ElapsedMilliseconds))

                posPrint.Dispose()
            Else
                ' With advanced printing off, only the standard receipt is printed.
                Me.PrintReceipt(typeOfReceipt, False, orderNo)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Acts only after a PaymentSense terminal sale this session, and shows the cashback dialog
    ''' when the terminal reports a cashback amount.
    ''' </summary>
    Private Sub DoCashback()
        If _cardTerminal Is Nothing Then
            Return
        End If

        CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.Checkout() - Payment in full. Cash drawer opened, card terminal is present.")

        If _cardTerminal.CashBackPresent Then
            CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.Checkout() - Cashback amount is present, prompting user.")

            Dim cashBack As New Pelviria.PaymentSense.UI.Cashback() With {.CashbackAmount = _cardTerminal.CashBackAmount}
            cashBack.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Returns False with no changes when the points no longer cover the amount (see
    ''' LoyaltyPointsCoverAmount); otherwise applies the points as a discount and deducts them.
    ''' </summary>
    Private Function ApplyLoyaltyPointsDiscount()
        ' The same coverage check already ran before the card was charged; it runs again here,
        ' before the order's discount fields are changed.
        If Not LoyaltyPointsCoverAmount() Then
            Return False
        End If

        If IsNotShopSaleCustomer() And Not (txtLoyaltyPoints.Text = String.Empty) And IsNotRefund() Then
            ' The amount is rounded to two places, away from zero, before it is added to both
            ' gross discount fields, so 1.005 adds 1.01. The points deducted are converted from
            ' the unrounded amount.
            Dim points As Object = Math.Round(_totalLoyaltyPoints, 2, MidpointRounding.AwayFromZero)

            _posOrder.Order.DbOrder.LoyaltyPointsUsedGrossTotal += points
            ' The points count is assigned, not added, unlike the two gross fields around it.
            _posOrder.Order.DbOrder.LoyaltyPointsUsed = IXTETOR.Discount.LoyaltyPoints.MoneyValueToPoints(_totalLoyaltyPoints)
            _posOrder.Order.DbOrder.DiscountFixedGross += points

            'Deduct points from the customer's account.

            IXTETOR.Discount.LoyaltyPoints.DeductPoints(_customerNo, IXTETOR.Discount.LoyaltyPoints.MoneyValueToPoints(_totalLoyaltyPoints))
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns True when there is no customer, no points amount, or the sale is a refund.
    ''' Otherwise the points must cover the amount, and the amount must not exceed the gross
    ''' total. For example, 300 points at 0.01 is worth 3.00, so spending 3.50 is blocked.
    ''' </summary>
    Private Function LoyaltyPointsCoverAmount() As Boolean
        ' The gate matches ApplyLoyaltyPointsDiscount: an assigned customer, a points amount
        ' typed, and a positive gross.
        If IsNotShopSaleCustomer() And Not (txtLoyaltyPoints.Text = String.Empty) And IsNotRefund() Then
            Dim pointValue As Decimal = IXTETOR.Config.DiscountLoyaltyPointsEarnValue

            ' The balance is read afresh, so points spent elsewhere since Load are taken into
            ' account.
            If ((IXTETOR.Discount.LoyaltyPoints.AvailableLoyaltyPoints(_customerNo) * pointValue) - _totalLoyaltyPoints < 0) Then
                MessageBox.Show("This customer doesn't have enough loyalty points to cover this transaction." & vbCrLf & vbCrLf & "Cannot complete this sale", "Loyalty Points Exceeded", MessageBoxButtons.OK, MessageBoxIcon.Error)

                Return False
            End If

            ' For example, a gross of 5.00 with 6.00 of points is reported as an overpayment.
            If _posOrder.Order.DbOrder.GrossTotal - _totalLoyaltyPoints < 0 Then
                MessageBox.Show("The customer has overpaid for their order" & vbCrLf & vbCrLf & "Please amend the transaction", "Overpayment", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' A zero gross counts as a refund, so zero-value sales skip the credit and loyalty checks.
    ''' </summary>
    Private Function IsRefund()
        Return _posOrder.Order.DbOrder.GrossTotal <= 0
    End Function

    Private Function IsNotRefund()
        Return Not IsRefund()
    End Function

    Private Function IsNotShopSaleCustomer()
        Return Not IsShopSaleCustomer()
    End Function

    ''' <summary>
    ''' No CustomerId, or one of 0 or less, is the walk-in shop sale.
    ''' </summary>
    Private Function IsShopSaleCustomer()
        Return _posOrder.Order.DbOrder.CustomerId.GetValueOrDefault() <= 0
    End Function

    ''' <summary>
    ''' The handler is resolved from the container on each call and given the order's database
    ''' record; UpdateInvoicedStatus works the same way.
    ''' </summary>
    Private Sub UpdatePaidStatus()
        Dim paidLogicHandler As IOrderPaidLogicHandler = IoC.Container.Resolve(Of IOrderPaidLogicHandler)

        paidLogicHandler.DoPaidLogic(_posOrder.Order.DbOrder)
    End Sub

    Private Sub UpdateInvoicedStatus()
        Dim invoicedLogicHandler As IOrderInvoicedPOSLogicHandler = IoC.Container.Resolve(Of IOrderInvoicedPOSLogicHandler)

        invoicedLogicHandler.DoInvoicedLogic(_posOrder.Order.DbOrder)
    End Sub

    ''' <summary>
    ''' Adds one payment row per non-zero cash, card, cheque or other total. Positive amounts go in
    ''' as MoneyIn and negative ones as MoneyOut with the sign flipped, all against this till's
    ''' destination account.
    ''' </summary>
    Private Sub InsertPayment(comments As String, change As Decimal)
        ' The destination account is looked up from this computer's name.
        Dim tillDestinationAccountID As Integer = IXTETOR.Payments.Accounts.TillDestinationAccountId(My.Computer.Name)

        ' Cash is recorded net of change, for example 20.00 tendered with 5.00 change records
        ' 15.00 in.
        If (_totalCash > 0) Then
            IXTETOR.Payments.Add(New IXTETOR.db.Payment With
            {
                .PaymentDate = Now,
                .PaymentAccountId = tillDestinationAccountID,
                .TransactionRef = String.Empty,
                .PaymentMethodId = 1,
                .UserId = gCurrentUser.PelviriaUserId,
                .PaymentTypeId = 1,
                .OurRef = _posOrder.Order.DbOrder.OrderNo,
                .Comments = comments,
                .MoneyIn = _totalCash - change,
                .MoneyOut = Nothing
            })
        End If

        ' Change is not subtracted on the paid-out side.
        If (_totalCash < 0) Then
            IXTETOR.Payments.Add(New IXTETOR.db.Payment With
            {
                .PaymentDate = Now,
                .PaymentAccountId = tillDestinationAccountID,
                .TransactionRef = String.Empty,
                .PaymentMethodId = 1,
                .UserId = gCurrentUser.PelviriaUserId,
                .PaymentTypeId = 1,
                .OurRef = _posOrder.Order.DbOrder.OrderNo,
                .Comments = comments,
                .MoneyIn = Nothing,
                .MoneyOut = _totalCash * -1
            })
        End If

        ' A positive card payment is also followed by the cashback transfer when the terminal
        ' reports cashback.
        If (_totalCard > 0) Then
            IXTETOR.Payments.Add(New IXTETOR.db.Payment With
            {
                .PaymentDate = Now,
                .PaymentAccountId = tillDestinationAccountID,
                .TransactionRef = String.Empty,
                .PaymentMethodId = 7,
                .UserId = gCurrentUser.PelviriaUserId,
                .PaymentTypeId = 1,
                .OurRef = _posOrder.Order.DbOrder.OrderNo,
                .Comments = comments,
                .MoneyIn = _totalCard,
                .MoneyOut = Nothing
            })

            'Cashback
            If _cardTerminal IsNot Nothing Then
                If _cardTerminal.CashBackPresent Then
                    DoCashBackTransfer(tillDestinationAccountID)
                End If
            End If
        End If

        If (_totalCard < 0) Then
            IXTETOR.Payments.Add(New IXTETOR.db.Payment With
            {
                .PaymentDate = Now,
                .PaymentAccountId = tillDestinationAccountID,
                .TransactionRef = String.Empty,
                .PaymentMethodId = 7,
                .UserId = gCurrentUser.PelviriaUserId,
                .PaymentTypeId = 1,
                .OurRef = _posOrder.Order.DbOrder.OrderNo,
                .Comments = comments,
                .MoneyIn = Nothing,
                .MoneyOut = _totalCard * -1
            })
        End If

        ' Cheque and other rows follow the same in/out pattern, each with its own PaymentMethodId.
        If (_totalCheque > 0) Then
            IXTETOR.Payments.Add(New IXTETOR.db.Payment With
            {
                .PaymentDate = Now,
                .PaymentAccountId = tillDestinationAccountID,
                .TransactionRef = String.Empty,
                .PaymentMethodId = 2,
                .UserId = gCurrentUser.PelviriaUserId,
                .PaymentTypeId = 1,
                .OurRef = _posOrder.Order.DbOrder.OrderNo,
                .Comments = comments,
                .MoneyIn = _totalCheque,
                .MoneyOut = Nothing
            })
        End If
        If (_totalCheque < 0) Then
            IXTETOR.Payments.Add(New IXTETOR.db.Payment With
            {
                .PaymentDate = Now,
                .PaymentAccountId = tillDestinationAccountID,
                .TransactionRef = String.Empty,
                .PaymentMethodId = 2,
                .UserId = gCurrentUser.PelviriaUserId,
                .PaymentTypeId = 1,
                .OurRef = _posOrder.Order.DbOrder.OrderNo,
                .Comments = comments,
                .MoneyIn = Nothing,
                .MoneyOut = _totalCheque * -1
            })
        End If

        If _totalOther > 0 Then
            IXTETOR.Payments.Add(New IXTETOR.db.Payment With
            {
                .PaymentDate = Now,
                .PaymentAccountId = tillDestinationAccountID,
                .TransactionRef = String.Empty,
                .PaymentMethodId = 8,
                .UserId = gCurrentUser.PelviriaUserId,
                .PaymentTypeId = 1,
                .OurRef = _posOrder.Order.DbOrder.OrderNo,
                .Comments = comments,
                .MoneyIn = _totalOther,
                .MoneyOut = Nothing
            })
        End If

        If _totalOther < 0 Then
            IXTETOR.Payments.Add(New IXTETOR.db.Payment With
            {
                .PaymentDate = Now,
                .PaymentAccountId = tillDestinationAccountID,
                .TransactionRef = String.Empty,
                .PaymentMethodId = 8,
                .UserId = gCurrentUser.PelviriaUserId,
                .PaymentTypeId = 1,
                .OurRef = _posOrder.Order.DbOrder.OrderNo,
                .Comments = comments,
                .MoneyIn = Nothing,
                .MoneyOut = _totalOther * -1
            })
        End If
    End Sub

    ''' <summary>
    ''' Records cashback as a transfer: the cashback amount leaves the till account and enters the
    ''' configured cashback account. Both rows point at the same transfer record.
    ''' </summary>
    Private Sub DoCashBackTransfer(tillDestinationAccountId As Integer)
        ' The transfer record is created first, because its id becomes OurRef on both rows.
        Dim cashBack As IXTETOR.db.PaymentTransfer = IXTETOR.Payments.Transfers.Add("Cashback", Date.Now)

        ' This row takes the cashback out of the till account, with the order number as
        ' TransactionRef.
        Dim oPayment As New IXTETOR.db.Payment With
        {
                .PaymentDate = Date.Now,
                .PaymentAccountId = tillDestinationAccountId,
                .TransactionRef = _posOrder.Order.DbOrder.OrderNo,
                .PaymentMethodId = 1,          'Cash
                .UserId = gCurrentUser.PelviriaUserId,
                .PaymentTypeId = 3,          'Transfer
                .OurRef = cashBack.PaymentTransfersId,
                .Comments = $"Cashback for Order No. {_posOrder.Order.DbOrder.OrderNo}",
                .MoneyIn = 0,
                .MoneyOut = _cardTerminal.CashBackAmount
        }

        ' This matching row puts the same amount into the cashback account set in config.
        Dim oTransfer As New IXTETOR.db.Payment()
        oTransfer.PaymentDate = Date.Now
        oTransfer.PaymentAccountId = IXTETOR.Config.Finance.CashBackAccountId
        oTransfer.TransactionRef = _posOrder.Order.DbOrder.OrderNo
        oTransfer.PaymentMethodId = 1
        oTransfer.UserId = gCurrentUser.PelviriaUserId
        oTransfer.PaymentTypeId = 3
        oTransfer.OurRef = cashBack.PaymentTransfersId
        oTransfer.Comments = $"Cashback for Order No. {_posOrder.Order.DbOrder.OrderNo}"
        oTransfer.MoneyIn = _cardTerminal.CashBackAmount
        oTransfer.MoneyOut = 0

        ' Both rows are added only after both are built, the till side first.
        IXTETOR.Payments.Add(oPayment)
        IXTETOR.Payments.Add(oTransfer)

    End Sub

    Private Sub PrintVATReceipt()

    End Sub

    Public Enum ReceiptType
        PaidInFull
        Deposit
    End Enum

    ''' <summary>
    ''' This overload always prints a paid-in-full receipt.
    ''' </summary>
    Public Sub PrintReceipt(printToMemoryOnly As Boolean, orderNo As Integer)
        Call PrintReceipt(ReceiptType.PaidInFull, printToMemoryOnly, orderNo)
    End Sub

    ''' <summary>
    ''' Builds the receipt in the global gReceipt and prints it. Card customer text is included
    ''' after a terminal sale, and the totals are re-read from the saved order.
    ''' </summary>
    Public Sub PrintReceipt(type As ReceiptType, printToMemoryOnly As Boolean, orderNo As Integer)
        ' Without a receipt printer configured, nothing is built or printed.
        If IXTETOR.Config.EPOS.ReceiptPrinterPresent = False Then
            Return
        End If

        ' A fresh printer object replaces gReceipt on every print; PrintMerchantReceipt replaces
        ' it too.
        gReceipt = New ReceiptPrinter

        'Check if there is a card terminal.

        If _cardTerminal Is Nothing Then
            gReceipt.ReceiptType = ReceiptPrinter.ReceiptTypes.rtStandard
        Else
            gReceipt.CardReceiptCustomerCopyText = ConvertCurrencySymbols(_cardTerminal.CustomerReceiptText)

            'Use the standard POS receipt plus the customer copy card receipt.

            gReceipt.ReceiptType = ReceiptPrinter.ReceiptTypes.rtStandardWithCardReceiptCustomerCopy
        End If

        gReceipt.OrderNo = orderNo

        ' Lines come from the saved order by number, not from the on-screen view model.
        Dim orderSummary As List(Of IXTETOR.Orders.OrderDetails.SummaryData) = IXTETOR.Orders.OrderDetails.ListSummary(orderNo)

        For Each lineItem In orderSummary

            ' Sku is nullable, so a line with no Sku prints, and only lines whose Sku equals -100
            ' are skipped.
            If Not (lineItem.Sku = -100).GetValueOrDefault() Then
                gReceipt.AddLineItem(lineItem.Sku, lineItem.Description, lineItem.Quantity, lineItem.ExVatPriceTotal, lineItem.IncVatPrice, CSng(lineItem.TaxRate), lineItem.TaxCode, lineItem.TaxId)
            End If

        Next

        gReceipt.Total = IXTETOR.Orders.Total(orderNo)
        gReceipt.Deposit = IXTETOR.Orders.Deposit(orderNo)

        ' The payment summary uses the form's running totals; loyalty points are not among them.
        gReceipt.PaymentSummary = New ReceiptPrinter.PaymentTypes(_totalCash, _totalCheque, _totalCard, _totalOther, _totalAccount, ChangeAmount)

        gReceipt.Discount = IXTETOR.Orders.Discount(orderNo)
        ' PointsEarned is 0 unless AwardLoyaltyPointsToCustomer ran during this checkout.
        gReceipt.PointsEarned = _loyaltyPoints

        gReceipt.Print(IXTETOR.Config.EPOS.ReceiptPrinterForcePreview, printToMemoryOnly)

    End Sub


    ''' <summary>
    ''' Each tick toggles the help icon; after four toggles it is back to how it started, and the
    ''' counter is reset for the next run.
    ''' </summary>
    Private Sub timUpFrontHelp_Tick(sender As Object, e As EventArgs) Handles timUpFrontHelp.Tick
        imgQuestionUpfront.Visible = Not imgQuestionUpfront.Visible

        _upfrontImageFlashCount = _upfrontImageFlashCount + 1

        If _upfrontImageFlashCount = 4 Then
            timUpFrontHelp.Enabled = False
            _upfrontImageFlashCount = 0
        End If
    End Sub


    ''' <summary>
    ''' Resets the five cash-to-account totals and their boxes; the loyalty points total and box
    ''' keep their values.
    ''' </summary>
    Private Sub ClearDownAmounts()
        _totalCash = 0.0
        _totalCard = 0.0
        _totalCheque = 0.0
        _totalOther = 0.0
        _totalAccount = 0.0

        txtCash.Text = String.Empty
        txtCard.Text = String.Empty
        txtCheque.Text = String.Empty
        txtOther.Text = String.Empty
        txtAccount.Text = String.Empty
    End Sub

    ''' <summary>
    ''' Used by the quick buttons so no second payment can start while Checkout is running.
    ''' </summary>
    Private Sub DisableButtons()
        btnCashPayment.Enabled = False
        btnCardPayment.Enabled = False
        btnChequePayment.Enabled = False
        btnOtherPayment.Enabled = False
        btnAccountPayment.Enabled = False
        btnLoyaltyPoints.Enabled = False
        btnOk.Enabled = False
        btnCancel.Enabled = False
    End Sub

    ''' <summary>
    ''' Only OK and Cancel come back; a quick button is enabled again only when its box is emptied
    ''' by a key-up.
    ''' </summary>
    Private Sub EnableOkAndCancel()
        btnOk.Enabled = True
        btnCancel.Enabled = True
    End Sub



#Region " Take Payment Screen Events "

    Private Async Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Await Checkout()
    End Sub

    ''' <summary>
    ''' Takes the card amount from the box, using 0 when it is not numeric. On failure, DialogResult
    ''' is reset to None so the form stays open.
    ''' </summary>
    Private Async Function ProcessCardPayment() As Task(Of Boolean)
        If Not Await ProcessCardPayment(If(IsNumeric(txtCard.Text), CDec(txtCard.Text), 0D)) Then
            CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.Checkout() - ProcessCardPayment returned false, payment not taken.")
            Me.DialogResult = DialogResult.None

            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Parses the box on every key-up. Empty or a lone minus counts as zero and re-enables this
    ''' method's quick button; any other text disables it.
    ''' </summary>
    Private Async Sub txtCash_KeyUp(sender As Object, e As KeyEventArgs) Handles txtCash.KeyUp
        imgCashWarning.Visible = False

        If txtCash.Text = String.Empty OrElse txtCash.Text = "-" Then
            _totalCash = 0
            btnCashPayment.Enabled = True
        Else
            btnCashPayment.Enabled = False

            If Not (IsNumeric(txtCash.Text)) Then
                imgCashWarning.Visible = True
                ' Nothing converts to zero for a Decimal, so an invalid entry adds nothing while
                ' its warning image makes ValidateSale refuse the sale.
                _totalCash = Nothing
            Else
                ' The text is converted through Single before being stored in the Decimal total.
                _totalCash = CSng(txtCash.Text)
            End If
        End If

        Me.UpdateTotals()

        If e.KeyCode = Keys.Enter Then
            ' On Enter, this handler alone pauses 250 ms on the UI thread before checking out.
            System.Threading.Thread.Sleep(250)
            Await Checkout()
        End If
    End Sub

    ''' <summary>
    ''' Same parsing as the cash box; Enter checks out at once.
    ''' </summary>
    Private Async Sub txtCard_KeyUp(sender As Object, e As KeyEventArgs) Handles txtCard.KeyUp
        imgCardWarning.Visible = False

        If txtCard.Text = String.Empty OrElse txtCard.Text = "-" Then
            _totalCard = 0
            btnCardPayment.Enabled = True
        Else
            btnCardPayment.Enabled = False

            If Not (IsNumeric(txtCard.Text)) Then
                imgCardWarning.Visible = True
                _totalCard = Nothing
            Else
                _totalCard = CSng(txtCard.Text)
            End If
        End If

        Me.UpdateTotals()

        If e.KeyCode = Keys.Enter Then
            Await Checkout()
        End If
    End Sub

    ''' <summary>
    ''' Same parsing as the cash box, for the cheque total.
    ''' </summary>
    Private Async Sub txtCheque_KeyUp(sender As Object, e As KeyEventArgs) Handles txtCheque.KeyUp
        imgChequeWarning.Visible = False

        If txtCheque.Text = String.Empty OrElse txtCheque.Text = "-" Then
            _totalCheque = 0
            btnChequePayment.Enabled = True
        Else
            btnChequePayment.Enabled = False

            If Not (IsNumeric(txtCheque.Text)) Then
                imgChequeWarning.Visible = True
                _totalCheque = Nothing
            Else
                _totalCheque = CSng(txtCheque.Text)
            End If
        End If

        Me.UpdateTotals()

        If e.KeyCode = Keys.Enter Then
            Await Checkout()
        End If
    End Sub

    ''' <summary>
    ''' Same parsing as the cash box, for the other total.
    ''' </summary>
    Private Async Sub txtOther_KeyUp(sender As Object, e As KeyEventArgs) Handles txtOther.KeyUp
        imgOtherWarning.Visible = False

        If txtOther.Text = String.Empty OrElse txtOther.Text = "-" Then
            _totalOther = 0
            btnOtherPayment.Enabled = True
        Else
            btnOtherPayment.Enabled = False

            If Not (IsNumeric(txtOther.Text)) Then
                imgOtherWarning.Visible = True
                _totalOther = Nothing
            Else
                _totalOther = CSng(txtOther.Text)
            End If
        End If

        Me.UpdateTotals()

        If e.KeyCode = Keys.Enter Then
            Await Checkout()
        End If
    End Sub

    ''' <summary>
    ''' Same parsing as the cash box; the account total also feeds the credit check.
    ''' </summary>
    Private Async Sub txtAccount_KeyUp(sender As Object, e As KeyEventArgs) Handles txtAccount.KeyUp
        imgAccountWarning.Visible = False

        If txtAccount.Text = String.Empty OrElse txtAccount.Text = "-" Then
            _totalAccount = 0
            btnAccountPayment.Enabled = True
        Else
            btnAccountPayment.Enabled = False

            If Not (IsNumeric(txtAccount.Text)) Then
                imgAccountWarning.Visible = True
                _totalAccount = Nothing
            Else
                _totalAccount = CSng(txtAccount.Text)
            End If
        End If

        Me.UpdateTotals()

        If e.KeyCode = Keys.Enter Then
            Await Checkout()
        End If
    End Sub

    ''' <summary>
    ''' Same parsing as the cash box; this total is a money value of points, not a points count.
    ''' </summary>
    Private Async Sub txtLoyaltyPoints_KeyUp(sender As Object, e As KeyEventArgs) Handles txtLoyaltyPoints.KeyUp
        imgLoyaltyPointsWarning.Visible = False

        If txtLoyaltyPoints.Text = String.Empty OrElse txtLoyaltyPoints.Text = "-" Then
            _totalLoyaltyPoints = 0
            btnLoyaltyPoints.Enabled = True
        Else
            btnLoyaltyPoints.Enabled = False

            If Not (IsNumeric(txtLoyaltyPoints.Text)) Then
                imgLoyaltyPointsWarning.Visible = True
                _totalLoyaltyPoints = Nothing
            Else
                _totalLoyaltyPoints = CSng(txtLoyaltyPoints.Text)
            End If
        End If

        Me.UpdateTotals()

        If e.KeyCode = Keys.Enter Then
            Await Checkout()
        End If
    End Sub

    ''' <summary>
    ''' Each quick button clears the other boxes, puts the whole gross total into one method and
    ''' checks out at once.
    ''' </summary>
    Private Async Sub btnCashPayment_Click(sender As Object, e As EventArgs) Handles btnCashPayment.Click
        Me.DisableButtons()
        Me.ClearDownAmounts()

        _totalCash = _posOrder.Order.DbOrder.GrossTotal
        txtCash.Text = Format(_posOrder.Order.DbOrder.GrossTotal, "0.00")

        Me.UpdateTotals()

        ' DoEvents lets the filled amount repaint, and the 300 ms pause keeps it on screen before
        ' Checkout.
        Application.DoEvents()
        System.Threading.Thread.Sleep(300)

        Await Checkout()
        Me.EnableOkAndCancel()
    End Sub

    ''' <summary>
    ''' The card quick button goes straight to the terminal, with the full gross total as the
    ''' amount.
    ''' </summary>
    Private Async Sub btnCardPayment_Click(sender As Object, e As EventArgs) Handles btnCardPayment.Click
        Me.DisableButtons()
        Me.ClearDownAmounts()

        _totalCard = _posOrder.Order.DbOrder.GrossTotal
        txtCard.Text = Format(_posOrder.Order.DbOrder.GrossTotal, "0.00")

        Me.UpdateTotals()

        Await Checkout()
        Me.EnableOkAndCancel()
    End Sub

    Private Async Sub btnChequePayment_Click(sender As Object, e As EventArgs) Handles btnChequePayment.Click
        Me.DisableButtons()
        Me.ClearDownAmounts()

        _totalCheque = _posOrder.Order.DbOrder.GrossTotal
        txtCheque.Text = Format(_posOrder.Order.DbOrder.GrossTotal, "0.00")

        Me.UpdateTotals()

        Await Checkout()
        Me.EnableOkAndCancel()
    End Sub

    Private Async Sub btnOtherPayment_Click(sender As Object, e As EventArgs) Handles btnOtherPayment.Click
        Me.DisableButtons()
        Me.ClearDownAmounts()

        _totalOther = _posOrder.Order.DbOrder.GrossTotal
        txtOther.Text = Format(_posOrder.Order.DbOrder.GrossTotal, "0.00")

        Me.UpdateTotals()

        Await Checkout()
        Me.EnableOkAndCancel()
    End Sub

    Private Async Sub btnAccountPayment_Click(sender As Object, e As EventArgs) Handles btnAccountPayment.Click
        Me.DisableButtons()
        Me.ClearDownAmounts()

        _totalAccount = _posOrder.Order.DbOrder.GrossTotal
        txtAccount.Text = Format(_posOrder.Order.DbOrder.GrossTotal, "0.00")

        Me.UpdateTotals()

        Await Checkout()
        Me.EnableOkAndCancel()
    End Sub

    ''' <summary>
    ''' ClearDownAmounts leaves the points total alone, so this handler overwrites it with the gross
    ''' total itself.
    ''' </summary>
    Private Async Sub btnLoyaltyPoints_Click(sender As Object, e As EventArgs) Handles btnLoyaltyPoints.Click
        Me.DisableButtons()
        Me.ClearDownAmounts()

        _totalLoyaltyPoints = _posOrder.Order.DbOrder.GrossTotal
        txtLoyaltyPoints.Text = Format(_posOrder.Order.DbOrder.GrossTotal, "0.00")

        Me.UpdateTotals()

        Await Checkout()
        Me.EnableOkAndCancel()
    End Sub

#End Region


    ''' <summary>
    ''' Returns True when the card amount counts as taken. With PaymentSense off, or when the
    ''' cashier picks Other, no terminal is used and True comes back.
    ''' </summary>
    Private Async Function ProcessCardPayment(amount As Decimal) As Task(Of Boolean)
        CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.ProcessCardPayment()")

        If IXTETOR.Config.Finance.PaymentSenseEnabled Then
            CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.ProcessCardPayment() - Payment Sense is enabled.")

            ' Declared as Object, so GetUserChoice is a late-bound call.
            Dim paymentSensePos As Object = New Pelviria.PaymentSense.POS()
            Dim choice As CardPaymentChoices = paymentSensePos.GetUserChoice()

            ' An Unknown choice aborts the card payment.
            If choice = CardPaymentChoices.Unknown Then
                Return False
            End If

            If choice = CardPaymentChoices.Other Then
                CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.ProcessCardPayment() - Manual selected as payment method.")

                ' Other means a manual card payment: no terminal is kept, so no card receipt text
                ' or cashback follows.
                _cardTerminal = Nothing

                Return True
            End If

            If choice = CardPaymentChoices.PaymentSensePDQ Then
                CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.ProcessCardPayment() - Payment Sense selected as payment method.")

                Try
                    ' A failure to build the terminal shows a message, logs the exception and
                    ' keeps the form open.
                    _cardTerminal = New Terminal(IXTETOR.Config.Finance.PaymentSenseHostAddress, IXTETOR.Config.Finance.PaymentSenseAPIKey)
                    AddHandler _cardTerminal.OnPrintMerchantReceipt, AddressOf PrintMerchantReceipt
                Catch ex As Exception
                    MessageBox.Show("Could not initialise PaymentSense!" & vbCrLf & vbCrLf & "Please make sure PaymentSense is correctly configured.", "Check PaymentSense", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    CardPaymentTracer.TraceEvent(TraceEventType.Error, 0, String.Format("frmPayment.ProcessCardPayment() - Could not initialise Payment Sense. EXCEPTION: {0}", IXTETOR.Exceptions.ToString(ex)))

                    Me.DialogResult = DialogResult.None

                    Return False
                End Try

                ' A positive amount is a sale and anything else a refund of the negated amount, so
                ' -12.50 refunds 12.50.
                If System.Convert.ToDouble(amount) > 0 Then
                    CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.ProcessCardPayment() - Processing sale.")

                    If Not Await _cardTerminal.ProcessPayment(IXTETOR.Config.Finance.PaymentSenseTerminalId, amount) Then
                        Return False
                    End If
                Else
                    CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.ProcessCardPayment() - Processing refund.")

                    If Not Await _cardTerminal.ProcessRefund(IXTETOR.Config.Finance.PaymentSenseTerminalId, amount * -1) Then
                        Return False
                    End If
                End If
            End If

            ' Any choice other than Unknown, Other or PaymentSensePDQ also returns True.
            Return True
        End If

        Return True
    End Function

    ''' <summary>
    ''' Raised by the terminal during a PaymentSense transaction; it prints the merchant copy text
    ''' on its own, for real, through a fresh gReceipt.
    ''' </summary>
    Public Sub PrintMerchantReceipt(sender As Object)
        CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.PrintMerchantReceipt() - Printing merchant receipt.")

        gReceipt = New ReceiptPrinter

        'Use the merchant receipt text on it's own.

        gReceipt.ReceiptType = ReceiptPrinter.ReceiptTypes.rtCardReceiptPlainText
        gReceipt.CardReceiptMerchantCopyText = ConvertCurrencySymbols(_cardTerminal.MerchantReceiptText)

        gReceipt.Print(IXTETOR.Config.EPOS.ReceiptPrinterForcePreview, False)
    End Sub

    ''' <summary>
    ''' Replaces each pound sign in the terminal's receipt text with the character whose code is set
    ''' in config.
    ''' </summary>
    Private Function ConvertCurrencySymbols(receiptText As String)
        Return receiptText.Replace("£", Chr(IXTETOR.Config.EPOS.ReceiptCurrencyChar))
    End Function

    ''' <summary>
    ''' Formats the balance computed once in Load, so repeated calls from UpdateTotals always show
    ''' the same figure.
    ''' </summary>
    Private Function GetAvailableBalanceFormatted() As String
        Return Format(CustomerCreditBalance, "0.00")
    End Function

End Class
End Namespace
