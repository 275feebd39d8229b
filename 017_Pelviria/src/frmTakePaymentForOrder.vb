Imports Pelviria.Pro.WPF.ViewModels.Debugging

Public Class frmTakePaymentForOrder : Inherits Classes.DpiAwareForm

    Private _formShown As Boolean = False

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Start on the primary screen's working area
        Me.Location = Screen.PrimaryScreen.WorkingArea.Location
        ' Manual placement makes Windows honour the location set above. Shown may then move the
        ' form onto its owner.
        Me.StartPosition = FormStartPosition.Manual

    End Sub

    Private Sub frmMakePaymentForPurchase_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            'Check till/printer config
            If Not IsPaymentRoutingConfigured() Then
                ' Closing from Load ends the dialog before it is shown, since payments cannot be
                ' routed without this machine's routing.
                Me.Close()
                Exit Sub
            End If

            'Set date paid to today
            dtDatePaid.Value = Now
            'Load Account List
            _PaymentAccounts = IXTETOR.Finance.Accounts.PaymentAccounts.List(True)
            ' Routing has already loaded this list. It is fetched again here for the drop-down.
            ddlPaymentAccount.DataSource = _PaymentAccounts
            ddlPaymentAccount.ValueMember = IXTETOR.Helpers.PropName(Function() _PaymentAccounts(0).PaymentAccountId)
            ddlPaymentAccount.DisplayMember = IXTETOR.Helpers.PropName(Function() _PaymentAccounts(0).Description)

            'Load payment methods list
            _PaymentMethods = IXTETOR.Payments.Methods.List()
            ddlPaymentMethod.DataSource = _PaymentMethods
            ddlPaymentMethod.ValueMember = IXTETOR.Helpers.PropName(Function() _PaymentMethods(0).PaymentMethodsId)
            ddlPaymentMethod.DisplayMember = IXTETOR.Helpers.PropName(Function() _PaymentMethods(0).Description)

            'Get total
            '   the total for the order
            Deposit = IXTETOR.Orders.Deposit(_OrderNo)
            ' OrderNo must be set before the form loads. The balance shown and used everywhere is
            ' Total - Deposit.
            Total = IXTETOR.Orders.Total(OrderNo)
            lblDepositPaidAmount.Text = Format(Deposit, "0.00")
            lblTotalAmount.Text = Format(Total, "0.00")
            lblBalanceAmount.Text = Format(Total - Deposit, "0.00")

            'Fill in amount paid (if we are not paying in full)
            txtCard.Text = String.Empty
            txtCash.Text = String.Empty
            txtCheque.Text = String.Empty

            'set up page for full screen
            pnAdvancedPayment.SendToBack()
            ' All tab stops are cleared first so that Tab only cycles through the inputs of the
            ' front panel.
            RemoveTabStops(pnQuickPayment)
            RemoveTabStops(pnAdvancedPayment)
            SetQuickTabStops()

            'if allow access to advanced payments AND we want to default to advanced pay mode, switch..
            If IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_ADVANCED_PAYMENTS") AndAlso My.Settings.UseAdvancedPaymentMRU Then
                pnQuickPayment.SendToBack()
                SetAdvancedTabStops()
                txtAmountPaid.Focus()
                _IsQuickMode = False
            End If

            If IXTETOR.Config.DiscountLoyaltyPointsEnabled Then
                'Load correct data for the available loyalty points, value and total point value
                Dim CustId As Integer = IXTETOR.Orders.CustomerId(_OrderNo)
                ' With no customer, the loyalty labels keep their designer text and visibility.
                If CustId > 0 Then
                    Dim CustomerNo As Integer = IXTETOR.Customers.CustomerNo(CustId)

                    Dim PointValue = IXTETOR.Config.DiscountLoyaltyPointsEarnValue
                    Dim LPAvailable = IXTETOR.Discount.LoyaltyPoints.AvailableLoyaltyPoints(CustomerNo)

                    lblLoyaltyPointsValue.Text = LPAvailable * PointValue
                    lblLoyaltyPointsValue.Visible = True
                    lblLoyaltyPointsTag.Visible = True
                End If
            Else
                'hide available LP's
                lblLoyaltyPointsValue.Visible = False
                lblLoyaltyPointsTag.Visible = False

                'reduce group box size
                gbTakePayment.Size = New Size(327 * gScreenScaling, 132 * gScreenScaling)
                imgLoyaltyPointsWarning.Visible = False
                lblLoyaltyPoints.Visible = False
                txtLoyaltyPoints.Visible = False
                btnLoyaltyPoints.Visible = False
            End If

            'if receipt printer available then enable print receipt
            cbPrintReceipt.Enabled = IXTETOR.Config.EPOS.ReceiptPrinterPresent

            If cbPrintReceipt.Enabled = False Then
                ' The checkbox is bound to the user setting with OnPropertyChanged, so unchecking
                ' it here also saves False to that setting.
                cbPrintReceipt.Checked = False
            End If
        Catch ex As Exception
            ' On failure, the form stays open with whatever data had loaded.
            MessageBox.Show("Could not load form data." + vbCrLf + vbCrLf + ex.Message, "Load Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub frmMakePaymentForPurchase_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        txtCash.Focus()

        'Center on parent form
        If Not Me.Owner Is Nothing Then
            ' Without an owner, the form stays at the top-left of the primary working area, as set
            ' in New.
            Me.Location = New Point(Me.Owner.Left + Me.Owner.Width / 2 - Me.Width / 2,
                                    Me.Owner.Top + Me.Owner.Height / 2 - Me.Height / 2)
        End If

        ' DPI changes during construction and Load are ignored until this is set.
        _formShown = True

    End Sub

    Public Property OriginalAmountPaid As Decimal
        Get
            Return _OriginalAmountPaid
        End Get
        Set(value As Decimal)
            _OriginalAmountPaid = value
        End Set
    End Property

    Public Property OriginalOrderTotal As Decimal
        Get
            Return _OriginalOrderTotal
        End Get
        Set(value As Decimal)
            _OriginalOrderTotal = value
        End Set
    End Property

    Public Property HasOrderTotalChangedAfterFullPaymentTaken As Boolean
        Get
            Return _HasOrderTotalChangedAfterFullPaymentTaken
        End Get
        Set(value As Boolean)
            _HasOrderTotalChangedAfterFullPaymentTaken = value
        End Set
    End Property

    Public Property DatePaidInFull As Date
        Get
            Return _DatePaidInFull
        End Get
        Set(value As Date)
            _DatePaidInFull = value
        End Set
    End Property

    Dim _TillPaymentAccountRouting As List(Of IXTETOR.db.TillPaymentAccountRouting) = Nothing
    Dim _PaymentAccounts As List(Of IXTETOR.db.PaymentAccount) = Nothing
    Dim _PaymentMethods As List(Of IXTETOR.db.PaymentMethod) = Nothing
    Dim _DatePaidInFull As Date

    Private _OriginalOrderTotal As Decimal
    Private _OriginalAmountPaid As Decimal
    Private _HasOrderTotalChangedAfterFullPaymentTaken As Boolean
    Private _TotalCash As Decimal
    Private _TotalCard As Decimal
    Private _TotalCheque As Decimal
    Private _TotalOther As Decimal
    Private _TotalLoyaltyPoints As Decimal
    Private _LoyaltyPoints As Integer

    Private _Total As Decimal
    Public Property Total As Decimal
        Get
            Return _Total
        End Get
        Set(value As Decimal)
            _Total = value
        End Set
    End Property

    Private _Deposit As Decimal
    Public Property Deposit As Decimal
        Get
            Return _Deposit
        End Get
        Set(value As Decimal)
            _Deposit = value
        End Set
    End Property

    Private _PaidInFull As Boolean = False
    Public Property PaidInFull As Boolean
        Get
            Return _PaidInFull
        End Get
        Set(value As Boolean)
            _PaidInFull = value
        End Set
    End Property

    Private _IsQuickMode As Boolean = True

    Private _OrderNo As Integer = Nothing
    Public Property OrderNo() As Integer
        Get
            Return _OrderNo
        End Get
        Set(ByVal value As Integer)
            _OrderNo = value
        End Set
    End Property

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        'Validation and saving!
        Try
            ' Advanced mode neither spends points nor prints a receipt.
            If _IsQuickMode Then
                'Quick payment mode, all data is stored in the payment textbox controls
                If Not Checkout() Then
                    'checkout data is bad, just return
                    Exit Sub
                End If
            Else
                'Advanced payment mode, user has manually entered all payment info. 
                ' Just deduct loyalty points and store record(s) in Payments table

                'Is the amount paid a number?
                If Not IsNumeric(txtAmountPaid.Text) Then
                    MessageBox.Show("Amount paid must be a valid number.", "Data Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                'Calculate overpayment
                If Total - Deposit >= 0 Then
                    'positive total i.e. a sale
                    If Math.Round(CDec(txtAmountPaid.Text), 2, MidpointRounding.AwayFromZero) > Math.Round(Total - Deposit, 2, MidpointRounding.AwayFromZero) Then
                        MessageBox.Show("You have over paid for this order" & vbCrLf & vbCrLf & "Please amend the transaction", "Overpayment", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub 'overpaid, abort
                    End If
                Else
                    'negative total i.e. a refund
                    If Math.Round(CDec(txtAmountPaid.Text), 2, MidpointRounding.AwayFromZero) < Math.Round(Total - Deposit, 2, MidpointRounding.AwayFromZero) Then
                        MessageBox.Show("You have over paid for this order" & vbCrLf & vbCrLf & "Please amend the transaction", "Overpayment", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub 'overpaid, abort
                    End If
                End If

                'Remaining balance due after payment
                Dim RemainingBalance = Math.Round(Total - Deposit - Math.Round(CDec(txtAmountPaid.Text), 2, MidpointRounding.AwayFromZero), 2, MidpointRounding.AwayFromZero)

                'we will use this for loyalty point evaluation later
                If RemainingBalance = 0 Then
                    DatePaidInFull = dtDatePaid.Value
                    PaidInFull = True
                    ' Runs before the payment is added. Any loyalty amount typed in quick mode
                    ' before switching is still held and feeds the figure.
                    CalculateLoyaltyPoints()
                End If

                'Add the payment record
                Dim Payment = New IXTETOR.db.Payment With
                    {
                        .PaymentDate = dtDatePaid.Value,
                        .PaymentAccountId = ddlPaymentAccount.SelectedValue,
                        .TransactionRef = txtReference.Text,
                        .PaymentMethodId = ddlPaymentMethod.SelectedValue,
                        .UserId = gCurrentUser.PelviriaUserId,
                        .PaymentTypeId = 1, 'customer payment
                        .OurRef = OrderNo,
                        .Comments = txtComments.Text,
                        .MoneyIn = IIf(CDec(txtAmountPaid.Text) > 0, CDec(txtAmountPaid.Text), Nothing),
                        .MoneyOut = IIf(CDec(txtAmountPaid.Text) < 0, CDec(txtAmountPaid.Text) * -1, Nothing)
                    }
                IXTETOR.Payments.Add(Payment)

            End If

            '       set form returncode
            DialogResult = System.Windows.Forms.DialogResult.OK
            '       close it
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Could not record order payment." + vbCrLf + vbCrLf + ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Function IsPaymentRoutingConfigured() As Boolean
        'Payment routing summary:
        '
        'Accounts can be routed by payment method to a destination account, representing the drawer that money
        'is placed into when a payment is transacted. There is a many-1 relationship between products into
        'accounts. Routing is done at the till level

        Try
            'get available routing
            _TillPaymentAccountRouting = IXTETOR.Finance.Accounts.Routing.List()
            'get available accounts
            _PaymentAccounts = IXTETOR.Finance.Accounts.PaymentAccounts.List(True)

            'check that routing exists for this machine
            If IXTETOR.Config.Finance.IsComputerPaymentRouted(My.Computer.Name) = True Then
                'routing already exists for this computer
                Return True
            Else
                'no routing defined for this machine - add defaults

                'ensure that this machine is registered in the computers table
                Dim TillComputer As IXTETOR.db.Computer = IXTETOR.Computers.Computer(My.Computer.Name)
                ' The computer must have a record before IXTETOR.Computers.Id can return the
                ' TillComputerId used for the routes below.
                If TillComputer Is Nothing Then
                    'create a computer record
                    IXTETOR.Computers.Add(New IXTETOR.db.Computer With {.Active = True,
                                                               .IsTill = IXTETOR.Config.EPOS.IsTill(My.Computer.Name),
                                                               .ComputerName = My.Computer.Name,
                                                               .Description = "Auto-created for " & My.Computer.Name,
                                                               .PostcodeLookupPIN = Nothing,
                                                               .LicenseKey = String.Empty})
                Else
                    'identify the existing computer record 
                    TillComputer.Active = True
                    ' An existing record is overwritten, not just activated. Its description is
                    ' replaced and its PIN and licence key are cleared.
                    TillComputer.IsTill = IXTETOR.Config.EPOS.IsTill(My.Computer.Name)
                    TillComputer.ComputerName = My.Computer.Name
                    TillComputer.Description = "Auto-created for " & My.Computer.Name
                    TillComputer.PostcodeLookupPIN = Nothing
                    TillComputer.LicenseKey = String.Empty
                    'Save
                    IXTETOR.Computers.Update(TillComputer)
                End If

                'add default routing for this machine
                If IXTETOR.Config.Finance.IsComputerPaymentRouted(My.Computer.Name) = False Then

                    Dim TillMachineId As Integer = IXTETOR.Computers.Id(My.Computer.Name)

                    'Cash
                    IXTETOR.Finance.Accounts.Routing.Add(New IXTETOR.db.TillPaymentAccountRouting With {
                        .DestPaymentAccountId = IXTETOR.Config.EPOS.DefaultDestinationAccountCash,
                        .PaymentMethodTypeId = 1,
                        .TillComputerId = TillMachineId
                    })

                    'Cheque
                    IXTETOR.Finance.Accounts.Routing.Add(New IXTETOR.db.TillPaymentAccountRouting With {
                        .DestPaymentAccountId = IXTETOR.Config.EPOS.DefaultDestinationAccountCheque,
                        .PaymentMethodTypeId = 3,
                        .TillComputerId = TillMachineId
                    })

                    'Card
                    IXTETOR.Finance.Accounts.Routing.Add(New IXTETOR.db.TillPaymentAccountRouting With {
                        .DestPaymentAccountId = IXTETOR.Config.EPOS.DefaultDestinationAccountCard,
                        .PaymentMethodTypeId = 2,
                        .TillComputerId = TillMachineId
                    })

                    'Other
                    IXTETOR.Finance.Accounts.Routing.Add(New IXTETOR.db.TillPaymentAccountRouting With {
                        .DestPaymentAccountId = IXTETOR.Config.EPOS.DefaultDestinationAccountOther,
                        .PaymentMethodTypeId = 4,
                        .TillComputerId = TillMachineId
                    })

                    'reload routing for this machine
                    _TillPaymentAccountRouting = IXTETOR.Finance.Accounts.Routing.List()

                End If

            End If
        Catch ex As Exception
            ' Any failure returns False, and Load then closes the form. Routes added before the
            ' failure are kept.
            MessageBox.Show("Could not commit payment routing data." + vbCrLf + vbCrLf + ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        Return True
    End Function

    Private Sub hlSwitchQuickMode_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles hlSwitchQuickMode.LinkClicked
        pnAdvancedPayment.SendToBack()
        SetQuickTabStops()
        txtCash.Focus()
        _IsQuickMode = True

        'set the MRU state for advanced payments
        My.Settings.UseAdvancedPaymentMRU = False
    End Sub

    Private Sub hlSwitchToAdvanced_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles hlSwitchToAdvanced.LinkClicked
        ' Checked on every switch, not just at load.
        If IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_ADVANCED_PAYMENTS") Then
            pnQuickPayment.SendToBack()
            SetAdvancedTabStops()
            txtAmountPaid.Focus()
            _IsQuickMode = False

            'set the MRU state for advanced payments
            My.Settings.UseAdvancedPaymentMRU = True
        Else
            MessageBox.Show("You do not have permission to switch to Advanced Payment mode.", "No Permission", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
    End Sub

    Private Sub RemoveTabStops(c As Control)
        c.TabStop = False
        For Each ChildControl As Control In c.Controls
            RemoveTabStops(ChildControl)
        Next
    End Sub

    Private Sub SetQuickTabStops()

        'hide advanced panel and add its controls to tabstopper
        RemoveTabStops(pnAdvancedPayment)

        'show quick panel and add its controls to tabstopper
        txtCard.TabStop = True
        txtCash.TabStop = True
        txtCheque.TabStop = True
        txtOther.TabStop = True

    End Sub

    Private Sub SetAdvancedTabStops()

        'hide quick panel and add its controls to tabstopper
        'showadvanced panel and add its controls to tabstopper
        RemoveTabStops(pnQuickPayment)
        dtDatePaid.TabStop = True
        txtAmountPaid.TabStop = True
        ddlPaymentAccount.TabStop = True
        ddlPaymentMethod.TabStop = True
        txtReference.TabStop = True
        txtComments.TabStop = True

    End Sub

    Private Sub InsertQuickPayment(Comments As String)

        'Insert payment, routing according to config
        Dim CashAccountId As Integer = 0
        Dim CardAccountId As Integer = 0
        Dim ChequeAccountId As Integer = 0
        Dim OtherAccountId As Integer = 0

        If IXTETOR.Config.EPOS.IsTill(My.Computer.Name) Then
            'if we are on a till, route all payments to the till account
            Dim Dest = IXTETOR.Payments.Accounts.TillDestinationAccountId(My.Computer.Name)
            ' On a till, every method goes to the one till account and the routing list is not
            ' consulted.
            CashAccountId = Dest
            CardAccountId = Dest
            ChequeAccountId = Dest
            OtherAccountId = Dest
        Else

            'Get account and routing info
            Dim RoutingList = _TillPaymentAccountRouting.Where(Function(x) x.TillComputerId = IXTETOR.Computers.Id(My.Computer.Name)).ToList

            'Set destination account ID according to payment method
            For Each Rule In RoutingList
                ' These routing type ids are separate codes from the PaymentMethodId values
                ' written below. The two sets of numbers differ and must not be swapped.
                Select Case Rule.PaymentMethodTypeId
                    Case 1 'Cash
                        CashAccountId = Rule.DestPaymentAccountId
                    Case 2 'Card
                        CardAccountId = Rule.DestPaymentAccountId
                    Case 3 'Cheque
                        ChequeAccountId = Rule.DestPaymentAccountId
                    Case 4 'Other
                        OtherAccountId = Rule.DestPaymentAccountId
                End Select
            Next
        End If

        'Write the cash record
        'Positive cash
        If _TotalCash > 0 Then
            IXTETOR.Payments.Add(New IXTETOR.db.Payment With {
                                .PaymentDate = Now(),
                                .PaymentAccountId = CashAccountId,
                                .TransactionRef = String.Empty,
                                .PaymentMethodId = 1, 'Cash
                                .UserId = gCurrentUser.PelviriaUserId,
                                .PaymentTypeId = 1,
                                .OurRef = _OrderNo,
                                .Comments = Comments,
                                .MoneyIn = _TotalCash
                                })
        End If

        'Negative cash
        If _TotalCash < 0 Then
            IXTETOR.Payments.Add(New IXTETOR.db.Payment With {
                                .PaymentDate = Now(),
                                .PaymentAccountId = CashAccountId,
                                .TransactionRef = String.Empty,
                                .PaymentMethodId = 1, 'Cash
                                .UserId = gCurrentUser.PelviriaUserId,
                                .PaymentTypeId = 1,
                                .OurRef = _OrderNo,
                                .Comments = Comments,
                                .MoneyOut = _TotalCash * -1
                                })
        End If

        'Positive Card
        If _TotalCard > 0 Then
            IXTETOR.Payments.Add(New IXTETOR.db.Payment With {
                                .PaymentDate = Now(),
                                .PaymentAccountId = CardAccountId,
                                .TransactionRef = String.Empty,
                                .PaymentMethodId = 7, 'Card
                                .UserId = gCurrentUser.PelviriaUserId,
                                .PaymentTypeId = 1,
                                .OurRef = _OrderNo,
                                .Comments = Comments,
                                .MoneyIn = _TotalCard
                                })
        End If

        'Negative Card
        If _TotalCard < 0 Then
            IXTETOR.Payments.Add(New IXTETOR.db.Payment With {
                                .PaymentDate = Now(),
                                .PaymentAccountId = CardAccountId,
                                .TransactionRef = String.Empty,
                                .PaymentMethodId = 7, 'Card
                                .UserId = gCurrentUser.PelviriaUserId,
                                .PaymentTypeId = 1,
                                .OurRef = _OrderNo,
                                .Comments = Comments,
                                .MoneyOut = _TotalCard * -1
                                })
        End If

        'Positive Cheque
        If _TotalCheque > 0 Then
            IXTETOR.Payments.Add(New IXTETOR.db.Payment With {
                                .PaymentDate = Now(),
                                .PaymentAccountId = ChequeAccountId,
                                .TransactionRef = String.Empty,
                                .PaymentMethodId = 2, 'Cheque
                                .UserId = gCurrentUser.PelviriaUserId,
                                .PaymentTypeId = 1,
                                .OurRef = _OrderNo,
                                .Comments = Comments,
                                .MoneyIn = _TotalCheque
                                })
        End If

        'Negative Cheque
        If _TotalCheque < 0 Then
            IXTETOR.Payments.Add(New IXTETOR.db.Payment With {
                                .PaymentDate = Now(),
                                .PaymentAccountId = ChequeAccountId,
                                .TransactionRef = String.Empty,
                                .PaymentMethodId = 2, 'Cheque
                                .UserId = gCurrentUser.PelviriaUserId,
                                .PaymentTypeId = 1,
                                .OurRef = _OrderNo,
                                .Comments = Comments,
                                .MoneyOut = _TotalCheque * -1
                                })
        End If

        'Positive 'Other'
        If _TotalOther > 0 Then
            IXTETOR.Payments.Add(New IXTETOR.db.Payment With {
                                .PaymentDate = Now(),
                                .PaymentAccountId = OtherAccountId,
                                .TransactionRef = String.Empty,
                                .PaymentMethodId = 8, 'Other
                                .UserId = gCurrentUser.PelviriaUserId,
                                .PaymentTypeId = 1,
                                .OurRef = _OrderNo,
                                .Comments = Comments,
                                .MoneyIn = _TotalOther
                                })
        End If

        'Negative 'Other'
        If _TotalOther < 0 Then
            IXTETOR.Payments.Add(New IXTETOR.db.Payment With {
                                .PaymentDate = Now(),
                                .PaymentAccountId = OtherAccountId,
                                .TransactionRef = String.Empty,
                                .PaymentMethodId = 8, 'Other
                                .UserId = gCurrentUser.PelviriaUserId,
                                .PaymentTypeId = 1,
                                .OurRef = _OrderNo,
                                .Comments = Comments,
                                .MoneyOut = _TotalOther * -1
                                })
        End If

    End Sub

    Private Sub CalculateLoyaltyPoints()
        'Add loyalty point(s)
        If IXTETOR.Config.DiscountLoyaltyPointsEnabled Then
            Dim CustId As Integer = IXTETOR.Orders.CustomerId(_OrderNo)
            ' Orders with no customer earn nothing and leave _LoyaltyPoints at 0.
            If CustId > 0 Then

                'Find out how much a loyalty point is worth
                Dim PointsPerPoundValue = IXTETOR.Config.DiscountLoyaltyPointsPerPoundValue

                'Loyalty points earned
                Dim LoyaltyPointsEarned As Int32 = 0
                Dim ItemLoyaltyPointsTotal As Integer = 0

                'calculate the total amount paid except total points deduced
                'this ensures that points earn doesn't corrupt order total to
                'make it paid even if the money amounts haven't been exactly met
                Dim PaymentTotal As Decimal = 0D
                ' The label was filled with Format(Total, "0.00") in Load. If it does not parse,
                ' PaymentTotal stays 0 and only the item points and spent points feed the figure.
                Decimal.TryParse(lblTotalAmount.Text, PaymentTotal)

                'Calculate total LoyaltyPoints for the items
                For Each d As IXTETOR.db.OrderDetail In IXTETOR.Orders.OrderDetails.List(_OrderNo)
                    ItemLoyaltyPointsTotal += IXTETOR.Products.LoyaltyPoints(d.Sku) * d.Qty
                Next

                'Calculate Loyalty Points: payment total - used points x number of points per pound of money plus item points.
                '                          if there were previous payments then e.g. (116 - 10 ) * 2.5 + 20 = 285
                LoyaltyPointsEarned = (PaymentTotal - _TotalLoyaltyPoints) * PointsPerPoundValue + ItemLoyaltyPointsTotal

                'Load customer
                Dim CustomerNo As Integer = IXTETOR.Customers.CustomerNo(CustId)

                'we need to adjust loyalty points earned based on any manual adjustment to the order total value  after the original
                'point calculation upon first payment.  e.g. if we didn't pay in full, then either:
                '    1) we added an item(s) to increase the order total, or
                '    2) we removed an item(s) to decrease the order total.
                If OriginalOrderTotal <> 0D Then
                    ' This replaces, rather than adds to, the figure worked out above whenever the
                    ' order total has moved since the first payment. For example, an original
                    ' total of 100.00 that is now 120.00, with no points spent and 2.5 points per
                    ' pound, gives 20 × 2.5 = 50 points.
                    Dim AmountOrderTotalChanged As Decimal = IXTETOR.Orders.Total(_OrderNo) - OriginalOrderTotal - _TotalLoyaltyPoints
                    If AmountOrderTotalChanged <> 0 Then
                        If AmountOrderTotalChanged > 0 Then
                            '1) total was increased, so we will need to award some new points to the customer
                            LoyaltyPointsEarned = AmountOrderTotalChanged * PointsPerPoundValue
                        Else
                            '2) total was reduced, so we will need to remove some of the loyalty points
                            LoyaltyPointsEarned = AmountOrderTotalChanged * PointsPerPoundValue
                        End If
                    End If
                End If

                ' A result of zero also takes the Else branch, so DeductPoints is called with 0.
                If LoyaltyPointsEarned > 0 Then
                    'Add loyalty points
                    IXTETOR.Discount.LoyaltyPoints.Add(CustomerNo, LoyaltyPointsEarned)
                Else
                    IXTETOR.Discount.LoyaltyPoints.DeductPoints(CustomerNo, LoyaltyPointsEarned * -1)
                End If

                'Save the number of loyalty points actually received so we can print it ona receipt
                _LoyaltyPoints = LoyaltyPointsEarned
            End If
        End If
    End Sub

    Private Function SpendLoyaltyPoints() As Boolean
        'Spend loyalty points if applicable
        Dim CustId As Integer = IXTETOR.Orders.CustomerId(_OrderNo)
        ' "And" evaluates both sides. With no customer or an empty points box, the function
        ' returns True and the checkout carries on.
        If CustId > 0 And (txtLoyaltyPoints.Text <> String.Empty) Then
            ' Points are only spent on a positive order total. On a refund, any loyalty amount
            ' entered still counts in TotalPaidNow but nothing is deducted.
            If Total > 0 Then
                'Load customer
                Dim CustomerNo As Integer = IXTETOR.Customers.CustomerNo(CustId)

                'get loyalty point value
                Dim PointValue = IXTETOR.Config.DiscountLoyaltyPointsEarnValue

                'get points available for this customer
                If (IXTETOR.Discount.LoyaltyPoints.AvailableLoyaltyPoints(CustomerNo) * PointValue) - _TotalLoyaltyPoints < 0 Then
                    MessageBox.Show("This customer doesn't have enough loyalty points to cover this transaction." + vbCrLf + vbCrLf + "Cannot complete the sale", "Loyalty Points Exceeded",
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If

                ' Checked against the order Total, not Total - Deposit, so this only catches
                ' points worth more than the whole order.
                If Total - _TotalLoyaltyPoints < 0 Then
                    MessageBox.Show("The customer has overpaid for their order" + vbCrLf + vbCrLf + "Please amend the transaction", "Over-payment",
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If

                'Add group discount for points deducted
                IXTETOR.Discount.LoyaltyPoints.ApplyLoyaltyDiscountToOrder(_OrderNo, Math.Round(_TotalLoyaltyPoints, 2, MidpointRounding.AwayFromZero), True)

                'Deduct the points from the customer
                IXTETOR.Discount.LoyaltyPoints.DeductPoints(CustomerNo, IXTETOR.Discount.LoyaltyPoints.MoneyValueToPoints(_TotalLoyaltyPoints))

            End If
        End If

        Return True
    End Function

    Private Function Checkout() As Boolean

        ' Warnings are set in the KeyUp handlers, so this only reflects text typed by key. The
        ' amount fields read here are those rounded values, not the box text.
        If imgCashWarning.Visible Or imgCardWarning.Visible Or imgChequeWarning.Visible Or imgOtherWarning.Visible Or imgLoyaltyPointsWarning.Visible Then
            'At least one of the amounts entered is not a valid number
            MessageBox.Show("One of the cash, card, cheque or other amounts you entered is not a valid number." + vbCrLf + vbCrLf +
                            "Please correct the error and try again.", "Invalid Amount", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        'At least one payment amount text box must contain a number
        If txtCard.Text = String.Empty And txtCash.Text = String.Empty And txtCheque.Text = String.Empty And txtOther.Text = String.Empty And txtLoyaltyPoints.Text = String.Empty Then
            MessageBox.Show("Please enter a cash, card, cheque or other amount", "Enter Amount", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        'At least one amount must be non-zero
        Dim TotalPaidNow = _TotalCash + _TotalCard + _TotalCheque + _TotalOther + _TotalLoyaltyPoints
        If TotalPaidNow = 0 Then
            MessageBox.Show("Please enter a payment amount.", "Enter Payment Amount", MessageBoxButtons.OK, MessageBoxIcon.Question)
            Return False
        End If

        ' The refund path awards or removes points and writes payments, but never sets PaidInFull.
        If TotalPaidNow < 0 Then
            If MessageBox.Show("You have entered a negative amount." + vbCrLf + vbCrLf + "Is this a product return or refund?", "Is this a product return or refund?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                'user doesn't want a money back..
                Return False
            Else
                'return or refund validated
                '        Deduct loyalty points if used
                If SpendLoyaltyPoints() = False Then
                    Return False
                End If

                '        Insert payments, routing according to config
                CalculateLoyaltyPoints()
                InsertQuickPayment("Product Return/Refund")

                '        Print recipet (if checkbox allows)
                If Me.cbPrintReceipt.Checked Then
                    'and set up to print a receipt
                    PrintReceipt(ReceiptType.rcptPaidInFull, False)
                Else
                    PrintReceipt(ReceiptType.rcptPaidInFull, True)
                End If

                '       set form returncode
                DialogResult = System.Windows.Forms.DialogResult.OK
                '       close it
                Me.Close()
                Return True
            End If

        End If

        ' The comparison is unrounded. For example, a balance of 50.004 against 50.00 entered is
        ' treated as a deposit.
        If TotalPaidNow < (Total - Deposit) Then
            If MessageBox.Show("The amount paid is less than the total outstanding for the purchase." + vbCrLf + vbCrLf + "Is this a deposit?", "Is this a deposit?",
                                    MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                'user doesn't want a deposit..
                Return False
            Else
                'deposit validated
                '        Deduct loyalty points if used
                If SpendLoyaltyPoints() = False Then
                    Return False
                End If

                '        Insert payment, routing according to config
                InsertQuickPayment("Deposit")

                '        Print recipet (if checkbox allows)
                If Me.cbPrintReceipt.Checked Then
                    'and set up to print a receipt
                    PrintReceipt(ReceiptType.rcptDeposit, False)
                Else
                    ' With the box unchecked, the receipt is still built with PrintToMemoryOnly
                    ' True instead of being skipped.
                    PrintReceipt(ReceiptType.rcptPaidInFull, True)
                End If

                '       set form returncode
                DialogResult = System.Windows.Forms.DialogResult.OK
                '       close it
                Me.Close()
                Return True
            End If
        End If

        If TotalPaidNow >= (Total - Deposit) Then
            If TotalPaidNow > (Total - Deposit) Then
                MessageBox.Show("You have overpaid for this order" & vbCrLf & vbCrLf & "Please amend the transaction", "Overpayment", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False 'overpaid, abort
            Else
                'paid in full

                '        Deduct loyalty points if used
                If SpendLoyaltyPoints() = False Then
                    Return False
                End If

                '        Insert payment if required, routing according to config
                If _TotalCash <> 0 Or _TotalCard <> 0 Or _TotalCheque <> 0 Or _TotalOther <> 0 Then
                    CalculateLoyaltyPoints()
                    InsertQuickPayment("Paid in full / final payment")
                End If

                DatePaidInFull = dtDatePaid.Value
                PaidInFull = True

                '        Print recipet (if checkbox allows)
                If Me.cbPrintReceipt.Checked Then
                    'and set up to print a receipt
                    PrintReceipt(ReceiptType.rcptPaidInFull, False)
                Else
                    PrintReceipt(ReceiptType.rcptPaidInFull, True)
                End If

                '       set form returncode
                DialogResult = System.Windows.Forms.DialogResult.OK
                '       close it
                Me.Close()
                Return True
            End If
        End If

        ' Reached only if neither comparison above holds.
        Return False
    End Function

    Private Sub txtCash_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtCash.KeyUp
        imgCashWarning.Visible = False

        ' A lone "-" counts as empty, so starting a negative amount shows no warning while typing.
        ' Nothing assigned to a Decimal is 0.
        If txtCash.Text = String.Empty OrElse txtCash.Text = "-" Then
            _TotalCash = Nothing
            btnCash.Enabled = True
        Else
            ' The quick-pay button for this method is disabled while its box has text.
            btnCash.Enabled = False
            If IsNumeric(txtCash.Text) Then
                ' Goes through Decimal before rounding, so the pence are kept.
                _TotalCash = Math.Round(CDec(txtCash.Text), 2, MidpointRounding.AwayFromZero)
            Else
                imgCashWarning.Visible = True
                _TotalCash = Nothing
            End If
        End If

        ' Check for key entry
        If e.KeyCode = Keys.Enter Then
            ' Send value to OK button procedure
            btnOK_Click(Me, Nothing)
        End If

    End Sub

    Private Sub txtCard_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtCard.KeyUp
        imgCardWarning.Visible = False

        If txtCard.Text = String.Empty OrElse txtCard.Text = "-" Then
            _TotalCard = Nothing
            btnCard.Enabled = True
        Else
            btnCard.Enabled = False
            If IsNumeric(txtCard.Text) Then
                ' Same Decimal conversion as the cash box.
                _TotalCard = Math.Round(CDec(txtCard.Text), 2, MidpointRounding.AwayFromZero)
            Else
                imgCardWarning.Visible = True
                _TotalCard = Nothing
            End If
        End If

        ' Check for key entry
        If e.KeyCode = Keys.Enter Then
            ' Send value to OK button procedure
            btnOK_Click(Me, Nothing)
        End If

    End Sub

    Private Sub txtCheque_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtCheque.KeyUp
        imgChequeWarning.Visible = False

        If txtCheque.Text = String.Empty OrElse txtCheque.Text = "-" Then
            _TotalCheque = Nothing
            btnCheque.Enabled = True
        Else
            btnCheque.Enabled = False
            If IsNumeric(txtCheque.Text) Then
                ' Same Decimal conversion as the cash box.
                _TotalCheque = Math.Round(CDec(txtCheque.Text), 2, MidpointRounding.AwayFromZero)
            Else
                imgChequeWarning.Visible = True
                _TotalCheque = Nothing
            End If
        End If

        ' Check for key entry
        If e.KeyCode = Keys.Enter Then
            ' Send value to OK button procedure
            btnOK_Click(Me, Nothing)
        End If

    End Sub

    Private Sub txtOther_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtOther.KeyUp
        imgOtherWarning.Visible = False

        If txtOther.Text = String.Empty OrElse txtOther.Text = "-" Then
            _TotalOther = Nothing
            btnOther.Enabled = True
        Else
            btnOther.Enabled = False
            If IsNumeric(txtOther.Text) Then
                ' Same Decimal conversion as the cash box.
                _TotalOther = Math.Round(CDec(txtOther.Text), 2, MidpointRounding.AwayFromZero)
            Else
                imgOtherWarning.Visible = True
                _TotalOther = Nothing
            End If
        End If

        ' Check for key entry
        If e.KeyCode = Keys.Enter Then
            ' Send value to OK button procedure
            btnOK_Click(Me, Nothing)
        End If

    End Sub

    Private Sub txtLoyaltyPoints_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtLoyaltyPoints.KeyUp
        imgLoyaltyPointsWarning.Visible = False

        If txtLoyaltyPoints.Text = String.Empty OrElse txtLoyaltyPoints.Text = "-" Then
            _TotalLoyaltyPoints = Nothing
            btnLoyaltyPoints.Enabled = True
        Else
            btnLoyaltyPoints.Enabled = False
            If IsNumeric(txtLoyaltyPoints.Text) Then
                ' This is a money amount, not a number of points. SpendLoyaltyPoints converts it
                ' with MoneyValueToPoints.
                _TotalLoyaltyPoints = Math.Round(CDec(txtLoyaltyPoints.Text), 2, MidpointRounding.AwayFromZero)
            Else
                imgLoyaltyPointsWarning.Visible = True
                _TotalLoyaltyPoints = Nothing
            End If
        End If

        ' Check for key entry
        If e.KeyCode = Keys.Enter Then
            ' Send value to OK button procedure
            btnOK_Click(Me, Nothing)
        End If

    End Sub

    Private Sub btnCash_Click(sender As Object, e As EventArgs) Handles btnCash.Click
        If Convert.ToDouble(Total - Deposit) = 0 Then
            Exit Sub
        End If

        ' The loyalty amount and its box are left as they are, so anything already entered there
        ' still adds to TotalPaidNow in Checkout.
        ClearDownAmounts()

        'Fill in the cash
        _TotalCash = (Total - Deposit)
        txtCash.Text = Format((Total - Deposit), "0.00")

        'kick off a screen and give user time to see where their entry went
        Application.DoEvents()
        System.Threading.Thread.Sleep(300)

        'and try to checkout
        Checkout()
    End Sub

    Private Sub btnCard_Click(sender As Object, e As EventArgs) Handles btnCard.Click
        If Convert.ToDouble(Total - Deposit) = 0 Then
            Exit Sub
        End If
        ClearDownAmounts()

        'Fill in the card
        _TotalCard = (Total - Deposit)
        txtCard.Text = Format((Total - Deposit), "0.00")

        'and try to checkout
        Checkout()
    End Sub

    Private Sub btnCheque_Click(sender As Object, e As EventArgs) Handles btnCheque.Click
        If Convert.ToDouble(Total - Deposit) = 0 Then
            Exit Sub
        End If
        ClearDownAmounts()

        'Fill in the cheque
        _TotalCheque = (Total - Deposit)
        txtCheque.Text = Format((Total - Deposit), "0.00")

        'and try to checkout
        Checkout()
    End Sub

    Private Sub btnOther_Click(sender As Object, e As EventArgs) Handles btnOther.Click
        If Convert.ToDouble(Total - Deposit) = 0 Then
            Exit Sub
        End If
        ClearDownAmounts()

        'Fill in the other
        _TotalOther = (Total - Deposit)
        txtOther.Text = Format((Total - Deposit), "0.00")

        'and try to checkout
        Checkout()
    End Sub

    Private Sub btnLoyaltyPoints_Click(sender As Object, e As EventArgs) Handles btnLoyaltyPoints.Click
        If Convert.ToDouble(Total - Deposit) = 0 Then
            Exit Sub
        End If
        ClearDownAmounts()

        'Fill in the loyaltypoints cost
        _TotalLoyaltyPoints = (Total - Deposit)
        txtLoyaltyPoints.Text = Format((Total - Deposit), "0.00")

        'and try to checkout
        Checkout()
    End Sub


    Private Sub ClearDownAmounts()
        '   set all money vars to 0
        _TotalCash = Nothing
        _TotalCard = Nothing
        _TotalCheque = Nothing
        _TotalOther = Nothing

        '   Reset all textboxes to empty
        txtCash.Text = String.Empty
        txtCard.Text = String.Empty
        txtCheque.Text = String.Empty
        txtOther.Text = String.Empty

    End Sub

    Private Function GetPaymentTypes() As ReceiptPrinter.PaymentTypes
        ' create populated paytypes object
        GetPaymentTypes = New ReceiptPrinter.PaymentTypes(_TotalCash,
                                                          _TotalCheque,
                                                          _TotalCard,
                                                          _TotalOther,
                                                          0D,
                                                          0D)
    End Function

    Enum ReceiptType
        rcptPaidInFull
        rcptDeposit
    End Enum

    ''' <summary>
    ''' Does nothing without a receipt printer. Otherwise it replaces the global gReceipt on each
    ''' call and re-reads the totals from the order.
    ''' </summary>
    Public Sub PrintReceipt(Type As ReceiptType, PrintToMemoryOnly As Boolean)
        ' Defaults to standard receipt

        If IXTETOR.Config.EPOS.ReceiptPrinterPresent Then

            '    initialise global receipt object
            gReceipt = New ReceiptPrinter
            gReceipt.ReceiptType = ReceiptPrinter.ReceiptTypes.rtStandard
            gReceipt.OrderNo = _OrderNo


            '     Add in sale items to receipt
            For Each ord As IXTETOR.Orders.OrderDetails.SummaryData In
                IXTETOR.Orders.OrderDetails.ListSummary(OrderNo)
                'Hide special offer discount line, but add actual items
                If Not ord.Sku = -100 Then
                    gReceipt.AddLineItem(ord.Sku,
                                         ord.Description,
                                         ord.Quantity,
                                         ord.ExVatPriceTotal,
                                         ord.IncVatPrice,
                                         ord.TaxRate,
                                         ord.TaxCode,
                                         ord.TaxId)
                End If
            Next


            '    Set values
            '       Order no (done above)
            '       Total
            gReceipt.Total = IXTETOR.Orders.Total(_OrderNo)
            '       Deposit
            gReceipt.Deposit = IXTETOR.Orders.Deposit(_OrderNo)
            '       Paytypes
            gReceipt.PaymentSummary = GetPaymentTypes()

            '       Customer (only has effect if receipt type=invoice)
            '       Discount/Sale
            gReceipt.Discount = IXTETOR.Orders.Discount(_OrderNo)
            '       Loyalty Points
            gReceipt.PointsEarned = _LoyaltyPoints

            'finally print
            gReceipt.Print(IXTETOR.Config.EPOS.ReceiptPrinterForcePreview, PrintToMemoryOnly)

        End If
    End Sub

#Region "Dpi Change Handlers"

    Private Sub frmTakePaymentForOrder_DpiChanged(sender As Object, e As DpiChangedEventArgs) Handles Me.DpiChanged

        Tracer.Log("frmTakePaymentForOrder_DpiChanged()")
        Tracer.Log(String.Format("   Old DPI:{0}, New DPI:{1}", e.DeviceDpiOld, e.DeviceDpiNew))

        If _formShown Then

            Tracer.Log("   _formShown is true - DoDpiScaling()")

            DoDpiScaling(e.DeviceDpiOld, e.DeviceDpiNew)

        End If

    End Sub

    Protected Overrides Sub DoDpiScaling(oldDpiScaling As Integer, newDpiScaling As Integer)

        Tracer.Log("DoDpiScaling()")

        ' For example, a move from 96 to 144 DPI gives 1.5.
        Dim ScalingFactor As Single = newDpiScaling / oldDpiScaling

        DoHyperlinkDpi(ScalingFactor)

        Me.PerformLayout()

        ' Queued so that AfterDpiChange runs after the current DPI message has been handled.
        Me.BeginInvoke(New Action(AddressOf AfterDpiChange))

    End Sub

    Protected Overrides Sub AfterDpiChange()
        Tracer.Log("AfterDpiChange()")
    End Sub

    ''' <summary>
    ''' WinForms hyperlinks of type LinkLabel, to not honour parent DPI changes to we must manually
    ''' apply a DPI change
    ''' </summary>
    Private Sub DoHyperlinkDpi(scalingFactor As Single)

    End Sub

#End Region

End Class
