''' <summary>
''' Records one payment against a purchase. On load, the form reads the purchase's total and deposit
''' and shows the outstanding balance (total minus deposit). It also fills the account and method
''' dropdowns. On OK, the typed amount is checked against that balance and the purchase is marked
''' paid when the amount settles it exactly. A payment row is then added, with a positive amount
''' stored as money out and a negative one as money in. Quick and advanced panels overlap, so
''' switching sends one behind the other and resets tab stops to match; advanced mode needs a
''' permission.
''' </summary>
Public Class frmMakePaymentForPurchase

    ''' <summary>
    ''' Running per-method totals kept by the matching KeyUp handlers; each drops to 0 for blank
    ''' text, a lone "-", or anything non-numeric.
    ''' </summary>
    Private _TotalCash As Decimal
    Private _TotalCard As Decimal
    Private _TotalCheque As Decimal
    Private _TotalOther As Decimal

    ''' <summary>
    ''' Kept as fields so the PropName lambdas in the Initialise methods can refer to an element of
    ''' the bound list.
    ''' </summary>
    Private PaymentMethods As List(Of IXTETOR.db.PaymentMethod) = Nothing
    Private PaymentAccounts As List(Of IXTETOR.db.PaymentAccount) = Nothing

    ''' <summary>
    ''' Loaded in Load from the purchase; Total minus Deposit is the balance btnOK validates against
    ''' and displays as lblBalanceAmount.
    ''' </summary>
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

    ''' <summary>
    ''' Set True by btnOK only when the amount clears the balance exactly, so a caller can read it
    ''' after the dialog returns OK.
    ''' </summary>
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

    ''' <summary>
    ''' Must be set before the form loads, because Load fetches deposit and total for it and btnOK
    ''' stores the payment under it.
    ''' </summary>
    Private _PurchaseNo As Integer = 0
    Public Property PurchaseNo() As Integer
        Get
            Return _PurchaseNo
        End Get
        Set(ByVal value As Integer)
            _PurchaseNo = value
        End Set
    End Property

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            If Not IsNumeric(txtAmountPaid.Text) Then
                MessageBox.Show("Amount paid must be a valid number.", "Data Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' The sign of Total picks the direction of the check. With Total 100 and Deposit 40
            ' the balance is 60, and typing 60.005 rounds to 60.01, which exceeds 60 and is
            ' rejected. With a negative total, any amount below the (negative) balance is rejected
            ' instead.
            If Total >= 0 Then
                If Math.Round(CDec(txtAmountPaid.Text), 2, MidpointRounding.AwayFromZero) > Total - Deposit Then
                    MessageBox.Show("You have over paid for this purchase" & vbNewLine & vbNewLine & "Please amend the transaction", "Overpayment", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            Else
                If Math.Round(CDec(txtAmountPaid.Text), 2, MidpointRounding.AwayFromZero) < Total - Deposit Then
                    MessageBox.Show("You have over paid for this purchase" & vbNewLine & vbNewLine & "Please amend the transaction", "Overpayment", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            End If
            ' Only an exact match after rounding marks the purchase paid, e.g. 100 - 40 - 60 = 0;
            ' a partial payment skips this and is still recorded below.
            If (Total - Deposit) - (Math.Round(CDec(txtAmountPaid.Text), 2, MidpointRounding.AwayFromZero)) = 0D Then
                IXTETOR.Purchases.Paid(_PurchaseNo, True, dtDatePaid.Value, Nothing)
                PaidInFull = True
            End If

            ' A positive amount goes to MoneyOut and a negative one to MoneyIn as its magnitude,
            ' e.g. -25 gives MoneyIn 25; zero leaves both Nothing.
            IXTETOR.Payments.Add(New IXTETOR.db.Payment With {
                             .OurRef = _PurchaseNo,
                             .PaymentDate = dtDatePaid.Value,
                             .PaymentAccountId = CInt(ddlPaymentAccount.SelectedValue),
                             .TransactionRef = txtReference.Text,
                             .PaymentMethodId = CInt(ddlPaymentMethod.SelectedValue),
                             .UserId = gCurrentUser.PelviriaUserId,
                             .PaymentTypeId = 2,
                             .Comments = txtComments.Text,
                             .MoneyIn = IIf(CDbl(Math.Round(CDec(txtAmountPaid.Text), 2, MidpointRounding.AwayFromZero)) < 0.0, Math.Round(CDec(txtAmountPaid.Text), 2, MidpointRounding.AwayFromZero) * -1D, Nothing),
                             .MoneyOut = IIf(CDbl(Math.Round(CDec(txtAmountPaid.Text), 2, MidpointRounding.AwayFromZero)) > 0.0, Math.Round(CDec(txtAmountPaid.Text), 2, MidpointRounding.AwayFromZero), Nothing)
                             }, Nothing)
            ' Reached only after the save succeeds; any exception above is shown and the form
            ' stays open with DialogResult unchanged.
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Could not record purchase payment." & vbNewLine & vbNewLine & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' PropName turns the lambdas into property names, so Description is displayed and
    ''' PaymentAccountId becomes the SelectedValue that btnOK converts with CInt.
    ''' </summary>
    Private Sub InitialisePaymentAccounts()
        PaymentAccounts = IXTETOR.Payments.Accounts.List(True, Nothing)
        ddlPaymentAccount.DataSource = PaymentAccounts
        ddlPaymentAccount.DisplayMember = IXTETOR.Helpers.PropName(Of String)(Function() PaymentAccounts(0).Description)
        ddlPaymentAccount.ValueMember = IXTETOR.Helpers.PropName(Of Integer)(Function() PaymentAccounts(0).PaymentAccountId)
    End Sub

    ''' <summary>
    ''' Same binding pattern as the accounts; PaymentMethodsId is the value btnOK stores as
    ''' PaymentMethodId.
    ''' </summary>
    Private Sub InitialisePaymentMethods()
        PaymentMethods = IXTETOR.Payments.Methods.List(Nothing)
        ddlPaymentMethod.DataSource = PaymentMethods
        ddlPaymentMethod.DisplayMember = IXTETOR.Helpers.PropName(Of String)(Function() PaymentMethods(0).Description)
        ddlPaymentMethod.ValueMember = IXTETOR.Helpers.PropName(Of Integer)(Function() PaymentMethods(0).PaymentMethodsId)
    End Sub

    ''' <summary>
    ''' Both dropdowns are bound and the purchase figures fetched before any labels are formatted,
    ''' since the labels read Deposit and Total.
    ''' </summary>
    Private Sub frmMakePaymentForPurchase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            dtDatePaid.Value = Now
            InitialisePaymentAccounts()
            InitialisePaymentMethods()
            Deposit = IXTETOR.Purchases.Deposit(_PurchaseNo, Nothing)
            Total = IXTETOR.Purchases.Total(_PurchaseNo, Nothing)
            lblDepositPaidAmount.Text = Format(Deposit, "0.00")
            lblTotalAmount.Text = Format(Total, "0.00")
            lblBalanceAmount.Text = Format(Total - Deposit, "0.00")
            txtCard.Text = String.Empty
            txtCash.Text = String.Empty
            txtCheque.Text = String.Empty
            ' The net effect leaves the advanced panel in front with its tab stops on. The quick
            ' boxes end without tab stops, because SetAdvancedTabStops clears the quick panel
            ' again after SetQuickTabStops enabled them.
            pnAdvancedPayment.SendToBack()
            RemoveTabStops(pnQuickPayment)
            RemoveTabStops(pnAdvancedPayment)
            SetQuickTabStops()
            pnQuickPayment.SendToBack()
            SetAdvancedTabStops()
            txtAmountPaid.Focus()
            _IsQuickMode = False
        Catch ex As Exception
            MessageBox.Show("Could not load form data." & vbNewLine & vbNewLine & ex.Message, "Load Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Brings the quick panel forward and restores its tab order, then stores the choice in the
    ''' UseAdvancedPaymentMRU setting.
    ''' </summary>
    Private Sub hlSwitchQuickMode_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        pnAdvancedPayment.SendToBack()
        SetQuickTabStops()
        txtCash.Focus()
        _IsQuickMode = True
        My.Settings.UseAdvancedPaymentMRU = False
    End Sub

    ''' <summary>
    ''' On denial nothing changes: panel order, tab stops, mode flag and the saved setting all stay
    ''' as they were.
    ''' </summary>
    Private Sub hlSwitchToAdvanced_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles hlSwitchToAdvanced.LinkClicked
        If IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_ADVANCED_PAYMENTS") Then
            pnQuickPayment.SendToBack()
            SetAdvancedTabStops()
            txtAmountPaid.Focus()
            _IsQuickMode = False
            My.Settings.UseAdvancedPaymentMRU = True
        Else
            MessageBox.Show("You do not have permission to switch to Advanced Payment mode.", "No Permission", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Recurses through every nested child, so the container and all controls inside it lose their
    ''' tab stop.
    ''' </summary>
    Private Sub RemoveTabStops(c As Control)
        c.TabStop = False
        For Each ctr As Control In c.Controls
            RemoveTabStops(ctr)
        Next
    End Sub
    ''' <summary>
    ''' Clearing the advanced panel first means Tab cycles only through the four quick amount boxes.
    ''' </summary>
    Private Sub SetQuickTabStops()
        RemoveTabStops(pnAdvancedPayment)
        txtCard.TabStop = True
        txtCash.TabStop = True
        txtCheque.TabStop = True
        txtOther.TabStop = True
    End Sub
    ''' <summary>
    ''' Mirror of SetQuickTabStops: quick-panel stops are cleared so Tab walks just the advanced
    ''' fields.
    ''' </summary>
    Private Sub SetAdvancedTabStops()
        RemoveTabStops(pnQuickPayment)
        dtDatePaid.TabStop = True
        txtAmountPaid.TabStop = True
        ddlPaymentAccount.TabStop = True
        ddlPaymentMethod.TabStop = True
        txtReference.TabStop = True
        txtComments.TabStop = True
    End Sub

    ''' <summary>
    ''' Runs on every key release so the total tracks the text as typed. A lone "-" counts as 0
    ''' without a warning while a negative number is being started. Values round to two places away
    ''' from zero, e.g. "7.125" becomes 7.13.
    ''' </summary>
    Private Sub txtCash_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtCash.KeyUp
        imgCashWarning.Visible = False
        If txtCash.Text = String.Empty OrElse txtCash.Text = "-" Then
            _TotalCash = 0.0
            Exit Sub
        End If
        If Not IsNumeric(txtCash.Text) Then
            imgCashWarning.Visible = True
            _TotalCash = 0.0
        Else
            _TotalCash = CDec(Math.Round(CSng(txtCash.Text), 2, MidpointRounding.AwayFromZero))
        End If
    End Sub

    ''' <summary>
    ''' Same rules as the cash box, kept in _TotalCard with its own warning icon.
    ''' </summary>
    Private Sub txtCard_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtCard.KeyUp
        imgCardWarning.Visible = False
        If txtCard.Text = String.Empty OrElse txtCard.Text = "-" Then
            _TotalCard = 0.0
            Exit Sub
        End If

        If Not IsNumeric(txtCard.Text) Then
            imgCardWarning.Visible = True
            _TotalCard = 0.0
        Else
            _TotalCard = CDec(Math.Round(CSng(txtCard.Text), 2, MidpointRounding.AwayFromZero))
        End If
    End Sub

    ''' <summary>
    ''' Same rules as the cash box, kept in _TotalCheque with its own warning icon.
    ''' </summary>
    Private Sub txtCheque_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtCheque.KeyUp
        imgChequeWarning.Visible = False
        If txtCheque.Text = String.Empty OrElse txtCheque.Text = "-" Then
            _TotalCheque = 0.0
            Exit Sub
        End If
        If Not IsNumeric(txtCheque.Text) Then
            imgChequeWarning.Visible = True
            _TotalCheque = 0.0
        Else
            _TotalCheque = CDec(Math.Round(CSng(txtCheque.Text), 2, MidpointRounding.AwayFromZero))
        End If
    End Sub

    ''' <summary>
    ''' Same rules as the cash box, kept in _TotalOther with its own warning icon.
    ''' </summary>
    Private Sub txtOther_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtOther.KeyUp
        imgOtherWarning.Visible = False
        If txtOther.Text = String.Empty OrElse txtOther.Text = "-" Then
            _TotalOther = 0.0
            Exit Sub
        End If
        If Not IsNumeric(txtOther.Text) Then
            imgOtherWarning.Visible = True
            _TotalOther = 0.0
        Else
            _TotalOther = CDec(Math.Round(CSng(txtOther.Text), 2, MidpointRounding.AwayFromZero))
        End If
    End Sub

    ''' <summary>
    ''' Shown fires after Load, so focus ends on the cash box rather than the amount box Load
    ''' focused.
    ''' </summary>
    Private Sub frmMakePaymentForPurchase_Shown(sender As System.Object, e As System.EventArgs) Handles MyBase.Shown
        txtCash.Focus()
    End Sub

End Class
