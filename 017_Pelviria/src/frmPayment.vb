' Takes payment for a till order. The cashier enters amounts against cash, card, cheque, other,
' account and loyalty-point tenders. Each key press reparses its box into a per-tender total, and
' UpdateTotals shows what is left to pay and the change. Checkout, reached by Enter, OK or a
' one-tender button, validates those totals and then either finishes the sale, when the tender
' covers the order total, or records a deposit. On both paths a card amount goes through
' ProcessCardPayment first; then InsertPayment writes the payment rows, receipts print through the
' shared gReceipt and the drawer opens.
Imports System.Threading.Tasks
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports IXTETOR
Imports Pelviria.PaymentSense
Imports CardPaymentChoices = Pelviria.PaymentSense.UI.CardPaymentMethodChooser.CardPaymentChoices
Imports System.Threading
Imports Pelviria.PaymentSense.UI
Public Class frmPayment
    ''' <summary>
    ''' Counts timer ticks for the paid-in-full hint image; it goes back to zero after the fourth
    ''' tick.
    ''' </summary>
    Private UpfrontImageFlashCount As Integer = 0

    ''' <summary>
    ''' Amount owed for the order, set by the caller. It is negative for a refund, and several
    ''' checks below skip that case by testing _Total &gt; 0.
    ''' </summary>
    Private _Total As Decimal
    ''' <summary>
    ''' Amount tendered per method, parsed from the matching text box. A negative value is money
    ''' going back to the customer, which InsertPayment writes as MoneyOut.
    ''' </summary>
    Private _TotalCash, _TotalCard, _TotalCheque, _TotalOther, _TotalAccount, _TotalDeposit, _TotalLoyaltyPoints As Decimal
    ''' <summary>
    ''' Points credited by CalculateLoyaltyPoints and printed on the receipt as points earned.
    ''' </summary>
    Private _LoyaltyPoints As Integer
    ''' <summary>
    ''' Order being paid. It is used as OurRef on payment rows and to load order lines, totals and
    ''' discounts.
    ''' </summary>
    Private _OrderNo As Integer = 0
    ''' <summary>
    ''' Customer id. Zero or less means no customer, which blocks account tender and skips the
    ''' credit and loyalty logic.
    ''' </summary>
    Private _CustomerId As Integer = 0

#Region "Properties"

    ''' <summary>
    ''' Order total before this payment. CalculateLoyaltyPoints compares it with the stored order
    ''' total to decide whether points are added or deducted.
    ''' </summary>
    Public Property OriginalOrderTotal As Decimal
        Get
            Return _OriginalOrderTotal
        End Get
        Set(value As Decimal)
            _OriginalOrderTotal = value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before the form is shown, since Load and every later step read _OrderNo.
    ''' </summary>
    Public WriteOnly Property OrderNo() As Integer
        Set(value As Integer)
            _OrderNo = value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before Load, which uses it to look up the customer number, credit limit and
    ''' loyalty points.
    ''' </summary>
    Public WriteOnly Property CustomerId() As Integer
        Set(value As Integer)
            _CustomerId = value
        End Set
    End Property

    Public Property Total() As Decimal
        Get
            Total = _Total
        End Get
        Set(ByVal value As Decimal)
            _Total = value
        End Set
    End Property


    Public Property TotalDeposit() As Decimal
        Get
            TotalDeposit = _TotalDeposit
        End Get
        Set(ByVal value As Decimal)
            _TotalDeposit = value
        End Set
    End Property


    Private _Change As Decimal = 0
    ''' <summary>
    ''' Set by Checkout from the cash tender: either the change due or, for a cash refund, the
    ''' negative cash figure. The caller reads it after DialogResult.OK.
    ''' </summary>
    Public Property ChangeAmount() As Decimal
        Get
            Return _Change
        End Get
        Set(ByVal value As Decimal)
            _Change = value
        End Set
    End Property


#End Region

    Private Class VatSummary
        Public TaxCode As String
        Public TaxRate As Single
        Public TaxAmount As Decimal
        Public NetAmount As Decimal
        Public GrossAmount As Decimal
    End Class

    ''' <summary>
    ''' Set only when the PaymentSense PDQ is chosen in ProcessCardPayment, and cleared when manual
    ''' card entry is chosen. While set, the receipt includes the card customer copy, and cashback
    ''' is booked and shown to the cashier.
    ''' </summary>
    Private CardTerminal As Terminal

    Private _TxRef As String = String.Empty

    ''' <summary>
    ''' Checkout sets this once its checks pass, so a second Checkout while the first awaits the
    ''' card terminal returns at once. It is cleared on the early returns before the card is charged.
    ''' </summary>
    Private _AlreadyCheckedOut As Boolean = False

    Private _OriginalOrderTotal As Decimal

    ''' <summary>
    ''' The choice of receipt
    ''' </summary>
    Public Enum ReceiptType As Integer
        ''' <summary>Print a 'paid in full' receipt/invoice</summary>
        rcptPaidInFull = 0
        ''' <summary>Print a 'deposit' receipt</summary>
        rcptDeposit
    End Enum

#Region "Form and generic control"
    ''' <summary>
    ''' Shows the total, the optional Other tender and the customer's credit and loyalty figures.
    ''' When loyalty points are disabled it hides the loyalty controls and shrinks the form so they
    ''' leave no gap.
    ''' </summary>
    Private Sub frmPayment_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblTotalToPay.Text = Format(Total, "0.00")
        lblLeftToPay.Text = Format(Total, "0.00")
        ' The Other tender's label and visibility both come from configuration.
        lblOther.Text = Config.EPOS.PaymentFormOtherLabelText
        lblOther.Visible = Config.EPOS.PaymentFormShowOther
        txtOther.Visible = Config.EPOS.PaymentFormShowOther

        'Properties for customer credit limit
        lblCustomerCreditLimit.Text = Format(0, "0.00")
        lblAvailableBalance.Text = Format(0, "0.00")
        ' Credit figures appear only for a customer with a positive limit. The available balance
        ' shown is the customer's debt figure plus this order's total.
        If _CustomerId > 0 Then
            _CustomerNo = IXTETOR.Customers.CustomerNo(_CustomerId, Nothing)
            Dim CreditLimit As Decimal = IXTETOR.Customers.CreditLimit(_CustomerNo, Nothing)
            If CreditLimit > 0 Then
                lblCustomerCreditLimit.Text = Format(CreditLimit, "0.00")
                lblAvailableBalance.Text = Format(IXTETOR.Customers.Debt(_CustomerNo, Nothing) + Total, "0.00")
            End If
        End If

        'Properties for loyalty discount
        If Config.EPOS.PaymentFormShowOther = True Then

        End If

        If Config.DiscountLoyaltyPointsEnabled = True Then
            If _CustomerId > 0 Then
                _CustomerNo = IXTETOR.Customers.CustomerNo(_CustomerId, Nothing)
                Dim PointsPerPound As Decimal = Config.DiscountLoyaltyPointsEarnValue
                Dim TotalLoyaltyPoints As Decimal = IXTETOR.Discount.LoyaltyPoints.AvailableLoyaltyPoints(_CustomerNo, Nothing)
                ' Shows the money value of the points: available points times the earn value. For
                ' example, 500 points at 0.01 gives 5.00.
                lblLoyaltyPointsValue.Text = TotalLoyaltyPoints * PointsPerPound
            End If
        Else
            imgLoyaltyPointsWarning.Visible = False
            lblLoyaltyPoints.Visible = False
            txtLoyaltyPoints.Visible = False
            btnLoyaltyPoints.Visible = False
            lblLoyaltyPointsBalance.Visible = False
            lblLoyaltyPointsValue.Visible = False

            ' Scales the base size by the screen scaling factor so the form keeps its proportions
            ' on scaled displays.
            Size = New System.Drawing.Size(CInt(695 * gScreenScaling), CInt(595 * gScreenScaling))
        End If
        UpdateTotals()

    End Sub

    ''' <summary>
    ''' Moves the caret to the end so that touch or mouse entry appends digits; the click handlers
    ''' below do the same for their boxes.
    ''' </summary>
    Private Sub txtCash_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCash.Click
        txtCash.SelectionStart = txtCash.Text.Length  'put cursor on the end of the text
    End Sub
    Private Sub txtCard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCard.Click
        txtCard.SelectionStart = txtCard.Text.Length  'put cursor on the end of the text
    End Sub
    Private Sub txtCheque_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCheque.Click
        txtCheque.SelectionStart = txtCheque.Text.Length  'put cursor on the end of the text
    End Sub
    Private Sub txtOther_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOther.Click, txtAccount.Click
        txtOther.SelectionStart = txtOther.Text.Length  'put cursor on the end of the text
    End Sub
    Private Sub txtLoyaltyPoints_Click(sender As Object, e As EventArgs) Handles txtLoyaltyPoints.Click
        txtLoyaltyPoints.SelectionStart = txtLoyaltyPoints.Text.Length
    End Sub

    ''' <summary>
    ''' Closes without setting DialogResult.OK, so the caller treats the payment as not completed.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    ''' <summary>
    ''' Returns True when any LineItem in the list has the given SKU, and False for an empty list.
    ''' Every element must be a frmPOSMain.LineItem, or the loop's cast fails.
    ''' </summary>
    Private Function IsSKUInOriginal(ByVal Original As ArrayList, ByVal sku As Integer) As Boolean
        For Each li As frmPOSMain.LineItem In Original
            If li.SKU = sku Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Recomputes what is still owed from the per-tender totals, refreshes the customer balance and
    ''' loyalty labels, and shows change once the order is covered. Account and loyalty tenders
    ''' count as payment here. For example, a total of 20.00 with 25.00 cash gives LeftToPay of
    ''' -5.00, shown as 0.00 left and 5.00 change.
    ''' </summary>
    Private Sub UpdateTotals()

        Dim LeftToPay As Decimal = _Total - _TotalCash - _TotalCard - _TotalCheque - _TotalOther - _TotalAccount - _TotalLoyaltyPoints

        ' UpdateTotals() was writing -ve changes when taking a -ve payment
        If LeftToPay < 0 Then
            lblLeftToPay.Text = Format(0, "0.00")
        Else
            lblLeftToPay.Text = Format(LeftToPay, "0.00")
        End If

        If _CustomerId > 0 Then
            _CustomerNo = IXTETOR.Customers.CustomerNo(_CustomerId, Nothing)
            ' The balance shown is the customer's balance plus the part of the total not put on
            ' account.
            lblAvailableBalance.Text = Format(IXTETOR.Customers.CustomerBalance(_CustomerNo, Nothing) + (_Total - _TotalAccount), "0.00")

            IXTETOR.Customers.CustomerNo(_CustomerId, Nothing)
            Dim PointsPerPound As Decimal = Config.DiscountLoyaltyPointsEarnValue
            Dim TotalLoyaltyPoints As Decimal = IXTETOR.Discount.LoyaltyPoints.AvailableLoyaltyPoints(_CustomerNo, Nothing)
            ' Shows the loyalty value left after the amount being redeemed. For example, 5.00
            ' available minus 2.00 entered shows 3.00.
            lblLoyaltyPointsValue.Text = Format((TotalLoyaltyPoints * PointsPerPound) - _TotalLoyaltyPoints, "0.00")
        End If

        lblChange.Text = Format(0, "0.00")

        ' Once the order is covered, change is the overpayment made positive. The hint image
        ' starts flashing only if it was hidden, so repeated key presses do not restart the timer.
        If LeftToPay <= 0 Then
            'WE HAVE PAID THE ORDER IN FULL
            lblChange.Text = Format(LeftToPay * -1, "0.00")
            If imgQuestionUpfront.Visible = False Then
                timUpFrontHelp.Enabled = True
                imgQuestionUpfront.Visible = True
            End If
        Else
            'ORDER NOT PAID
            imgQuestionUpfront.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Credits or deducts points after a payment has been written. It does nothing when loyalty
    ''' value was tendered or the order carries a discount, so no points are earned on redeemed
    ''' value or on discounted orders.
    ''' </summary>
    Private Sub CalculateLoyaltyPoints()

        'Payments, card and cash and cheques will earn loyalty points
        Dim discount As Decimal = IXTETOR.Orders.Discount(Me._OrderNo, Nothing)
        If _TotalLoyaltyPoints > 0 Or discount > 0 Then Exit Sub

        If Config.DiscountLoyaltyPointsEnabled = True Then
            If _CustomerId > 0 Then
                'Calculate loyalty points
                'Per £ points
                Dim NewPointsPerPoundSpent As Decimal = Config.DiscountLoyaltyPointsPerPoundValue
                Dim NewPoints As Integer = 0
                'Per Product points
                Dim ProductLoyaltyPoints As Integer = 0
                ' ClawBack is the drop from the original order total to the stored total. It is
                ' negative when the order grew and positive when it shrank.
                Dim NewTotalSpent As Decimal = IXTETOR.Orders.Total(Me._OrderNo, Nothing)
                Dim ClawBackLoyaltyPoints As Decimal = Me.OriginalOrderTotal - NewTotalSpent
                Dim ExpectedLPPoundValue As Decimal = 0.0D
                Decimal.TryParse(lblTotalToPay.Text, ExpectedLPPoundValue)

                ' Product points are set per unit, so each line's points are multiplied by its
                ' quantity.
                For Each li As IXTETOR.db.OrderDetail In IXTETOR.Orders.OrderDetails.List(Me._OrderNo, Nothing)
                    ProductLoyaltyPoints += IXTETOR.Products.LoyaltyPoints(li.Sku.Value, Nothing) * li.Qty
                Next

                Dim NewPointsSpent As Decimal = _TotalCash + _TotalCard + _TotalCheque + _TotalOther
                ' Points are earned on cash, card, cheque and other tenders only; account and
                ' loyalty tenders earn none. The sum is rounded to a whole number on assignment.
                ' For example, 20.00 paid at 1 point per pound plus 5 product points gives 25.
                NewPoints = NewPoints + ((NewPointsSpent * NewPointsPerPoundSpent) + ProductLoyaltyPoints)

                Dim CustomerNo As Integer = IXTETOR.Customers.CustomerNo(_CustomerId, Nothing)

                ' When points are positive and the order total has changed, the points move by the
                ' difference rather than by the full spend. For example, an original 30.00 now
                ' stored as 20.00, at 1 point per pound with 5 product points, deducts 15. An
                ' unchanged total adds all of NewPoints.
                If NewPoints > 0 Then
                    If ClawBackLoyaltyPoints < 0 Then
                        IXTETOR.Discount.LoyaltyPoints.Add(CustomerNo, ((ClawBackLoyaltyPoints * -1) * NewPointsPerPoundSpent) + ProductLoyaltyPoints, Nothing)
                    ElseIf ClawBackLoyaltyPoints > 0 Then
                        IXTETOR.Discount.LoyaltyPoints.DeductPoints(CustomerNo, (ClawBackLoyaltyPoints * NewPointsPerPoundSpent) + ProductLoyaltyPoints, Nothing)
                    Else
                        IXTETOR.Discount.LoyaltyPoints.Add(CustomerNo, NewPoints, Nothing)
                    End If

                End If
                ' Kept for the receipt even when no points were posted.
                _LoyaltyPoints = NewPoints
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes one payment row per tender whose total is non-zero. Every row is booked to the till
    ''' account for this machine, with OurRef set to the order. Positive totals go in as MoneyIn and
    ''' negative ones as MoneyOut of their absolute value. Account and loyalty tenders are not
    ''' written here.
    ''' </summary>
    Private Sub InsertPayment(ByVal Comments As String, ByVal Change As Decimal)
        ' The machine name selects the till account that every row below is booked to.
        Dim TillDestinationAccountId As Integer = IXTETOR.Payments.Accounts.TillDestinationAccountId(My.Computer.Name, Nothing).Value

        ' Cash is booked net of change. For example, 25.00 cash with 5.00 change records 20.00 in.
        If _TotalCash > 0 Then
            'Add cash payment
            IXTETOR.Payments.Add(New IXTETOR.db.Payment With {.PaymentDate = Now, .PaymentAccountId = TillDestinationAccountId, .TransactionRef = String.Empty,
                .PaymentMethodId = 1, .UserId = gCurrentUser.PelviriaUserId, .PaymentTypeId = 1, .OurRef = _OrderNo, .Comments = Comments,
                .MoneyIn = _TotalCash - Change, .MoneyOut = Nothing}, Nothing)
        End If

        ' Negative cash is a cash refund, and no change is applied to it.
        If _TotalCash < 0 Then
            'Add cash payment
            IXTETOR.Payments.Add(New IXTETOR.db.Payment With {.PaymentDate = Now, .PaymentAccountId = TillDestinationAccountId, .TransactionRef = String.Empty,
                .PaymentMethodId = 1, .UserId = gCurrentUser.PelviriaUserId, .PaymentTypeId = 1, .OurRef = _OrderNo, .Comments = Comments,
                .MoneyIn = Nothing, .MoneyOut = (_TotalCash * -1)}, Nothing)
        End If

        ' The card row is written for the keyed-in amount, whether the PDQ or manual entry took
        ' the card.
        If _TotalCard > 0 Then
            'Add card payment
            'PaymentMethodId = 7 is CARD
            IXTETOR.Payments.Add(New IXTETOR.db.Payment With {.PaymentDate = Now, .PaymentAccountId = TillDestinationAccountId, .TransactionRef = String.Empty,
                .PaymentMethodId = 7, .UserId = gCurrentUser.PelviriaUserId, .PaymentTypeId = 1, .OurRef = _OrderNo, .Comments = Comments,
                .MoneyIn = _TotalCard, .MoneyOut = Nothing}, Nothing)

            ' Cashback is booked only when a PDQ handled the card and reported cashback.
            If CardTerminal Is Nothing = False Then
                If CardTerminal.CashBackPresent Then DoCashBackTransfer(TillDestinationAccountId)
            End If
        End If

        If _TotalCard < 0 Then
            'Add card refund
            'PaymentMethodId = 7 is CARD
            IXTETOR.Payments.Add(New IXTETOR.db.Payment With {.PaymentDate = Now, .PaymentAccountId = TillDestinationAccountId, .TransactionRef = String.Empty,
                .PaymentMethodId = 7, .UserId = gCurrentUser.PelviriaUserId, .PaymentTypeId = 1, .OurRef = _OrderNo, .Comments = Comments,
                .MoneyIn = Nothing, .MoneyOut = (_TotalCard * -1)}, Nothing)
        End If

        If _TotalCheque > 0 Then
            'Add cheque payment
            'PaymentMethodId = 2 is CHEQUE
            IXTETOR.Payments.Add(New IXTETOR.db.Payment With {.PaymentDate = Now, .PaymentAccountId = TillDestinationAccountId, .TransactionRef = String.Empty,
                .PaymentMethodId = 2, .UserId = gCurrentUser.PelviriaUserId, .PaymentTypeId = 1, .OurRef = _OrderNo, .Comments = Comments,
                .MoneyIn = _TotalCheque, .MoneyOut = Nothing}, Nothing)
        End If

        If _TotalCheque < 0 Then
            'Add cheque refund
            'PaymentMethodId = 2 is CHEQUE
            IXTETOR.Payments.Add(New IXTETOR.db.Payment With {.PaymentDate = Now, .PaymentAccountId = TillDestinationAccountId, .TransactionRef = String.Empty,
                .PaymentMethodId = 2, .UserId = gCurrentUser.PelviriaUserId, .PaymentTypeId = 1, .OurRef = _OrderNo, .Comments = Comments,
                .MoneyIn = Nothing, .MoneyOut = (_TotalCheque * -1)}, Nothing)
        End If

        If _TotalOther > 0 Then
            'Add other payment
            'PaymentMethodId = 8 is OTHER
            IXTETOR.Payments.Add(New IXTETOR.db.Payment With {.PaymentDate = Now, .PaymentAccountId = TillDestinationAccountId, .TransactionRef = String.Empty,
                .PaymentMethodId = 8, .UserId = gCurrentUser.PelviriaUserId, .PaymentTypeId = 1, .OurRef = _OrderNo, .Comments = Comments,
                .MoneyIn = _TotalOther, .MoneyOut = Nothing}, Nothing)
        End If

        If _TotalOther < 0 Then
            'Add other refund
            'PaymentMethodId = 8 is OTHER
            IXTETOR.Payments.Add(New IXTETOR.db.Payment With {.PaymentDate = Now, .PaymentAccountId = TillDestinationAccountId, .TransactionRef = String.Empty,
                .PaymentMethodId = 8, .UserId = gCurrentUser.PelviriaUserId, .PaymentTypeId = 1, .OurRef = _OrderNo, .Comments = Comments,
                .MoneyIn = Nothing, .MoneyOut = (_TotalOther * -1)}, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Records cashback as a transfer: one transfer header, then a cash row out of the till account
    ''' and a matching row into the configured cashback account for the same amount. Both rows carry
    ''' the transfer id as OurRef and the order number as TransactionRef, which ties the pair to the
    ''' order and to each other.
    ''' </summary>
    Private Sub DoCashBackTransfer(ByVal TillDestinationAccountId As Integer)
        Dim Transfer As IXTETOR.db.PaymentTransfer = IXTETOR.Payments.Transfers.Add("Cashback", DateTime.Now, Nothing)

        Dim PaymentFromTill = New IXTETOR.db.Payment() With {
            .PaymentDate = DateTime.Now,
            .PaymentAccountId = TillDestinationAccountId,
            .TransactionRef = _OrderNo,  'Store the order number so we know in future that money is pointing towards the order
            .PaymentMethodId = 1, 'Cash transaction
            .UserId = gCurrentUser.PelviriaUserId, 'Need this so we can check that we have paid out this person!
            .PaymentTypeId = 3, 'Transfer
            .OurRef = Transfer.PaymentTransfersId, 'Points to the table that has the from and to accounts - PaymentTransfer table
            .Comments = $"Cashback for Order No. {_OrderNo}", 'Free format text represents the comment that is to be passed in here for the reference as to why it was done
            .MoneyIn = 0.0,
            .MoneyOut = CardTerminal.CashBackAmount
        }

        Dim PaymentToCashbackAccount = New IXTETOR.db.Payment() With {
            .PaymentDate = DateTime.Now,
            .PaymentAccountId = Config.Finance.CashBackAccountId,
            .TransactionRef = _OrderNo,  'Store the order number so we know in future that money is pointing towards the order
            .PaymentMethodId = 1, 'Cash transaction
            .UserId = gCurrentUser.PelviriaUserId, 'Need this so we can check that we have paid out this person!
            .PaymentTypeId = 3, 'Transfer
            .OurRef = Transfer.PaymentTransfersId, 'Points to the table that has the from and to accounts - PaymentTransfer table
            .Comments = $"Cashback for Order No. {_OrderNo}", 'Free format text represents the comment that is to be passed in here for the reference as to why it was done
            .MoneyIn = CardTerminal.CashBackAmount,
            .MoneyOut = 0.0
        }

        ' The till-out row is added before the cashback-in row.
        IXTETOR.Payments.Add(PaymentFromTill, Nothing)
        IXTETOR.Payments.Add(PaymentToCashbackAccount, Nothing)
    End Sub

    Private Sub PrintVATReceipt()
    End Sub

    ''' <summary>
    ''' Left-pads text so it sits centred in a line of the given width; text as long as the line or
    ''' longer gets no padding. The halved value converts to Integer with halves rounded to even.
    ''' For example, width 40 and 10 characters gives 15 spaces, and width 41 gives 31/2 = 15.5,
    ''' which rounds to 16.
    ''' </summary>
    Private Function ReceiptPadding(ByVal LineWidth As Integer, ByVal Text As String) As String
        Dim lPadding As Integer = (IIf(LineWidth - Text.Length <= 0, 0, LineWidth - Text.Length)) / 2
        Return Text.PadLeft(lPadding + Text.Length, " ")
    End Function

    ''' <summary>prints the 'paid in full' receipt/invoice</summary>
    Public Sub PrintReceipt(ByVal PrintToMemoryOnly As Boolean)
        PrintReceipt(ReceiptType.rcptPaidInFull, PrintToMemoryOnly)
    End Sub

    ''' <summary>prints a selected receipt/invoice</summary>
    ''' <param name="Type">the type (and functionality) of the 'print' request</param>
    Public Sub PrintReceipt(ByVal Type As ReceiptType, ByVal PrintToMemoryOnly As Boolean)
        ' With no receipt printer configured, nothing is built or printed.
        If Config.EPOS.ReceiptPrinterPresent Then
            ' Replaces the shared gReceipt, the same global that PrintMerchantReceipt overwrites,
            ' so each print starts from a new printer object.
            gReceipt = New ReceiptPrinter

            ' A terminal kept from ProcessCardPayment means a PDQ took the card, so its customer
            ' copy prints with the receipt.
            If Not CardTerminal Is Nothing Then
                gReceipt.CardReceiptCustomerCopyText = ConvertCurrencySymbols(CardTerminal.CustomerReceiptText)
                gReceipt.ReceiptType = ReceiptPrinter.ReceiptTypes.rtStandardWithCardReceiptCustomerCopy
            Else
                gReceipt.ReceiptType = ReceiptPrinter.ReceiptTypes.rtStandard
            End If

            gReceipt.OrderNo = _OrderNo

            Dim orderSummaries As List(Of IXTETOR.Orders.OrderDetails.SummaryData) = IXTETOR.Orders.OrderDetails.ListSummary(_OrderNo, Nothing)
            Dim TempDiscount As Decimal
            For Each orderSummary In orderSummaries
                ' Lines with SKU -100 are added into the receipt's discount figure instead of
                ' being printed as items.
                If orderSummary.SKU = -100 Then
                    TempDiscount += orderSummary.IncVatPrice '< detects all added discount items
                Else
                    gReceipt.AddLineItem(CInt(orderSummary.SKU).ToString, orderSummary.Description, CInt(orderSummary.Quantity), orderSummary.ExVatPriceTotal, orderSummary.IncVatPrice, CSng(orderSummary.TaxRate), orderSummary.TaxCode, CInt(orderSummary.TaxId))
                End If
            Next

            ' Total and deposit are read back from the stored order, not taken from the form's
            ' _Total.
            gReceipt.Total = IXTETOR.Orders.Total(_OrderNo, Nothing)
            gReceipt.Deposit = IXTETOR.Orders.Deposit(_OrderNo, Nothing)
            ' The payment breakdown comes from the form's tender totals and _Change, so Checkout
            ' sets _Change before printing.
            gReceipt.PaymentSummary = New ReceiptPrinter.PaymentTypes(_TotalCash, _TotalCheque, _TotalCard, _TotalOther, _TotalAccount, _Change)
            gReceipt.Discount = TempDiscount

            gReceipt.PointsEarned = _LoyaltyPoints
            ' Callers pass PrintToMemoryOnly as True when the till-receipt option is unchecked.
            gReceipt.Print(Config.EPOS.ReceiptPrinterForcePreview, PrintToMemoryOnly)

        End If
    End Sub

    ''' <summary>
    ''' Reparses the box on every key release. Empty text or a lone minus sign counts as zero and
    ''' re-enables the one-tap cash button. Any other text disables that button, and non-numeric
    ''' text shows the warning image, which blocks Checkout until it is corrected. Enter runs
    ''' Checkout after the totals refresh.
    ''' </summary>
    Private Sub txtCash_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCash.KeyUp
        imgCashWarning.Visible = False
        If txtCash.Text = String.Empty OrElse txtCash.Text = "-" Then
            _TotalCash = 0
            btnCashPayment.Enabled = True
        Else
            btnCashPayment.Enabled = False
            If Not IsNumeric(txtCash.Text) Then
                'invalid value entered
                imgCashWarning.Visible = True
                _TotalCash = 0
            Else
                _TotalCash = CSng(txtCash.Text)
            End If
        End If
        UpdateTotals()
        ' Checkout starts without being awaited, so this handler returns at Checkout's first
        ' Await; _AlreadyCheckedOut stops a second run meanwhile.
        If e.KeyCode = Keys.Enter Then Call Checkout()
    End Sub

    ''' <summary>
    ''' Same parsing rules as the cash box, for the card tender. Later, Checkout uses the card box
    ''' text, not _TotalCard, to decide whether the terminal is used.
    ''' </summary>
    Private Sub txtCard_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCard.KeyUp
        imgCardWarning.Visible = False
        If txtCard.Text = String.Empty OrElse txtCard.Text = "-" Then
            _TotalCard = 0
            btnCardPayment.Enabled = True
        Else
            btnCardPayment.Enabled = False
            If Not IsNumeric(txtCard.Text) Then
                'invalid value entered
                imgCardWarning.Visible = True
                _TotalCard = 0
            Else
                _TotalCard = CSng(txtCard.Text)
            End If
        End If
        UpdateTotals()
        If e.KeyCode = Keys.Enter Then Call Checkout()
    End Sub

    ''' <summary>
    ''' Same parsing rules as the cash box, for the cheque tender.
    ''' </summary>
    Private Sub txtCheque_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCheque.KeyUp
        imgChequeWarning.Visible = False
        If txtCheque.Text = String.Empty OrElse txtCheque.Text = "-" Then
            _TotalCheque = 0
            btnChequePayment.Enabled = True
        Else
            btnChequePayment.Enabled = False
            If Not IsNumeric(txtCheque.Text) Then
                'invalid value entered
                imgChequeWarning.Visible = True
                _TotalCheque = 0
            Else
                _TotalCheque = CSng(txtCheque.Text)
            End If
        End If
        UpdateTotals()
        If e.KeyCode = Keys.Enter Then Call Checkout()
    End Sub

    ''' <summary>
    ''' Same parsing rules as the cash box, for the Other tender.
    ''' </summary>
    Private Sub txtOther_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtOther.KeyUp
        imgOtherWarning.Visible = False
        If txtOther.Text = String.Empty OrElse txtOther.Text = "-" Then
            _TotalOther = 0
            btnOtherPayment.Enabled = True
        Else
            btnOtherPayment.Enabled = False
            If Not IsNumeric(txtOther.Text) Then
                'invalid value entered
                imgOtherWarning.Visible = True
                _TotalOther = 0
            Else
                _TotalOther = CSng(txtOther.Text)
            End If
        End If
        UpdateTotals()
        If e.KeyCode = Keys.Enter Then Call Checkout()
    End Sub

    ''' <summary>
    ''' Same parsing rules as the cash box, for the account tender. Checkout refuses any text in
    ''' this box when no customer is selected.
    ''' </summary>
    Private Sub txtAccount_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAccount.KeyUp
        imgAccountWarning.Visible = False
        If txtAccount.Text = String.Empty OrElse txtAccount.Text = "-" Then
            _TotalAccount = 0
            btnAccountPayment.Enabled = True
        Else
            btnAccountPayment.Enabled = False
            If Not IsNumeric(txtAccount.Text) Then
                'invalid value entered
                imgAccountWarning.Visible = True
                _TotalAccount = 0
            Else
                _TotalAccount = CSng(txtAccount.Text)
            End If
        End If
        UpdateTotals()
        If e.KeyCode = Keys.Enter Then Call Checkout()
    End Sub

    ''' <summary>
    ''' Same parsing rules as the cash box, for the loyalty tender. The entry is a money value,
    ''' which the loyalty label and Checkout compare with the points' money value.
    ''' </summary>
    Private Sub txtLoyaltyPoints_KeyUp(sender As Object, e As KeyEventArgs) Handles txtLoyaltyPoints.KeyUp
        imgLoyaltyPointsWarning.Visible = False
        If txtLoyaltyPoints.Text = String.Empty OrElse txtLoyaltyPoints.Text = "-" Then
            _TotalLoyaltyPoints = 0
            btnLoyaltyPoints.Enabled = True
        Else
            btnLoyaltyPoints.Enabled = False
            If Not IsNumeric(txtLoyaltyPoints.Text) Then
                'invalid value entered
                imgLoyaltyPointsWarning.Visible = True
                _TotalLoyaltyPoints = 0
            Else
                _TotalLoyaltyPoints = CSng(txtLoyaltyPoints.Text)
            End If
        End If
        UpdateTotals()
        If e.KeyCode = Keys.Enter Then Call Checkout()
    End Sub

    ''' <summary>
    ''' Toggles the hint image on each tick and stops after four toggles. Because UpdateTotals makes
    ''' the image visible before starting the timer, it ends visible.
    ''' </summary>
    Private Sub timUpFrontHelp_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timUpFrontHelp.Tick
        imgQuestionUpfront.Visible = Not imgQuestionUpfront.Visible
        UpfrontImageFlashCount += 1
        If UpfrontImageFlashCount = 4 Then
            timUpFrontHelp.Enabled = False
            UpfrontImageFlashCount = 0
        End If
    End Sub
#End Region

#Region "Form Payment Buttons"
    ''' <summary>
    ''' Zeroes the cash, card, cheque, other and account totals and empties their boxes before a
    ''' one-tender button fills in the whole amount, so earlier entries in those five boxes do not
    ''' add to the tender.
    ''' </summary>
    Private Sub ClearDownAmounts()
        _TotalCash = 0
        _TotalCard = 0
        _TotalCheque = 0
        _TotalOther = 0
        _TotalAccount = 0
        txtCash.Text = String.Empty
        txtCard.Text = String.Empty
        txtCheque.Text = String.Empty
        txtOther.Text = String.Empty
        txtAccount.Text = String.Empty
    End Sub

    ''' <summary>
    ''' Pays the whole total in cash. DoEvents and the 300 ms pause let the filled-in amount and
    ''' change labels paint before Checkout opens any dialog.
    ''' </summary>
    Private Sub btnCashPayment_Click(sender As Object, e As EventArgs) Handles btnCashPayment.Click
        ClearDownAmounts()
        _TotalCash = Total
        txtCash.Text = Format(Total, "0.00")
        UpdateTotals()
        Application.DoEvents()
        System.Threading.Thread.Sleep(300)
        Checkout()
    End Sub

    ''' <summary>
    ''' Pays the whole total by card. Checkout then finds the card box filled and calls
    ''' ProcessCardPayment.
    ''' </summary>
    Private Sub btnCardPayment_Click(sender As Object, e As EventArgs) Handles btnCardPayment.Click
        ClearDownAmounts()
        _TotalCard = Total
        txtCard.Text = Format(Total, "0.00")
        UpdateTotals()
        Checkout()
    End Sub

    Private Sub btnChequePayment_Click(sender As Object, e As EventArgs) Handles btnChequePayment.Click
        ClearDownAmounts()
        _TotalCheque = Total
        txtCheque.Text = Format(Total, "0.00")
        UpdateTotals()
        Checkout()
    End Sub

    Private Sub btnOtherPayment_Click(sender As Object, e As EventArgs) Handles btnOtherPayment.Click
        ClearDownAmounts()
        _TotalOther = Total
        txtOther.Text = Format(Total, "0.00")
        UpdateTotals()
        Checkout()
    End Sub

    Private Sub btnAccountPayment_Click(sender As Object, e As EventArgs) Handles btnAccountPayment.Click
        ClearDownAmounts()
        _TotalAccount = Total
        txtAccount.Text = Format(Total, "0.00")
        UpdateTotals()
        Checkout()
    End Sub

    ''' <summary>
    ''' Redeems loyalty value for the whole total. Checkout still checks it against the customer's
    ''' available points.
    ''' </summary>
    Private Sub btnLoyaltyPoints_Click(sender As Object, e As EventArgs) Handles btnLoyaltyPoints.Click
        ClearDownAmounts()
        _TotalLoyaltyPoints = Total
        txtLoyaltyPoints.Text = Format(Total, "0.00")
        UpdateTotals()
        Checkout()
    End Sub
#End Region

    ''' <summary>
    ''' Customer number looked up from _CustomerId. Load, UpdateTotals and the credit checks refresh
    ''' it, and the loyalty checks in Checkout use the value those lookups left.
    ''' </summary>
    Private _CustomerNo As Integer = 0


    ''' <summary>
    ''' Awaited, so this handler stays pending while a card payment is in progress.
    ''' </summary>
    Private Async Sub btnOk_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click
        Await Checkout()
    End Sub

    ''' <summary>
    ''' Handler for the terminal's OnPrintMerchantReceipt event, attached in ProcessCardPayment. It
    ''' prints the merchant copy on its own as a plain-text card receipt, replacing gReceipt.
    ''' </summary>
    Public Sub PrintMerchantReceipt(ByVal Sender As Object)
        'Payment Sense will call this part,
        ' Print the merchant receipt
        Globals.CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.PrintMerchantReceipt() - Printing merchant receipt.")
        gReceipt = New ReceiptPrinter
        gReceipt.ReceiptType = ReceiptPrinter.ReceiptTypes.rtCardReceiptPlainText
        gReceipt.CardReceiptMerchantCopyText = ConvertCurrencySymbols(CardTerminal.MerchantReceiptText)
        gReceipt.Print(Config.EPOS.ReceiptPrinterForcePreview, False)

    End Sub

    ''' <summary>
    ''' Swaps each pound sign in the terminal's receipt text for the character code configured for
    ''' the receipt printer.
    ''' </summary>
    Private Function ConvertCurrencySymbols(receiptText As String)
        Return receiptText.Replace("£", Chr(Config.EPOS.ReceiptCurrencyChar))
    End Function

    ''' <summary>
    ''' Validates the entries, then either completes a full payment or records a deposit. The steps
    ''' are ordered so that every check and prompt runs before the card is charged, and the card is
    ''' charged before any payment row is written. A declined card therefore leaves no payment rows.
    ''' </summary>
    Private Async Function Checkout() As Task
        ' Account tender needs a customer. This check and the next two run before the re-entry
        ' guard, so the cashier can fail them and retry any number of times.
        If _CustomerId <= 0 And txtAccount.Text <> String.Empty Then
            MessageBox.Show("You cannot pay on account unless you select a customer for this sale." & vbNewLine & vbNewLine &
                "Please return to the main POS screen and select a customer.",
                "No Customer Selected",
                MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Function
        End If

        ' A visible warning image means a box held non-numeric text, which its KeyUp handler
        ' counted as zero.
        If imgCashWarning.Visible = True Or imgCardWarning.Visible = True Or imgChequeWarning.Visible = True Or imgOtherWarning.Visible = True Or imgAccountWarning.Visible = True Or imgLoyaltyPointsWarning.Visible = True Then
            MessageBox.Show("One of the payment amounts you entered is not a valid number." & vbNewLine & vbNewLine &
                "Please correct the error and try again.",
                "Invalid Amount",
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Function 'Check for invalid values
        End If

        ' A positive total needs at least one box filled; a zero or refund total may proceed with
        ' every box empty.
        If Total > 0 AndAlso (txtCard.Text = String.Empty And txtCash.Text = String.Empty And txtCheque.Text = String.Empty And txtOther.Text = String.Empty And txtAccount.Text = String.Empty And txtLoyaltyPoints.Text = String.Empty) Then
            MessageBox.Show("Please enter a payment amount", "Enter Amount", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Function 'Check NO empty boxes
        End If

        If _AlreadyCheckedOut Then Exit Function
        _AlreadyCheckedOut = True

        ' Everything tendered, including account and loyalty value, decides between the
        ' paid-in-full and deposit paths. For example, a 20.00 total with 15.00 card and 10.00
        ' cash tenders 25.00 and takes the full path.
        Dim totalTendered = _TotalCash + _TotalCard + _TotalCheque + _TotalOther + _TotalAccount + _TotalLoyaltyPoints

        If totalTendered >= _Total Then

            If _CustomerId > 0 And txtAccount.Text <> String.Empty Then
                If _Total > 0 Then 'Don't try this when we are taking a refund!
                    _CustomerNo = IXTETOR.Customers.CustomerNo(_CustomerId, Nothing)
                    ' Asks for confirmation when the customer's debt figure plus the part of the
                    ' total not on account comes out below zero. Answering No abandons the sale.
                    If IXTETOR.Customers.Debt(_CustomerNo, Nothing) + (_Total - _TotalAccount) < 0 Then
                        If MessageBox.Show("This transaction will take the customer over their credit limit." & vbNewLine & vbNewLine &
                                    "Are you sure you want to complete this sale?",
                                    "Credit Limit Exceeded", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                            _AlreadyCheckedOut = False
                            Exit Function
                        End If
                    End If
                End If
            End If

            'check to see if loyaltypoints are being used to exceed the customers points
            If _CustomerId > 0 And txtLoyaltyPoints.Text <> String.Empty Then
                If _Total > 0 Then
                    IXTETOR.Customers.CustomerNo(_CustomerId, Nothing)
                    Dim PointsPerPound As Decimal = Config.DiscountLoyaltyPointsEarnValue
                    Dim TotalLoyaltyPoints As Decimal = IXTETOR.Discount.LoyaltyPoints.AvailableLoyaltyPoints(_CustomerNo, Nothing)
                    ' The points' money value less the amount being redeemed. For example, 500
                    ' points at 0.01 is 5.00, so redeeming 6.00 gives -1.00 and stops the sale.
                    Dim balanceCalc As Decimal = (TotalLoyaltyPoints * PointsPerPound) - _TotalLoyaltyPoints
                    If balanceCalc < 0 Then
                        MessageBox.Show("This customer doesn't have enough loyalty points to cover this transaction." & vbNewLine & vbNewLine &
                                        "Cannot complete this sale",
                                        "Loyalty Points Exceeded", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        _AlreadyCheckedOut = False
                        Exit Function
                    End If

                    ' Loyalty value above the order total is refused rather than given as change.
                    Dim leftToPay As Decimal = _Total - _TotalLoyaltyPoints
                    If leftToPay < 0 Then
                        MessageBox.Show("The customer has overpaid for their order" & vbNewLine & vbNewLine &
                                        "Please amend the transaction",
                                        "Overpayment", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        _AlreadyCheckedOut = False
                        Exit Function
                    End If

                    ' The redeemed value, rounded to pence with halves away from zero, is written
                    ' to the order as a discount before the card is charged.
                    IXTETOR.Discount.LoyaltyPoints.ApplyLoyaltyDiscountToOrder(Me._OrderNo, Math.Round(_TotalLoyaltyPoints, 2, MidpointRounding.AwayFromZero))
                End If
            End If

            'calculate overpayment
            'ChangeAmount will be 0 if not overpaid
            Dim NewChangeAmount As Decimal = 0

            ' Change can only come from cash. For example, 15.00 card and 10.00 cash on 20.00
            ' gives 5.00 change, which is allowed because it does not exceed the 10.00 cash. By
            ' contrast, 25.00 on card alone gives 5.00 change against no cash and is refused.
            If totalTendered > _Total Then
                NewChangeAmount = totalTendered - _Total

                'Check if the overpayment is more than overpayment in cash
                If NewChangeAmount > _TotalCash Then
                    MessageBox.Show("The customer has overpaid for their order" & vbNewLine & vbNewLine &
                                            "Please amend the transaction",
                                            "Overpayment", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    _AlreadyCheckedOut = False
                    Exit Function
                End If
            End If

            ' The card box text, not _TotalCard, triggers the terminal, and CDec of that text is
            ' the amount charged.
            If Not String.IsNullOrEmpty(txtCard.Text) Then

                Dim createTransaction As Boolean = Await ProcessCardPayment(CDec(txtCard.Text))

                If createTransaction = False Then
                    Globals.CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.Checkout() - ProcessCardPayment returned false, payment not taken.")
                    ' DialogResult None keeps the form open so the cashier can pick another
                    ' tender.
                    Me.DialogResult = DialogResult.None
                    _AlreadyCheckedOut = False
                    Exit Function
                End If
            End If

            ' Rows and points are written only when some cash, card, cheque or other amount
            ' remains after change. An order paid wholly on account or with points writes no rows
            ' here.
            If _TotalCash - NewChangeAmount <> 0 Or _TotalCard <> 0 Or _TotalCheque <> 0 Or _TotalOther <> 0 Then
                'A payment has been entered, so insert that payment in the database
                InsertPayment("Paid in full / final payment", NewChangeAmount)
                CalculateLoyaltyPoints()
            End If

            Dim UpdateStock As Boolean = IXTETOR.Config.Products.StockControlMode <> IXTETOR.Config.Products.StockControlModes.scmManual

            ' Without the upfront option, the POS order is closed and marked paid unless part of
            ' it went on account. With the option, the order is only marked paid and given today's
            ' paid date.
            If cbUpFrontPayment.Checked = False Then
                IXTETOR.Orders.ClosePosOrder(_OrderNo, Nothing)
                If _TotalAccount = 0 Then IXTETOR.Orders.UpdatePaid(_OrderNo, True, Nothing)
            Else
                IXTETOR.Orders.UpdatePaid(_OrderNo, True, Nothing)
                IXTETOR.Orders.UpdateDatePaid(_OrderNo, Now, Nothing)
            End If

            'How much did the customer get in change?
            If IsNumeric(txtCash.Text) Then
                If txtCash.Text < 0 Then
                    _Change = txtCash.Text
                Else
                    _Change = NewChangeAmount
                End If
            End If

            Globals.CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.Checkout() - Determine if should ask user what to print...")
            ' Three printing modes: ask through the print dialog, run the advanced print form
            ' without showing it, or print straight away. In the first two, an unchecked
            ' till-receipt box still builds the receipt with PrintToMemoryOnly set, and cancelling
            ' the dialog prints nothing.
            If Config.EPOS.AskUserWhatToPrint Then
                Globals.CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.Checkout() - Asking user what to print.")
                Dim frm As New frmPOSPrint
                frm.OrderNo = _OrderNo

                If frm.ShowDialog() = DialogResult.OK Then
                    If frm.cbPrintTillReceipt.Checked Then
                        Globals.CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.Checkout() - Printing customer till receipt.")
                        PrintReceipt(False)
                    Else
                        PrintReceipt(True)
                    End If
                End If
                frm.Dispose()
            ElseIf Config.EPOS.PrintEnableAdvanced Then
                Globals.CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.Checkout() - Advanced print options enabled.")
                Dim frm As New frmPOSPrint With {
                    .OrderNo = _OrderNo
                }
                frm.EPOSPrintLoad()
                frm.PrintSelection()

                If frm.cbPrintTillReceipt.Checked Then
                    Globals.CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.Checkout() - Printing customer till receipt.")
                    PrintReceipt(False)
                Else
                    PrintReceipt(True)
                End If
                frm.Dispose()
            Else
                PrintReceipt(False)
            End If

            'Open the cash drawer and capture if there is cashback needed to be paid.
            Globals.CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.Checkout() - Opening cash drawer.")
            ' The drawer opens on every completed sale, whatever the tender.
            ReceiptPrinter.OpenCashDrawer()

            If Me.CardTerminal Is Nothing = False Then
                Globals.CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.Checkout() - Payment in full. Cash drawer opened, card terminal is present.")
                ' Cashback was already booked in InsertPayment; this dialog shows the amount to
                ' pay out.
                If CardTerminal.CashBackPresent Then
                    Globals.CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.Checkout() - Cashback amount is present, prompting user.")
                    Dim screen As New Pelviria.PaymentSense.UI.Cashback()
                    screen.CashbackAmount = Me.CardTerminal.CashBackAmount
                    screen.ShowDialog()
                End If
            End If

            ' OK tells the caller the sale completed and that ChangeAmount can be read.
            Me.DialogResult = DialogResult.OK
            Me.Close()

        ElseIf totalTendered < _Total Then

            'Check that an account payment isn't exceeding customer credit limit
            If _CustomerId > 0 Then
                If _Total > 0 Then 'Don't try this when we are taking a refund!
                    _CustomerNo = IXTETOR.Customers.CustomerNo(_CustomerId, Nothing)
                    If IXTETOR.Customers.Debt(_CustomerNo, Nothing) + (_Total - _TotalAccount) < 0 Then
                        If MessageBox.Show("This transaction will take the customer over their credit limit." & vbNewLine & vbNewLine &
                                    "Are you sure you want to complete this sale?",
                                    "Credit Limit Exceeded", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                            _AlreadyCheckedOut = False
                            Exit Function
                        End If
                    End If
                End If
            End If

            ' A short tender is accepted as a deposit only after the cashier confirms; No abandons
            ' the sale and resets the guard.
            If MessageBox.Show("The total tendered by the customer is less than the total amount of the sale." & vbNewLine & vbNewLine &
                               "Is this a deposit for an order?",
                                         "Is this a deposit?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                _AlreadyCheckedOut = False
                Exit Function
            End If

            'check to see if loyaltypoints are being used to exceed the customers points
            If _CustomerId > 0 And txtLoyaltyPoints.Text <> String.Empty Then
                If _Total > 0 Then
                    IXTETOR.Customers.CustomerNo(_CustomerId, Nothing)
                    Dim PointsPerPound As Decimal = Config.DiscountLoyaltyPointsEarnValue
                    Dim TotalLoyaltyPoints As Decimal = IXTETOR.Discount.LoyaltyPoints.AvailableLoyaltyPoints(_CustomerNo, Nothing)

                    If (TotalLoyaltyPoints * PointsPerPound) - _TotalLoyaltyPoints < 0 Then
                        MessageBox.Show("This customer doesn't have enough loyalty points to cover this transaction." & vbNewLine & vbNewLine &
                                        "Cannot complete this sale",
                                        "Loyalty Points Exceeded", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        _AlreadyCheckedOut = False
                        Exit Function
                    End If

                    Dim LeftToPay As Decimal = _Total - _TotalLoyaltyPoints
                    If LeftToPay < 0 Then
                        MessageBox.Show("The customer has overpaid for their order" & vbNewLine & vbNewLine &
                                        "Please amend the transaction",
                                        "Overpayment", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        _AlreadyCheckedOut = False
                        Exit Function
                    End If

                    IXTETOR.Discount.LoyaltyPoints.ApplyLoyaltyDiscountToOrder(Me._OrderNo, Math.Round(_TotalLoyaltyPoints, 2, MidpointRounding.AwayFromZero))
                End If
            End If

            ' Card handling matches the full path: the card box text is charged, and a failure
            ' keeps the form open with nothing written.
            If Not String.IsNullOrEmpty(txtCard.Text) Then

                Dim createTransaction As Boolean = Await ProcessCardPayment(CDec(txtCard.Text))

                If createTransaction = False Then
                    Globals.CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.Checkout() - ProcessCardPayment returned false, payment not taken.")
                    Me.DialogResult = DialogResult.None
                    _AlreadyCheckedOut = False
                    Exit Function
                End If
            End If


            ' The write runs when any of cash, card, cheque or other is positive. Change is passed
            ' as zero because the tender is below the total, and each row is stored with the
            ' comment Deposit.
            If _TotalCash > 0 Or _TotalCard > 0 Or _TotalCheque > 0 Or _TotalOther > 0 Then
                'A payment or refund has been entered, so insert that payment or refund in the database
                InsertPayment("Deposit", 0.0F)
            End If

            If Config.EPOS.AskUserWhatToPrint Then
                ' A bitwise test of gClient against the Clients.Aquarium flag picks
                ' frmAskWhatToPrint, with invoice printing hidden, over frmPOSPrint.
                If (gClient And Clients.Aquarium) <> 0 Then
                    Dim frm As New frmAskWhatToPrint
                    frm.OrderNo = _OrderNo
                    frm.HideInvoicePrint = True 'Only want to print deposit receipt here!
                    ' Cancel returns before the drawer opens or the form closes, after the payment
                    ' rows above have been written.
                    If frm.ShowDialog() = DialogResult.Cancel Then
                        frm.Dispose()
                        Exit Function
                    End If
                    If frm.PrintTillReceipt Then PrintReceipt(ReceiptType.rcptDeposit, False)
                    If frm.PrintVATReceipt Then PrintVATReceipt()
                    frm.Dispose()
                Else
                    Dim frm As New frmPOSPrint
                    frm.OrderNo = _OrderNo
                    If frm.ShowDialog() = DialogResult.OK Then
                        If frm.cbPrintTillReceipt.Checked Then
                            PrintReceipt(ReceiptType.rcptDeposit, False) 'Only want to print deposit receipt here!
                        Else
                            PrintReceipt(ReceiptType.rcptDeposit, True) 'Only want to print deposit receipt here!
                        End If
                    End If
                    frm.Dispose()
                End If
            ElseIf Config.EPOS.PrintEnableAdvanced Then
                Dim frm As New frmPOSPrint With {
                    .OrderNo = _OrderNo
                }
                frm.EPOSPrintLoad()
                frm.PrintSelection()

                If frm.cbPrintTillReceipt.Checked Then
                    PrintReceipt(ReceiptType.rcptDeposit, False) 'Only want to print deposit receipt here!
                Else
                    PrintReceipt(ReceiptType.rcptDeposit, True) 'Only want to print deposit receipt here!
                End If
                frm.Dispose()
            Else
                PrintReceipt(ReceiptType.rcptDeposit, False)
            End If

            Globals.CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.Checkout() - Opening cash drawer.")
            ' As on the full path, the drawer opens after printing, and the cashback prompt
            ' follows when a terminal reported cashback.
            ReceiptPrinter.OpenCashDrawer()

            If Me.CardTerminal Is Nothing = False Then
                Globals.CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.Checkout() - Part payment. Cash drawer opened, card terminal is present.")
                If CardTerminal.CashBackPresent Then
                    Globals.CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.Checkout() - Cashback amount is present, prompting user.")
                    Dim screen As New Pelviria.PaymentSense.UI.Cashback()
                    screen.CashbackAmount = Me.CardTerminal.CashBackAmount
                    screen.ShowDialog()
                End If
            End If

            ' OK tells the caller the deposit was taken.
            Me.DialogResult = DialogResult.OK
            Me.Close()

        End If

    End Function

    ''' <summary>
    ''' Processes the card payment if the user selected manual then no payment process will be done.
    ''' </summary>
    Private Async Function ProcessCardPayment(ByVal Amount As Decimal) As Task(Of Boolean)
        ' True lets Checkout go on to record the card payment, and False makes it abandon the
        ' sale. With PaymentSense disabled it returns True at once, so the card amount is recorded
        ' as keyed in.
        Globals.CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.ProcessCardPayment()")

        If IXTETOR.Config.Finance.PaymentSenseEnabled Then
            Globals.CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.ProcessCardPayment() - Payment Sense is enabled.")
            Dim selectedCardPaymentMethod As CardPaymentChoices

            ' Asks the cashier how to take the card, through a late-bound call on a new POS
            ' object.
            selectedCardPaymentMethod = CObj(New Pelviria.PaymentSense.POS()).GetUserChoice

            ' Unknown abandons the payment. Other means the card was taken outside this system, so
            ' any terminal from an earlier attempt is dropped and True is returned. Any choice not
            ' matched below also reaches the final True.
            If selectedCardPaymentMethod = CardPaymentChoices.Unknown Then
                Return False
            ElseIf selectedCardPaymentMethod = CardPaymentChoices.Other Then
                Globals.CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.ProcessCardPayment() - Manual selected as payment method.")
                Me.CardTerminal = Nothing
                Return True
            ElseIf selectedCardPaymentMethod = CardPaymentChoices.PaymentSensePDQ Then
                Globals.CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.ProcessCardPayment() - Payment Sense selected as payment method.")
                Try
                    ' Each attempt builds a new terminal from the configured host and key and
                    ' attaches the merchant receipt handler to it.
                    Me.CardTerminal = New Terminal(IXTETOR.Config.Finance.PaymentSenseHostAddress, IXTETOR.Config.Finance.PaymentSenseAPIKey)
                    AddHandler Me.CardTerminal.OnPrintMerchantReceipt, AddressOf PrintMerchantReceipt
                Catch ex As Exception
                    MessageBox.Show("Could not initialise PaymentSense!" & vbNewLine & vbNewLine &
                                    "Please make sure PaymentSense is correctly configured.", "Check PaymentSense", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Globals.CardPaymentTracer.TraceEvent(TraceEventType.Error, 0, $"frmPayment.ProcessCardPayment() - Could not initialise Payment Sense. EXCEPTION: {Exceptions.ToString(ex)}")
                    ' DialogResult None keeps the form open after the error message.
                    Me.DialogResult = DialogResult.None
                    Return False
                End Try

                'Payment Sense supports payment and refund
                If Amount > 0.0 Then
                    Dim TotalToChargeWPSystem As Decimal = Amount
                    Globals.CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.ProcessCardPayment() - Processing sale.")
                    Dim Sale As Boolean = Await CardTerminal.ProcessPayment(IXTETOR.Config.Finance.PaymentSenseTerminalId, TotalToChargeWPSystem)
                    If Sale = False Then Return False

                Else
                    'A refund
                    Dim RefundAmount As Decimal = Amount
                    Globals.CardPaymentTracer.TraceEvent(TraceEventType.Information, 0, "frmPayment.ProcessCardPayment() - Processing refund.")
                    Dim Refund As Boolean = Await CardTerminal.ProcessRefund(IXTETOR.Config.Finance.PaymentSenseTerminalId, RefundAmount * -1)
                    If Refund = False Then Return False

                End If
            End If
        End If

        Return True
    End Function

End Class
