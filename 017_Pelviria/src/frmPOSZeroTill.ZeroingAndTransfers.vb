' Cashes up a till: the counted totals for cash, cheques, cards and 'other' are compared with the
' expected totals, the operator confirms a discrepancy summary, and the money is then moved out of
' the till's account into the destination account routed for each payment method. Discrepancies
' are balanced through the petty cash account, receipts held in the till become auto-created paid
' purchases, and any balance still left is swept so the till account ends at zero. btnOk_Click
' drives the whole sequence. The steps share the form's running totals, expected totals,
' destination account fields and discrepancy comment fields. GetTransactionRouting must fill the
' destination fields before the summary or any transfer reads them.
Imports System.Text
Imports IXTETOR.db

Partial Public Class frmPOSZeroTill
    Inherits System.Windows.Forms.Form


    Private Class PaymentInfo
        Public PaymentId As Int32
        Public OrderNo As Int32
        Public Amount As Decimal
    End Class

    ' Petty cash is the account this till's float is drawn from (the default float source when the till names none).
    Private ReadOnly Property PettyCashAccountId As Integer
        Get
            ' If() with two arguments takes the till's own float account when TillFloatAccountId
            ' returns a value, and falls back to the configured default only when it returns
            ' Nothing. This property is read afresh on every use, so each discrepancy transfer
            ' looks the account up again.
            Return If(IXTETOR.Payments.Accounts.TillFloatAccountId(My.Computer.Name, Nothing), IXTETOR.Config.EPOS.DefaultSourceAccountFloat)
        End Get
    End Property

    ''' <summary>
    ''' Resets a list view after a pass. Rows shown in green go back to black, except the row whose
    ''' text is FLOAT in any letter case. Placeholder rows whose text is exactly "???" are dropped.
    ''' The matching redraw routine then runs, chosen by the control's Name.
    ''' </summary>
    Private Sub ClearDownListView(ByVal lv As System.Windows.Forms.ListView)
        Dim toRemove As New ArrayList
        For Each lvi As ListViewItem In lv.Items
            Dim colourGreen As Color = lvi.ForeColor
            ' Colours are compared by ToArgb because Color equality also compares names, so a
            ' green set by ARGB value would not equal Color.Green.
            If colourGreen.ToArgb = Color.Green.ToArgb AndAlso _
                Not lvi.Text.ToUpper = "FLOAT" Then
                lvi.ForeColor = Color.Black
            End If
            If lvi.Text = "???" Then
                lvi.Remove()
            End If
        Next
        ' The choice goes by the control's Name string. A list view with any other name is cleaned
        ' but not redrawn.
        Select Case lv.Name
            Case "lvCash"
                RedrawCashWindow(Nothing)
            Case "lvReceipts"
                RedrawReceiptsWindow(Nothing)
            Case "lvCheques"
                RedrawChequesWindow(Nothing)
            Case "lvCards"
                RedrawCardsWindow(Nothing)
            Case "lvOther"
                RedrawOtherWindow(Nothing)
        End Select
    End Sub

    ''' <summary>
    ''' DataTable.GetChanges returns Nothing when no row has been added, modified or deleted since
    ''' the last AcceptChanges. So this is True only when there are unsaved edits, and False when
    ''' the table has not been loaded.
    ''' </summary>
    Private Function HasPaymentsChanged() As Boolean
        If dtPayments Is Nothing Then
            Return False
        Else
            Return dtPayments.GetChanges IsNot Nothing
        End If
    End Function

    ''' <summary>
    ''' Finalises the cash-up. The order matters: pending payment edits are saved first so the later
    ''' balances include them. Routing is loaded before the summary because the summary shows
    ''' destination names, and the transfers need the same account ids. Cancelling the summary
    ''' returns before any money moves, so nothing is posted.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        If HasPaymentsChanged() Then IXTETOR.Payments.Update(dtPayments, Nothing)

        ' Fills the four destination account fields. Any exception from the routing lookup
        ' propagates out of this click handler.
        GetTransactionRouting()

        Dim fDiscrepancy As New frmPOSCashingUpSummary
        fDiscrepancy.CashDiscrepancy = GetCashDiscrepancy()
        fDiscrepancy.ChequesDiscrepancy = GetChequeDiscrepancy()
        fDiscrepancy.CardsDiscrepancy = GetCardDiscrepancy()
        fDiscrepancy.OtherDiscrepancy = GetOtherDiscrepancy()

        fDiscrepancy.CashDestination = IXTETOR.Payments.Accounts.Name(_CashDestinationAccount, Nothing)
        fDiscrepancy.ChequesDestination = IXTETOR.Payments.Accounts.Name(_ChequeDestinationAccount, Nothing)
        fDiscrepancy.CardsDestination = IXTETOR.Payments.Accounts.Name(_CardDestinationAccount, Nothing)
        fDiscrepancy.OtherDestination = IXTETOR.Payments.Accounts.Name(_OtherDestinationAccount, Nothing)

        Dim result As DialogResult = fDiscrepancy.ShowDialog()
        ' Only Cancel aborts. Any other result from the summary dialog carries on into the
        ' transfers.
        If result = Windows.Forms.DialogResult.Cancel Then
            Return
        End If

        ' Each note is stored with a leading " - " so it can be appended straight onto transfer
        ' descriptions. PrintZReport removes those three characters again. An empty note leaves
        ' the field holding whatever value it had before.
        If fDiscrepancy.txtCashDiscrepancyNotes.Text <> String.Empty Then
            _CashDiscrepancyComments = " - " & fDiscrepancy.txtCashDiscrepancyNotes.Text
        End If
        If fDiscrepancy.txtChequesDiscrepancyNotes.Text <> String.Empty Then
            _ChequeDiscrepancyComments = " - " & fDiscrepancy.txtChequesDiscrepancyNotes.Text
        End If
        If fDiscrepancy.txtCardsDiscrepancyNotes.Text <> String.Empty Then
            _CardDiscrepancyComments = " - " & fDiscrepancy.txtCardsDiscrepancyNotes.Text
        End If
        If fDiscrepancy.txtOtherDiscrepancyNotes.Text <> String.Empty Then
            _OtherDiscrepancyComments = " - " & fDiscrepancy.txtOtherDiscrepancyNotes.Text
        End If

        ' Each transfer method moves its own method's total out of the till account and balances
        ' that method's discrepancy. Cash also takes the receipts into account, which
        ' HandleReceipts then pays out.
        TransferCash()
        TransferCheque()
        TransferCards()
        TransferOther()

        HandleReceipts()

        ' Waits one second on the UI thread on each side of the residual sweep. The form stays
        ' unresponsive during these pauses.
        Threading.Thread.Sleep(1000)
        ' Runs after every transfer and receipt payment, so it only catches whatever amount the
        ' earlier steps left in the till account.
        VerifyTillZeroed()
        Threading.Thread.Sleep(1000)

        IXTETOR.Payments.Accounts.UpdateLastCashedUpDate(My.Computer.Name, Now, Nothing)

        ' The Z report prints only when both advanced printing and auto-printing of the Z report
        ' are switched on. Both flags are evaluated because And does not short-circuit.
        If IXTETOR.Config.EPOS.PrintEnableAdvanced And IXTETOR.Config.EPOS.PrintAutoPrintZReport Then
            Me.PrintZReport()
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds a plain-text cashing-up summary from the values shown on the form, not from the
    ''' private totals. Each total and label text must parse as a Decimal, or CDec throws and
    ''' nothing is printed. Amounts are formatted to two decimals and padded left to eight
    ''' characters so the columns line up. The receipts line is not padded.
    ''' </summary>
    Private Sub PrintZReport()
        Dim fieldText As New StringBuilder

        fieldText.AppendLine("------------------")
        fieldText.AppendLine("CASHING UP SUMMARY")
        fieldText.AppendLine("------------------")
        fieldText.AppendLine("Date: " & Now.ToString)
        fieldText.AppendLine("Till: " & IXTETOR.Config.EPOS.TillName(My.Computer.Name, Nothing))
        fieldText.AppendLine("User: " & gCurrentUser.PelviriaUsername)
        fieldText.AppendLine("")

        fieldText.AppendLine("----")
        fieldText.AppendLine("CASH")
        fieldText.AppendLine("----")
        fieldText.AppendLine("Cash in till: " & String.Format("{0:f2}", CDec(txtCashTotal.Text)).PadLeft(8))
        fieldText.AppendLine("Should be:    " & String.Format("{0:f2}", CDec(lblExpectedCash.Text)).PadLeft(8))
        fieldText.AppendLine("Discrepancy:  " & String.Format("{0:f2}", CDec(lblDifferenceCash.Text)).PadLeft(8))
        ' Remove(0, 3) drops the " - " prefix that btnOk_Click put on the note, so only the
        ' operator's own text is printed.
        If _CashDiscrepancyComments <> String.Empty Then fieldText.AppendLine("Comments: " & _CashDiscrepancyComments.Remove(0, 3))
        fieldText.AppendLine("")

        fieldText.AppendLine("--------")
        fieldText.AppendLine("RECEIPTS")
        fieldText.AppendLine("--------")
        fieldText.AppendLine("Receipts in till: " & String.Format("{0:f2}", CDec(txtReceiptTotal.Text)))
        fieldText.AppendLine("")

        fieldText.AppendLine("-------")
        fieldText.AppendLine("CHEQUES")
        fieldText.AppendLine("-------")
        fieldText.AppendLine("Cheques in till: " & String.Format("{0:f2}", CDec(txtChequeTotal.Text)).PadLeft(8))
        fieldText.AppendLine("Should be:       " & String.Format("{0:f2}", CDec(lblExpectedCheques.Text)).PadLeft(8))
        fieldText.AppendLine("Discrepancy:     " & String.Format("{0:f2}", CDec(lblDifferenceCheques.Text)).PadLeft(8))
        If _ChequeDiscrepancyComments <> String.Empty Then fieldText.AppendLine("Comments: " & _ChequeDiscrepancyComments.Remove(0, 3))
        fieldText.AppendLine("")

        fieldText.AppendLine("-----")
        fieldText.AppendLine("CARDS")
        fieldText.AppendLine("-----")
        fieldText.AppendLine("Cards in till: " & String.Format("{0:f2}", CDec(txtCardTotal.Text)).PadLeft(8))
        fieldText.AppendLine("Should be:     " & String.Format("{0:f2}", CDec(lblExpectedCards.Text)).PadLeft(8))
        fieldText.AppendLine("Discrepancy:   " & String.Format("{0:f2}", CDec(lblDifferenceCards.Text)).PadLeft(8))
        If _CardDiscrepancyComments <> String.Empty Then fieldText.AppendLine("Comments: " & _CardDiscrepancyComments.Remove(0, 3))
        fieldText.AppendLine("")

        fieldText.AppendLine("-----")
        fieldText.AppendLine("OTHER")
        fieldText.AppendLine("-----")
        fieldText.AppendLine("Other in till: " & String.Format("{0:f2}", CDec(txtOtherTotal.Text)).PadLeft(8))
        fieldText.AppendLine("Should be:     " & String.Format("{0:f2}", CDec(lblExpectedOther.Text)).PadLeft(8))
        fieldText.AppendLine("Discrepancy:   " & String.Format("{0:f2}", CDec(lblDifferenceOther.Text)).PadLeft(8))
        If _OtherDiscrepancyComments <> String.Empty Then fieldText.AppendLine("Comments: " & _OtherDiscrepancyComments.Remove(0, 3))
        fieldText.AppendLine("")

        fieldText.AppendLine("------")
        fieldText.AppendLine("TOTALS")
        fieldText.AppendLine("------")
        fieldText.AppendLine("Total in till: " & String.Format("{0:f2}", CDec(txtTotal.Text)).PadLeft(8))
        fieldText.AppendLine("Should be:     " & String.Format("{0:f2}", CDec(txtExpectedTotal.Text)).PadLeft(8))
        fieldText.AppendLine("Discrepancy:   " & String.Format("{0:f2}", CDec(txtDifferenceTotal.Text)).PadLeft(8))
        fieldText.AppendLine("")

        fieldText.AppendLine("-------------------------")
        fieldText.AppendLine("END OF CASHING UP SUMMARY")
        fieldText.AppendLine("-------------------------")

        ' The text is sent as the plain-text receipt type. Whether it only previews or actually
        ' prints is decided by the ReceiptPrinterForcePreview configuration flag.
        Dim printer As New ReceiptPrinter
        printer.ReceiptType = ReceiptPrinter.ReceiptTypes.rtCardReceiptPlainText
        printer.ReceiptText = fieldText.ToString()
        printer.Print(IXTETOR.Config.EPOS.ReceiptPrinterForcePreview, False)
    End Sub

    ''' <summary>
    ''' The sign of the result is counted + receipts - expected, so receipts kept in the till count
    ''' as cash accounted for. For example, expected 100, counted 90 and receipts 5 give -5, which
    ''' is an underpayment. Counted 110 with no receipts gives +10, an overpayment. The formula
    ''' matches TransferCash, so the summary and the posted transfers agree.
    ''' </summary>
    Private Function GetCashDiscrepancy() As Globals.DiscrepancyTypes
        Dim CashDiscrepancy As Decimal = ((_ExpectedCash - _TotalCash) - _TotalReceipt) * -1

        If CashDiscrepancy = 0 Then
            Return Globals.DiscrepancyTypes.dtNone
        ElseIf CashDiscrepancy > 0 Then
            Return Globals.DiscrepancyTypes.dtOverPayment
        ElseIf CashDiscrepancy < 0 Then
            Return Globals.DiscrepancyTypes.dtUnderPayment
        End If
    End Function

    ''' <summary>
    ''' Returns counted minus expected cheques. For example, expected 50 and counted 50 gives
    ''' dtNone. No receipts are involved for this method.
    ''' </summary>
    Private Function GetChequeDiscrepancy() As Globals.DiscrepancyTypes
        Dim ChequeDiscrepancy As Decimal = (_ExpectedCheque - _TotalCheque) * -1

        If ChequeDiscrepancy = 0 Then
            Return Globals.DiscrepancyTypes.dtNone
        ElseIf ChequeDiscrepancy > 0 Then
            Return Globals.DiscrepancyTypes.dtOverPayment
        ElseIf ChequeDiscrepancy < 0 Then
            Return Globals.DiscrepancyTypes.dtUnderPayment
        End If
    End Function

    ''' <summary>
    ''' Uses the same sign rule as cheques, applied to card totals. A positive value means more card
    ''' takings were counted than expected.
    ''' </summary>
    Private Function GetCardDiscrepancy() As Globals.DiscrepancyTypes
        Dim CardDiscrepancy As Decimal = (_ExpectedCard - _TotalCard) * -1

        If CardDiscrepancy = 0 Then
            Return Globals.DiscrepancyTypes.dtNone
        ElseIf CardDiscrepancy > 0 Then
            Return Globals.DiscrepancyTypes.dtOverPayment
        ElseIf CardDiscrepancy < 0 Then
            Return Globals.DiscrepancyTypes.dtUnderPayment
        End If
    End Function

    ''' <summary>
    ''' Uses the same sign rule, applied to 'other' payment totals.
    ''' </summary>
    Private Function GetOtherDiscrepancy() As Globals.DiscrepancyTypes
        Dim OtherDiscrepancy As Decimal = (_ExpectedOther - _TotalOther) * -1

        If OtherDiscrepancy = 0 Then
            Return Globals.DiscrepancyTypes.dtNone
        ElseIf OtherDiscrepancy > 0 Then
            Return Globals.DiscrepancyTypes.dtOverPayment
        ElseIf OtherDiscrepancy < 0 Then
            Return Globals.DiscrepancyTypes.dtUnderPayment
        End If
    End Function

    ''' <summary>
    ''' Sweeps any balance still on the till's destination account after the transfers so that it
    ''' ends at zero. A positive balance goes to petty cash, and a negative one is covered from
    ''' petty cash for the absolute amount. .Value throws if the till has no destination account
    ''' configured.
    ''' </summary>
    Private Sub VerifyTillZeroed()
        Dim TillAccountId As Integer = IXTETOR.Payments.Accounts.TillDestinationAccountId(My.Computer.Name, Nothing).Value
        Dim TillName As String = IXTETOR.Config.EPOS.TillName(My.Computer.Name, Nothing)
        Dim tillBalance As Decimal = IXTETOR.Payments.Accounts.Balance(TillAccountId, Nothing)

        If tillBalance = 0 Then
            Exit Sub
        End If

        If tillBalance > 0 Then
            ' For example, a balance of 3.50 left on the till account is moved from the till to
            ' petty cash, leaving the till account at 0.
            IXTETOR.Payments.Transfers.Transfer(tillBalance,
                                            TillAccountId,
                                            PettyCashAccountId,
                                            "Cashing up " & TillName & " - till account did not zero, raising discrepancy.",
                                            "",
                                            Now,
                                            IXTETOR.Enums.Payment.PaymentMethodLookup.Other,
                                            gCurrentUser.PelviriaUserId,
                                            Nothing)
        End If

        If tillBalance < 0 Then
            ' For example, a balance of -2.00 causes a transfer of 2.00 from petty cash into the
            ' till account.
            IXTETOR.Payments.Transfers.Transfer(tillBalance * -1,
                                            PettyCashAccountId,
                                            TillAccountId,
                                            "Cashing up " & TillName & " - till account did not zero, raising discrepancy.",
                                            "",
                                            Now,
                                            IXTETOR.Enums.Payment.PaymentMethodLookup.Other,
                                            gCurrentUser.PelviriaUserId,
                                            Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Records the receipts held in the till as paid purchases. When the receipts list has rows,
    ''' one purchase is raised per row, using the amount in the row's second column. Otherwise a
    ''' single purchase is raised for the whole receipts total. The per-row route assumes those
    ''' amounts parse as Decimal.
    ''' </summary>
    Private Sub HandleReceipts()
        Dim Amount As Decimal = _TotalReceipt

        If Amount = 0 Then
            Exit Sub
        End If

        If lvReceipts.Items.Count > 0 Then
            For Each lvi As ListViewItem In lvReceipts.Items
                RaisePurchase(CDec(lvi.SubItems(1).Text))
            Next
        Else
            RaisePurchase(Amount)
        End If
    End Sub

    ''' <summary>
    ''' Creates a received and paid purchase, a single line of detail and a supplier payment out of
    ''' the till account, all for Amount. The amount is treated as tax-inclusive at the default tax
    ''' rate. Any exception is shown in a message box and swallowed. If the failure comes after
    ''' Purchases.Add, the records already added stay in place and the cash-up carries on.
    ''' </summary>
    Private Sub RaisePurchase(ByVal Amount As Decimal)
        Try
            Dim p As New Purchase
            p.DateCreated = Now
            p.UserId = gCurrentUser.PelviriaUserId
            p.Paid = True
            p.PurchaseStatusId = IXTETOR.Config.SysDbPurchaseStatusReceived
            p.DateInvoiced = Now
            p.DatePaid = Now
            p.DateOrdered = Now
            p.PurchaseTypeId = IXTETOR.Config.PurchasesDefaultPurchaseTypeID
            p.Comments = "Receipt(s) for " & Format(Amount, "0.00") & " - auto created whilst cashing up " & IXTETOR.Config.EPOS.TillName(My.Computer.Name, Nothing)

            Dim iTax As Integer = IXTETOR.Tax.Default(Nothing)
            Dim dRate = CDec(IXTETOR.Tax.RateBy(iTax, Nothing))

            ' Despite its name, this value is the tax-exclusive part. For example, 12.00 at a rate
            ' of 20 gives 12 / 1.2 = 10.
            Dim GrossAmount = IXTETOR.Maths.Round(Amount / (1 + (dRate / 100)))

            ' Tax is taken on the rounded tax-exclusive part, so in the example it is 10 × 0.20 =
            ' 2.00.
            Dim TaxValue = IXTETOR.Maths.Round(GrossAmount * (dRate / 100), 2)

            ' When rounding means tax-exclusive plus tax no longer equals Amount, the tax is set
            ' explicitly so the purchase still totals Amount. In the 12.00 example, 10 + 2 = 12,
            ' so Tax stays unset.
            If (GrossAmount + TaxValue) <> Amount Then
                p.Tax = TaxValue
            End If

            Dim PurchaseId As Integer = IXTETOR.Purchases.Add(p, Nothing)

            Dim pd As New PurchaseDetail
            pd.PurchaseId = PurchaseId
            pd.Description = "Receipt(s) for " & Format(Amount, "0.00") & " - auto created whilst cashing up " & IXTETOR.Config.EPOS.TillName(My.Computer.Name, Nothing)
            pd.Qty = 1
            pd.VatId = iTax
            pd.VatRate = CDbl(dRate)

            ' With explicit tax, the line price is Amount minus tax, so that line plus tax adds
            ' back to Amount exactly. Without it, the rounded tax-exclusive value is used.
            If p.Tax.HasValue Then
                pd.PriceEach = Amount - TaxValue
            Else
                pd.PriceEach = GrossAmount
            End If

            IXTETOR.Purchases.PurchaseDetails.Add(pd, Nothing)

            Dim payment = New Payment()
            payment.PaymentDate = Now
            ' The payment leaves the till's destination account. This is what brings the till
            ' account down by the receipts that TransferCash left in it. .Value throws if the till
            ' has no destination account configured.
            payment.PaymentAccountId = IXTETOR.Payments.Accounts.TillDestinationAccountId(My.Computer.Name, Nothing).Value
            ' TransactionRef and OurRef both carry the new purchase id, which links the payment to
            ' its purchase.
            payment.TransactionRef = CStr(PurchaseId)
            payment.PaymentMethodId = IXTETOR.Enums.Payment.PaymentMethodLookup.Cash
            payment.UserId = gCurrentUser.PelviriaUserId
            payment.PaymentTypeId = IXTETOR.Enums.PaymentTypes.Supplier
            payment.OurRef = PurchaseId
            payment.Comments = "Payment of receipt(s) for " & Format(Amount, "0.00") & " - auto created whilst cashing up."
            payment.MoneyOut = Amount

            IXTETOR.Payments.Add(payment, Nothing)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the counted cash to the routed cash destination, then balances the discrepancy through
    ''' petty cash. The amount leaving the till account overall is counted - discrepancy, which
    ''' equals expected - receipts. For example, with expected 100, counted 90 and receipts 5, the
    ''' discrepancy is -5. The method moves 90 to the destination and 5 to petty cash, and the
    ''' remaining 5 leaves through the receipts payment.
    ''' </summary>
    Private Sub TransferCash()
        Dim TransferAmount As Decimal = _TotalCash
        Dim ExpectedAmount As Decimal = _ExpectedCash
        Dim ReceiptsAmount As Decimal = _TotalReceipt
        Dim Discrepancy As Decimal = ((ExpectedAmount - TransferAmount) - ReceiptsAmount) * -1

        ' Nothing is posted only when there is no cash, no receipts and no discrepancy. With
        ' receipts alone, the discrepancy branches still run.
        If TransferAmount = 0 And ReceiptsAmount = 0 And Discrepancy = 0 Then
            Exit Sub
        End If

        Dim TillName As String = IXTETOR.Config.EPOS.TillName(My.Computer.Name, Nothing)
        Dim TillAccount As Integer = IXTETOR.Payments.Accounts.TillDestinationAccountId(My.Computer.Name, Nothing).Value

        If TransferAmount <> 0 Then
            IXTETOR.Payments.Transfers.Transfer(TransferAmount,
                                            TillAccount,
                                            _CashDestinationAccount,
                                            "Cashing up " & TillName,
                                            "",
                                            Now,
                                            IXTETOR.Enums.Payment.PaymentMethodLookup.Cash,
                                            gCurrentUser.PelviriaUserId,
                                            Nothing)
        End If

        ' With more cash than expected, petty cash tops up the till account by the excess. This
        ' offsets the larger amount just moved out to the destination. For example, expected 100
        ' and counted 110: 110 goes out and 10 comes back in.
        If Discrepancy > 0 Then
            Dim transferText As String = "Cashing up " & TillName & " - too much cash in till" & _CashDiscrepancyComments
            ' Descriptions are cut to 255 characters because the appended operator note has no
            ' length limit of its own.
            If transferText.Length > 255 Then transferText = transferText.Substring(0, 255)
            IXTETOR.Payments.Transfers.Transfer(Discrepancy,
                                            PettyCashAccountId,
                                            TillAccount,
                                            transferText,
                                            "",
                                            Now,
                                            IXTETOR.Enums.Payment.PaymentMethodLookup.Cash,
                                            gCurrentUser.PelviriaUserId,
                                            Nothing)
        End If
        ' With less cash than expected, the shortfall is moved from the till account to petty cash
        ' as a positive amount, since Discrepancy is negative here.
        If Discrepancy < 0 Then
            Dim transferText As String = "Cashing up " & TillName & " - not enough cash in till" & _CashDiscrepancyComments
            If transferText.Length > 255 Then transferText = transferText.Substring(0, 255)
            IXTETOR.Payments.Transfers.Transfer(Discrepancy * -1,
                                            TillAccount,
                                            PettyCashAccountId,
                                            transferText,
                                            "",
                                            Now,
                                            IXTETOR.Enums.Payment.PaymentMethodLookup.Cash,
                                            gCurrentUser.PelviriaUserId,
                                            Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Does the same as TransferCash for cheques, without receipts. The counted total goes to the
    ''' routed cheque destination, and counted minus expected is balanced through petty cash. The
    ''' net amount leaving the till account equals the expected total. For example, expected 40 and
    ''' counted 30: 30 goes to the destination and 10 goes to petty cash.
    ''' </summary>
    Private Sub TransferCheque()
        Dim TransferAmount As Decimal = _TotalCheque
        Dim ExpectedAmount As Decimal = _ExpectedCheque
        Dim Discrepancy As Decimal = (_ExpectedCheque - _TotalCheque) * -1

        ' Returns with no posting when the counted total is zero and also equals the expected
        ' total.
        If TransferAmount = 0 And Discrepancy = 0 Then
            Exit Sub
        End If

        Dim TillName As String = IXTETOR.Config.EPOS.TillName(My.Computer.Name, Nothing)
        Dim TillAccount As Integer = IXTETOR.Payments.Accounts.TillDestinationAccountId(My.Computer.Name, Nothing).Value

        If TransferAmount <> 0 Then
            IXTETOR.Payments.Transfers.Transfer(TransferAmount,
                                            TillAccount,
                                            _ChequeDestinationAccount,
                                            "Cashing up " & TillName,
                                            "",
                                            Now,
                                            IXTETOR.Enums.Payment.PaymentMethodLookup.Cheque,
                                            gCurrentUser.PelviriaUserId,
                                            Nothing)
        End If

        If Discrepancy > 0 Then
            Dim transferText As String = "Cashing up " & TillName & " - too much cheques in till" & _ChequeDiscrepancyComments
            If transferText.Length > 255 Then transferText = transferText.Substring(0, 255)
            IXTETOR.Payments.Transfers.Transfer(Discrepancy,
                                            PettyCashAccountId,
                                            TillAccount,
                                            transferText,
                                            "",
                                            Now,
                                            IXTETOR.Enums.Payment.PaymentMethodLookup.Cheque,
                                            gCurrentUser.PelviriaUserId,
                                            Nothing)
        End If

        If Discrepancy < 0 Then
            Dim transferText As String = "Cashing up " & TillName & " - not enough cheques in till" & _ChequeDiscrepancyComments
            If transferText.Length > 255 Then transferText = transferText.Substring(0, 255)
            IXTETOR.Payments.Transfers.Transfer(Discrepancy * -1,
                                            TillAccount,
                                            PettyCashAccountId,
                                            transferText,
                                            "",
                                            Now,
                                            IXTETOR.Enums.Payment.PaymentMethodLookup.Cheque,
                                            gCurrentUser.PelviriaUserId,
                                            Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Transfers each listed cheque separately to the cheque destination account, taking the amount
    ''' from the row's second column and the reference from its first. btnOk_Click uses
    ''' TransferCheque, which posts one combined amount instead.
    ''' </summary>
    Private Sub TransferCheques()
        Dim TillName As String = IXTETOR.Config.EPOS.TillName(My.Computer.Name, Nothing)
        Dim TillAccount As Integer = IXTETOR.Payments.Accounts.TillDestinationAccountId(My.Computer.Name, Nothing).Value

        For Each lvi As ListViewItem In lvCheques.Items
            IXTETOR.Payments.Transfers.Transfer(CDec(lvi.SubItems(1).Text), TillAccount,
                                            _ChequeDestinationAccount,
                                            "Cashing up " & TillName,
                                            lvi.SubItems(0).Text,
                                            Now,
                                            IXTETOR.Enums.Payment.PaymentMethodLookup.Cheque,
                                            gCurrentUser.PelviriaUserId,
                                            Nothing)
        Next
    End Sub

    ''' <summary>
    ''' Does the same as TransferCheque for 'other' payments, using the 'other' destination account
    ''' and comment field and the Other payment method on each transfer.
    ''' </summary>
    Private Sub TransferOther()
        Dim TransferAmount As Decimal = _TotalOther
        Dim ExpectedAmount As Decimal = _ExpectedOther
        Dim Discrepancy As Decimal = (_ExpectedOther - _TotalOther) * -1

        ' Returns with no posting when nothing was counted and nothing was expected.
        If TransferAmount = 0 And Discrepancy = 0 Then
            Exit Sub
        End If

        Dim TillName As String = IXTETOR.Config.EPOS.TillName(My.Computer.Name, Nothing)
        Dim TillAccount As Integer = IXTETOR.Payments.Accounts.TillDestinationAccountId(My.Computer.Name, Nothing).Value

        If TransferAmount <> 0 Then
            IXTETOR.Payments.Transfers.Transfer(TransferAmount,
                                            TillAccount,
                                            _OtherDestinationAccount,
                                            "Cashing up " & TillName,
                                            "",
                                            Now,
                                            IXTETOR.Enums.Payment.PaymentMethodLookup.Other,
                                            gCurrentUser.PelviriaUserId,
                                            Nothing)
        End If

        If Discrepancy > 0 Then
            Dim transferText As String = "Cashing up " & TillName & " - too much 'other' payment in till" & _OtherDiscrepancyComments
            If transferText.Length > 255 Then transferText = transferText.Substring(0, 255)
            IXTETOR.Payments.Transfers.Transfer(Discrepancy,
                                            PettyCashAccountId,
                                            TillAccount,
                                            transferText,
                                            "",
                                            Now,
                                            IXTETOR.Enums.Payment.PaymentMethodLookup.Other,
                                            gCurrentUser.PelviriaUserId,
                                            Nothing)
        End If

        If Discrepancy < 0 Then
            Dim transferText As String = "Cashing up " & TillName & " - not enough 'other' payment in till" & _OtherDiscrepancyComments
            If transferText.Length > 255 Then transferText = transferText.Substring(0, 255)
            IXTETOR.Payments.Transfers.Transfer(Discrepancy * -1,
                                            TillAccount,
                                            PettyCashAccountId,
                                            transferText,
                                            "",
                                            Now,
                                            IXTETOR.Enums.Payment.PaymentMethodLookup.Other,
                                            gCurrentUser.PelviriaUserId,
                                            Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Does the same as TransferCheque for card payments. The counted card total goes to the routed
    ''' card destination, and counted minus expected is balanced through petty cash with the Card
    ''' payment method.
    ''' </summary>
    Private Sub TransferCards()
        Dim TransferAmount As Decimal = _TotalCard
        Dim ExpectedAmount As Decimal = _ExpectedCard
        Dim Discrepancy As Decimal = (_ExpectedCard - _TotalCard) * -1

        ' Returns with no posting when nothing was counted and nothing was expected.
        If TransferAmount = 0 And Discrepancy = 0 Then
            Exit Sub
        End If

        Dim TillName As String = IXTETOR.Config.EPOS.TillName(My.Computer.Name, Nothing)
        Dim TillAccount As Integer = IXTETOR.Payments.Accounts.TillDestinationAccountId(My.Computer.Name, Nothing).Value

        If TransferAmount <> 0 Then
            IXTETOR.Payments.Transfers.Transfer(TransferAmount,
                                            TillAccount,
                                            _CardDestinationAccount,
                                            "Cashing up " & TillName,
                                            "",
                                            Now,
                                            IXTETOR.Enums.Payment.PaymentMethodLookup.Card,
                                            gCurrentUser.PelviriaUserId,
                                            Nothing)
        End If

        If Discrepancy > 0 Then
            Dim transferText As String = "Cashing up " & TillName & " - too much card payment in till" & _CardDiscrepancyComments
            If transferText.Length > 255 Then transferText = transferText.Substring(0, 255)
            IXTETOR.Payments.Transfers.Transfer(Discrepancy,
                                            PettyCashAccountId,
                                            TillAccount,
                                            transferText,
                                            "",
                                            Now,
                                            IXTETOR.Enums.Payment.PaymentMethodLookup.Card,
                                            gCurrentUser.PelviriaUserId,
                                            Nothing)
        End If

        If Discrepancy < 0 Then
            Dim transferText As String = "Cashing up " & TillName & " - not enough card payment in till" & _CardDiscrepancyComments
            If transferText.Length > 255 Then transferText = transferText.Substring(0, 255)
            IXTETOR.Payments.Transfers.Transfer(Discrepancy * -1,
                                            TillAccount,
                                            PettyCashAccountId,
                                            transferText,
                                            "",
                                            Now,
                                            IXTETOR.Enums.Payment.PaymentMethodLookup.Card,
                                            gCurrentUser.PelviriaUserId,
                                            Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Loads this computer's payment routing and copies each route's destination account into the
    ''' matching field. Routes of any other method type are ignored. If two routes share a method
    ''' type, the later one in the list wins. A method with no route keeps whatever value its field
    ''' already held. Exceptions are rethrown to the caller.
    ''' </summary>
    Private Sub GetTransactionRouting()
        Try
            Dim routes As List(Of IXTETOR.db.TillPaymentAccountRouting) = IXTETOR.Finance.Accounts.Routing.Routes(IXTETOR.Computers.Id(My.Computer.Name, Nothing), Nothing)

            For Each route As TillPaymentAccountRouting In routes
                Select Case route.PaymentMethodTypeId
                    Case Globals.PaymentMethodTypes.pmtCard
                        _CardDestinationAccount = route.DestPaymentAccountId
                    Case Globals.PaymentMethodTypes.pmtCash
                        _CashDestinationAccount = route.DestPaymentAccountId
                    Case Globals.PaymentMethodTypes.pmtCheque
                        _ChequeDestinationAccount = route.DestPaymentAccountId
                    Case Globals.PaymentMethodTypes.pmtOther
                        _OtherDestinationAccount = route.DestPaymentAccountId
                End Select
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub frmPOSZeroTill_MaximizedBoundsChanged(sender As Object, e As EventArgs) Handles Me.MaximizedBoundsChanged

    End Sub
End Class
