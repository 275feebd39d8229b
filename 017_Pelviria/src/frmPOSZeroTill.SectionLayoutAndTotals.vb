' Drives a till cash-up screen. When first shown, it loads the payments taken since the last
' cash-up and sorts them into per-method list views. It sets expected takings per method from the
' float plus the till's takings summary, then reconciles them against the counted amounts. The
' Redraw*Window methods expand or collapse each method's section, and the ShowHideDiscrepancy*
' methods toggle its discrepancy panel. UpdateTotals recomputes counted cash, the per-method and
' net differences and the grand totals, then calls those toggles. The shared _IsExpanded*,
' _Expected* and _Total* fields tie them together, so the expected amounts must be loaded before
' UpdateTotals runs, as the Shown handler does.
Imports System.Data.SqlClient
''' <summary>
''' The frmPOSZeroTill form is ZERO because normally when a float is used on a till,
''' you wouldn't expect to see any takings so this cash up refers to the
''' other tills who HAVE used a float
''' </summary>
''' <remarks></remarks>
Partial Public Class frmPOSZeroTill
    Inherits Form
#Region "Methods"

    ''' <summary>
    ''' Shows the cash discrepancy panel whenever there is a discrepancy, but hides it only while
    ''' the cash section is collapsed, because RedrawCashWindow forces the panel visible on expand
    ''' and an expanded section must keep it.
    ''' </summary>
    Private Sub ShowHideDiscrepancyCash(ByVal IsDiscrepancy As Boolean)
        If IsDiscrepancy Then
            'Does discrepancy panel need to be shown?
            If Not pnCashDiscrepancy.Visible Then
                'Show the discrepancy panel
                pnCashDiscrepancy.Visible = True
            End If
        Else
            'Does discrepancy panel need to be hidden?
            If pnCashDiscrepancy.Visible And Not _IsExpandedCash Then
                'Hide the discrepancy panel
                pnCashDiscrepancy.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rule as ShowHideDiscrepancyCash, applied to the other-payments section and its
    ''' _IsExpandedOther flag.
    ''' </summary>
    Private Sub ShowHideDiscrepancyOther(ByVal IsDiscrepancy As Boolean)
        If IsDiscrepancy Then
            'Does discrepancy panel need to be shown?
            If Not pnOtherDiscrepancy.Visible Then
                'Show the discrepancy panel
                pnOtherDiscrepancy.Visible = True
            End If
        Else
            'Does discrepancy panel need to be hidden?
            If pnOtherDiscrepancy.Visible And Not _IsExpandedOther Then
                'Hide the discrepancy panel
                pnOtherDiscrepancy.Visible = False
            End If
        End If
    End Sub


    ''' <summary>
    ''' IsExpanded is an Object so that omitting it (Nothing) redraws using the current
    ''' _IsExpandedCash, while passing True or False first changes that state.
    ''' </summary>
    Private Sub RedrawCashWindow(Optional ByVal IsExpanded As Object = Nothing)
        If IsExpanded IsNot Nothing Then
            ' Storing the state here matters beyond this call: ShowHideDiscrepancyCash reads
            ' _IsExpandedCash to decide whether it may hide the panel.
            _IsExpandedCash = IsExpanded
        End If
        If _IsExpandedCash Then
            pnCashAdd.Visible = True
            imgToggleCash.Image = My.Resources.arrow2_up_green
            ToolTip1.SetToolTip(imgToggleCash, "Hide individual cash payments")

            ' The list height is the row count times LISTVIEW_ITEM_HEIGHT plus a 5-unit margin
            ' scaled by gScreenScaling, capped at LISTBOX_MAX_HEIGHT; e.g. with an item height of
            ' 20 and scaling 1, three rows give 3*20+5 = 65 unless the cap is lower.
            If lvCash.Items.Count * Me.LISTVIEW_ITEM_HEIGHT + 5 * gScreenScaling > LISTBOX_MAX_HEIGHT Then
                lvCash.Height = LISTBOX_MAX_HEIGHT
            Else
                lvCash.Height = lvCash.Items.Count * Me.LISTVIEW_ITEM_HEIGHT + 5 * gScreenScaling
            End If
            ' An empty list hides its panel instead of showing a blank 5-unit strip.
            pnCashList.Visible = lvCash.Items.Count > 0
            UpdateListViewWidth(lvCash)

            ' Expanding always shows the discrepancy panel, whether or not the amounts currently
            ' match.
            pnCashDiscrepancy.Visible = True

        Else
            ' Collapsing hides the discrepancy panel only when expected cash matches counted cash plus receipts.
            If _ExpectedCash - _TotalCash - _TotalReceipt = 0 Then
                ' For example, expected 150.00 with 120.00 counted and 30.00 in receipts leaves 0,
                ' so the panel hides; any remainder, positive or negative, leaves it as it was.
                pnCashDiscrepancy.Visible = False
            End If
            pnCashAdd.Visible = False
            pnCashList.Visible = False
            imgToggleCash.Image = My.Resources.arrow2_down_green
            ToolTip1.SetToolTip(imgToggleCash, "Click to show individual cash payments")
        End If
    End Sub

    ''' <summary>
    ''' Works like RedrawCashWindow for card payments, using _IsExpandedCards and the card list and
    ''' panels.
    ''' </summary>
    Private Sub RedrawCardsWindow(Optional ByVal IsExpanded As Object = Nothing)
        If IsExpanded IsNot Nothing Then
            _IsExpandedCards = IsExpanded
        End If
        If _IsExpandedCards Then
            pnCardsAdd.Visible = True
            imgToggleCards.Image = My.Resources.arrow2_up_green
            ToolTip1.SetToolTip(imgToggleCards, "Hide individual card payments")
            If lvCards.Items.Count * Me.LISTVIEW_ITEM_HEIGHT + 5 * gScreenScaling > LISTBOX_MAX_HEIGHT Then
                lvCards.Height = LISTBOX_MAX_HEIGHT
            Else
                lvCards.Height = lvCards.Items.Count * Me.LISTVIEW_ITEM_HEIGHT + 5 * gScreenScaling
            End If
            pnCardsList.Visible = lvCards.Items.Count > 0
            UpdateListViewWidth(lvCards)

            pnCardsDiscrepancy.Visible = True

        Else
            ' Unlike cash, the card check has no receipts term: the panel hides on collapse only
            ' when expected card takings equal the counted card total exactly.
            If _ExpectedCard - _TotalCard = 0 Then
                pnCardsDiscrepancy.Visible = False
            End If
            pnCardsAdd.Visible = False
            pnCardsList.Visible = False
            imgToggleCards.Image = My.Resources.arrow2_down_green
            ToolTip1.SetToolTip(imgToggleCards, "Click to show individual card payments")
        End If
    End Sub

    ''' <summary>
    ''' Works like RedrawCashWindow for other payments; collapsing hides the discrepancy panel only
    ''' when _ExpectedOther equals _TotalOther.
    ''' </summary>
    Private Sub RedrawOtherWindow(Optional ByVal IsExpanded As Object = Nothing)
        If IsExpanded IsNot Nothing Then
            _IsExpandedOther = IsExpanded
        End If
        If _IsExpandedOther Then
            pnOtherAdd.Visible = True
            imgToggleOther.Image = My.Resources.arrow2_up_green
            ToolTip1.SetToolTip(imgToggleOther, "Hide individual other payments")
            If lvOther.Items.Count * Me.LISTVIEW_ITEM_HEIGHT + 5 * gScreenScaling > LISTBOX_MAX_HEIGHT Then
                lvOther.Height = LISTBOX_MAX_HEIGHT
            Else
                lvOther.Height = lvOther.Items.Count * Me.LISTVIEW_ITEM_HEIGHT + 5 * gScreenScaling
            End If
            pnOtherList.Visible = lvOther.Items.Count > 0
            UpdateListViewWidth(lvOther)

            pnOtherDiscrepancy.Visible = True

        Else
            If _ExpectedOther - _TotalOther = 0 Then
                pnOtherDiscrepancy.Visible = False
            End If
            pnOtherAdd.Visible = False
            pnOtherList.Visible = False
            imgToggleOther.Image = My.Resources.arrow2_down_green
            ToolTip1.SetToolTip(imgToggleOther, "Click to show individual other payments")
        End If
    End Sub


#End Region

    ''' <summary>
    ''' Same show/hide rule as the cash version, for the cards discrepancy panel and
    ''' _IsExpandedCards.
    ''' </summary>
    Private Sub ShowHideDiscrepancyCards(ByVal IsDiscrepancy As Boolean)
        If IsDiscrepancy Then
            'Does discrepancy panel need to be shown?
            If Not pnCardsDiscrepancy.Visible Then
                'Show the discrepancy panel
                pnCardsDiscrepancy.Visible = True
            End If
        Else
            'Does discrepancy panel need to be hidden?
            If pnCardsDiscrepancy.Visible And Not _IsExpandedCards Then
                'Hide the discrepancy panel
                pnCardsDiscrepancy.Visible = False
            End If
        End If
    End Sub


    ''' <summary>
    ''' Receipts have no discrepancy panel of their own. Their mismatch is reported through the cash
    ''' difference, so this redraw only handles the add panel, the list and the toggle image.
    ''' </summary>
    Private Sub RedrawReceiptsWindow(Optional ByVal IsExpanded As Object = Nothing)
        If IsExpanded IsNot Nothing Then
            _IsExpandedReceipts = IsExpanded
        End If
        If _IsExpandedReceipts Then
            pnReceiptsAdd.Visible = True
            imgToggleReceipts.Image = My.Resources.arrow2_up_green
            ToolTip1.SetToolTip(imgToggleReceipts, "Hide individual receipts")
            If lvReceipts.Items.Count * Me.LISTVIEW_ITEM_HEIGHT + 5 * gScreenScaling > LISTBOX_MAX_HEIGHT Then
                lvReceipts.Height = LISTBOX_MAX_HEIGHT
            Else
                lvReceipts.Height = lvReceipts.Items.Count * Me.LISTVIEW_ITEM_HEIGHT + 5 * gScreenScaling
            End If
            UpdateListViewWidth(lvReceipts)
            pnReceiptsList.Visible = lvReceipts.Items.Count > 0

        Else
            pnReceiptsAdd.Visible = False
            pnReceiptsList.Visible = False
            imgToggleReceipts.Image = My.Resources.arrow2_down_green
            ToolTip1.SetToolTip(imgToggleReceipts, "Click to show individual receipts")
        End If
    End Sub

    ''' <summary>
    ''' Works like RedrawCashWindow for cheques; collapsing hides the cheque discrepancy panel only
    ''' when _ExpectedCheque equals _TotalCheque.
    ''' </summary>
    Private Sub RedrawChequesWindow(Optional ByVal IsExpanded As Object = Nothing)
        If IsExpanded IsNot Nothing Then
            _IsExpandedCheques = IsExpanded
        End If
        If _IsExpandedCheques Then
            pnChequesAdd.Visible = True
            imgToggleCheques.Image = My.Resources.arrow2_up_green
            ToolTip1.SetToolTip(imgToggleCheques, "Hide individual cheque payments")

            If lvCheques.Items.Count * Me.LISTVIEW_ITEM_HEIGHT + 5 * gScreenScaling > LISTBOX_MAX_HEIGHT Then
                lvCheques.Height = LISTBOX_MAX_HEIGHT
            Else
                lvCheques.Height = lvCheques.Items.Count * Me.LISTVIEW_ITEM_HEIGHT + 5 * gScreenScaling
            End If
            pnChequesList.Visible = lvCheques.Items.Count > 0
            UpdateListViewWidth(lvCheques)

            pnChequesDiscrepancy.Visible = True

        Else
            If _ExpectedCheque - _TotalCheque = 0 Then
                pnChequesDiscrepancy.Visible = False
            End If
            pnChequesAdd.Visible = False
            pnChequesList.Visible = False
            imgToggleCheques.Image = My.Resources.arrow2_down_green
            ToolTip1.SetToolTip(imgToggleCheques, "Click to show individual cheque payments")
        End If
    End Sub

    ''' <summary>
    ''' Same show/hide rule as the cash version, for cheques and _IsExpandedCheques.
    ''' </summary>
    Private Sub ShowHideDiscrepancyCheques(ByVal IsDiscrepancy As Boolean)
        If IsDiscrepancy Then
            'Does discrepancy panel need to be shown?
            If Not pnChequesDiscrepancy.Visible Then
                'Show the discrepancy panel
                pnChequesDiscrepancy.Visible = True
            End If
        Else
            'Does discrepancy panel need to be hidden?
            If pnChequesDiscrepancy.Visible And Not _IsExpandedCheques Then
                'Hide the discrepancy panel
                pnChequesDiscrepancy.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike the per-method versions, this ignores expanded state and also resizes the total group
    ''' box. The Visible checks make the height change happen once per transition, so repeated calls
    ''' with the same value do not grow or shrink gbTotal again.
    ''' </summary>
    Private Sub ShowHideDiscrepancyTotal(ByVal IsDiscrepancy As Boolean)
        If IsDiscrepancy Then
            'Does discrepancy panel need to be shown?
            If Not pnDiscrepancyTotal.Visible Then
                'Show the discrepancy panel
                pnDiscrepancyTotal.Visible = True
                ' The group box grows by the panel's height so the newly shown panel fits inside
                ' it.
                gbTotal.Height += pnDiscrepancyTotal.Height
            End If
        Else
            'Does discrepancy panel need to be hidden?
            If pnDiscrepancyTotal.Visible Then
                'Hide the discrepancy panel
                pnDiscrepancyTotal.Visible = False
                ' Shrinks the box by the same height it gained, which keeps the box height paired
                ' with panel visibility.
                gbTotal.Height -= pnDiscrepancyTotal.Height
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs once when the form is first displayed: it sets up the layout, loads and sorts payments,
    ''' collapses every section, loads expected takings and then computes the first totals.
    ''' </summary>
    Private Sub frmPOSZeroTill_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        WireUpDragDrop()
        pnCardsList.Visible = False
        pnCardsAdd.Visible = False
        pnCardsDiscrepancy.Visible = False
        pnCashAdder.Visible = False
        ' The cash adder starts hidden, so the form narrows by its width.
        Me.Width -= pnCashAdder.Width
        Dim strComputerName As String = My.Computer.Name
        ' The till is identified by the machine name, and .Value requires a destination account to
        ' exist; on an empty nullable, .Value throws InvalidOperationException.
        Dim intTillDestinationAccount As Integer? = IXTETOR.Payments.Accounts.TillDestinationAccountId(strComputerName, Nothing)
        Dim strAccountName As String = IXTETOR.Payments.Accounts.Name(intTillDestinationAccount.Value, Nothing)
        Dim cashupDate As Date? = IXTETOR.Payments.Accounts.LastCashedUpDate(strComputerName, Nothing)
        ' Payments are filtered by the till's account name over the period from the last cash-up
        ' date up to now; cashupDate.Value likewise needs a previous cash-up date.
        Payments = IXTETOR.Payments.List(String.Empty, strAccountName, String.Empty, Nothing, Nothing, String.Empty, String.Empty, cashupDate.Value, Now, Nothing)
        dtPayments = IXTETOR.Helpers.ToDataTable(Payments)
        For Each row As DataRow In dtPayments.Rows
            ' Each row's payment method id is mapped to its method type, and the row is added to
            ' the list view for cash, cheque, card or other; a row of any other type is not
            ' listed.
            Dim paymentTypeId = IXTETOR.Payments.Methods.Types.PaymentMethodType(CInt(row.Item(IXTETOR.Helpers.PropName(Function() Payments(0).PaymentMethodId))), Nothing)
            Select Case paymentTypeId
                Case IXTETOR.Payments.Methods.Types.PaymentMethodTypes.pmtCash
                    AddItemToListBox(lvCash, row)
                Case IXTETOR.Payments.Methods.Types.PaymentMethodTypes.pmtCheque
                    AddItemToListBox(lvCheques, row)
                Case IXTETOR.Payments.Methods.Types.PaymentMethodTypes.pmtCard
                    AddItemToListBox(lvCards, row)
                Case IXTETOR.Payments.Methods.Types.PaymentMethodTypes.pmtOther
                    AddItemToListBox(lvOther, row)
            End Select

        Next

        ' These hide calls and collapses run before the expected amounts below are loaded. The
        ' discrepancy panels' shown state is therefore settled by the ShowHideDiscrepancy calls
        ' inside UpdateTotals.
        ShowHideDiscrepancyCheques(False)
        ShowHideDiscrepancyCards(False)
        ShowHideDiscrepancyCash(False)
        ShowHideDiscrepancyOther(False)
        ShowHideDiscrepancyTotal(False)
        ' Nothing in the loop above adds to lvReceipts, so the receipts section collapses with
        ' whatever it already holds.
        RedrawReceiptsWindow(False)
        RedrawChequesWindow(False)
        RedrawCardsWindow(False)
        RedrawCashWindow(False)
        RedrawOtherWindow(False)

        ' Expected cash is the float plus cash takings: a 100.00 float with 250.00 of cash takings
        ' gives 350.00. The other methods are assigned rather than added, so if a type repeats in
        ' the summary, its last entry wins.
        _Float = IXTETOR.Payments.Accounts.Float(strComputerName, Nothing)
        _ExpectedCash = _Float
        Dim totals As List(Of IXTETOR.Payments.Accounts.TillTakingsSummary) = IXTETOR.Payments.Accounts.TillTakings(strComputerName, Nothing)
        For Each summaryItem In totals
            Dim paymentMethodTypeId = summaryItem.PaymentMethodTypeId
            Select Case paymentMethodTypeId
                Case IXTETOR.Payments.Methods.Types.PaymentMethodTypes.pmtCash
                    _ExpectedCash += summaryItem.Takings
                Case IXTETOR.Payments.Methods.Types.PaymentMethodTypes.pmtCheque
                    _ExpectedCheque = summaryItem.Takings
                Case IXTETOR.Payments.Methods.Types.PaymentMethodTypes.pmtCard
                    _ExpectedCard = summaryItem.Takings
                Case IXTETOR.Payments.Methods.Types.PaymentMethodTypes.pmtOther
                    _ExpectedOther = summaryItem.Takings
            End Select
        Next


        ' The card total box is prefilled from CardAmount before the first UpdateTotals.
        txtCardTotal.Text = CardAmount
        ' Must follow the expected-amount loop, since every difference UpdateTotals shows is
        ' measured against those fields.
        UpdateTotals()

        txtCashTotal.Focus()
    End Sub
    ''' <summary>
    ''' Each call rebuilds counted cash, then works out each method's difference as counted minus
    ''' expected, so a negative figure means a shortfall. It recolours the fields, toggles the
    ''' discrepancy panels and refreshes the expected and grand totals. _TotalReceipt, _TotalCheque,
    ''' _TotalCard and _TotalOther are read as already set; this method does not recompute them.
    ''' </summary>
    Private Sub UpdateTotals()

        Dim CashDifference, ChequesDifference As Decimal
        Dim CardsDifference, OtherDifference, NetDifference As Decimal
        Dim TotalExpected, Total As Decimal

        'Workout total from cash denominations
        _TotalCash = 0
        ' In adder mode, each denomination box holds a money value, not a coin count. The value is
        ' added straight to the total and must be a whole multiple of that denomination. The black
        ' colour set on a valid entry is always replaced at once by grey or red.
        If _CashPriceFromCashAdder Then
            'Workout 1p cents
            If (Not String.IsNullOrEmpty(txt1p.Text)) And (IsNumeric(txt1p.Text)) Then
                ' The 1p box only needs to be numeric, because any value in pence is a multiple of
                ' 1p.
                _TotalCash += CDec(txt1p.Text)
                txt1p.ForeColor = Color.Black
            Else
                ' An empty or non-numeric box adds nothing to the total and is flagged red.
                txt1p.ForeColor = Color.Red
            End If
            'Workout 2p cents
            If (Not String.IsNullOrEmpty(txt2p.Text)) And (IsNumeric(txt2p.Text)) Then
                _TotalCash += CDec(txt2p.Text)
                txt2p.ForeColor = Color.Black
                ' The value is converted to pence and checked against the coin: 0.07 gives 7 Mod 2
                ' = 1, so it turns red, while 0.08 gives 0 and turns grey.
                If ((CDec(txt2p.Text) * 100) Mod 2) = 0 Then
                    txt2p.ForeColor = Color.FromArgb(64, 64, 64)
                Else
                    txt2p.ForeColor = Color.Red
                End If
            Else
                txt2p.ForeColor = Color.Red
            End If

            'Workout 5p cents
            If (Not String.IsNullOrEmpty(txt5p.Text)) And (IsNumeric(txt5p.Text)) Then
                _TotalCash += CDec(txt5p.Text)
                txt5p.ForeColor = Color.Black
                ' For example 0.35 becomes 35, and 35 Mod 5 = 0, so it is accepted.
                If ((CDec(txt5p.Text) * 100) Mod 5) = 0 Then
                    txt5p.ForeColor = Color.FromArgb(64, 64, 64)
                Else
                    txt5p.ForeColor = Color.Red
                End If
            Else
                txt5p.ForeColor = Color.Red
            End If
            'Workout 10p cents
            If (Not String.IsNullOrEmpty(txt10p.Text)) And (IsNumeric(txt10p.Text)) Then
                _TotalCash += CDec(txt10p.Text)
                txt10p.ForeColor = Color.Black
                If ((CDec(txt10p.Text) * 100) Mod 10) = 0 Then
                    txt10p.ForeColor = Color.FromArgb(64, 64, 64)
                Else
                    txt10p.ForeColor = Color.Red
                End If
            Else
                txt10p.ForeColor = Color.Red
            End If
            'Workout 20p cents
            If (Not String.IsNullOrEmpty(txt20p.Text)) And (IsNumeric(txt20p.Text)) Then
                _TotalCash += CDec(txt20p.Text)
                txt20p.ForeColor = Color.Black
                If ((CDec(txt20p.Text) * 100) Mod 20) = 0 Then
                    txt20p.ForeColor = Color.FromArgb(64, 64, 64)
                Else
                    txt20p.ForeColor = Color.Red
                End If
            Else
                txt20p.ForeColor = Color.Red
            End If


            'Workout 50p cents
            If (Not String.IsNullOrEmpty(txt50p.Text)) And (IsNumeric(txt50p.Text)) Then
                _TotalCash += CDec(txt50p.Text)
                txt50p.ForeColor = Color.Black
                If ((CDec(txt50p.Text) * 100) Mod 50) = 0 Then
                    txt50p.ForeColor = Color.FromArgb(64, 64, 64)
                Else
                    txt50p.ForeColor = Color.Red
                End If
            Else
                txt50p.ForeColor = Color.Red
            End If

            'WORKOUT POUNDS
            'Workout 1 Pound
            If (Not String.IsNullOrEmpty(txt1Pound.Text)) And (IsNumeric(txt1Pound.Text)) Then
                _TotalCash += CDec(txt1Pound.Text)
                txt1Pound.ForeColor = Color.Black
                ' Pound boxes use the same pence test, so 3.50 gives 350 Mod 100 = 50, which is
                ' flagged red although it is still added to the total.
                If ((CDec(txt1Pound.Text) * 100) Mod 100) = 0 Then
                    txt1Pound.ForeColor = Color.FromArgb(64, 64, 64)
                Else
                    txt1Pound.ForeColor = Color.Red
                End If
            Else
                txt1Pound.ForeColor = Color.Red
            End If

            'Workout 2 Pounds
            If (Not String.IsNullOrEmpty(txt2Pound.Text)) And (IsNumeric(txt2Pound.Text)) Then
                _TotalCash += CDec(txt2Pound.Text)
                txt2Pound.ForeColor = Color.Black
                ' 2-pound check: 6.00 gives 600 Mod 200 = 0 and is accepted, while 5.00 gives 100
                ' and is flagged red.
                If ((CDec(txt2Pound.Text) * 100) Mod 200) = 0 Then
                    txt2Pound.ForeColor = Color.FromArgb(64, 64, 64)
                Else
                    txt2Pound.ForeColor = Color.Red
                End If
            Else
                txt2Pound.ForeColor = Color.Red
            End If

            'Workout 5 Pounds
            If (Not String.IsNullOrEmpty(txt5Pound.Text)) And (IsNumeric(txt5Pound.Text)) Then
                _TotalCash += CDec(txt5Pound.Text)
                txt5Pound.ForeColor = Color.Black
                If ((CDec(txt5Pound.Text) * 100) Mod 500) = 0 Then
                    txt5Pound.ForeColor = Color.FromArgb(64, 64, 64)
                Else
                    txt5Pound.ForeColor = Color.Red
                End If
            Else
                txt5Pound.ForeColor = Color.Red
            End If
            'Workout 10 Pounds
            If (Not String.IsNullOrEmpty(txt10Pound.Text)) And (IsNumeric(txt10Pound.Text)) Then
                _TotalCash += CDec(txt10Pound.Text)
                txt10Pound.ForeColor = Color.Black
                If ((CDec(txt10Pound.Text) * 100) Mod 1000) = 0 Then
                    txt10Pound.ForeColor = Color.FromArgb(64, 64, 64)
                Else
                    txt10Pound.ForeColor = Color.Red
                End If
            Else
                txt10Pound.ForeColor = Color.Red
            End If
            'Workout 20 Pounds
            If (Not String.IsNullOrEmpty(txt20Pound.Text)) And (IsNumeric(txt20Pound.Text)) Then
                _TotalCash += CDec(txt20Pound.Text)
                txt20Pound.ForeColor = Color.Black
                If ((CDec(txt20Pound.Text) * 100) Mod 2000) = 0 Then
                    txt20Pound.ForeColor = Color.FromArgb(64, 64, 64)
                Else
                    txt20Pound.ForeColor = Color.Red
                End If
            Else
                txt20Pound.ForeColor = Color.Red
            End If


            'Workout 50 Pounds
            If (Not String.IsNullOrEmpty(txt50Pound.Text)) And (IsNumeric(txt50Pound.Text)) Then
                _TotalCash += CDec(txt50Pound.Text)
                txt50Pound.ForeColor = Color.Black
                ' For example 150 becomes 15000, and 15000 Mod 5000 = 0, so three 50-pound notes
                ' are accepted.
                If ((CDec(txt50Pound.Text) * 100) Mod 5000) = 0 Then
                    txt50Pound.ForeColor = Color.FromArgb(64, 64, 64)
                Else
                    txt50Pound.ForeColor = Color.Red
                End If
            Else
                txt50Pound.ForeColor = Color.Red
            End If
            ' The summed denominations are written back into the cash total box so it shows the
            ' adder's result.
            txtCashTotal.Text = Format(_TotalCash, "0.00")
        Else

            ' In manual mode the typed total is used directly, and an empty box counts as zero.
            If String.IsNullOrEmpty(txtCashTotal.Text) Then
                _TotalCash = 0
            ElseIf Not String.IsNullOrEmpty(txtCashTotal.Text) And IsNumeric(txtCashTotal.Text) Then
                ' The text is converted implicitly to a Decimal; non-numeric text skips this
                ' branch and leaves _TotalCash at the 0 set above.
                _TotalCash = txtCashTotal.Text
            End If
        End If
        'Workout how much of a difference
        CashDifference = 0
        ' This works out to counted cash plus receipts minus expected cash: with 350.00 expected,
        ' 320.00 counted and 20.00 in receipts, the result is -10.00, i.e. 10.00 short.
        CashDifference -= (_ExpectedCash - _TotalCash) - _TotalReceipt
        lblDifferenceCash.Text = Format(CashDifference, "0.00")
        ' Receipts are reconciled together with cash, so the cash and receipt fields share one
        ' result colour and check mark.
        If CashDifference = 0 Then
            lblDifferenceCash.ForeColor = Color.Green
            txtCashTotal.ForeColor = Color.Green
            txtReceiptTotal.ForeColor = Color.Green
            imgCashCheck.Visible = True
            imgReceiptsCheck.Visible = True
            ShowHideDiscrepancyCash(False)
        Else
            lblDifferenceCash.ForeColor = Color.DarkRed
            txtCashTotal.ForeColor = Color.Red
            txtReceiptTotal.ForeColor = Color.Red
            imgCashCheck.Visible = False
            imgReceiptsCheck.Visible = False
            ShowHideDiscrepancyCash(True)
        End If

        ChequesDifference = 0
        ' Counted minus expected, e.g. expected 80.00 against 100.00 counted shows +20.00.
        ChequesDifference -= _ExpectedCheque - _TotalCheque
        lblDifferenceCheques.Text = Format(ChequesDifference, "0.00")
        If ChequesDifference = 0 Then
            lblDifferenceCheques.ForeColor = Color.Green
            txtChequeTotal.ForeColor = Color.Green
            imgChequesCheck.Visible = True
            ShowHideDiscrepancyCheques(False)
        Else
            lblDifferenceCheques.ForeColor = Color.DarkRed
            txtChequeTotal.ForeColor = Color.Red
            imgChequesCheck.Visible = False
            ShowHideDiscrepancyCheques(True)
        End If

        CardsDifference = 0
        ' Card difference follows the same sign rule: counted minus expected.
        CardsDifference -= _ExpectedCard - _TotalCard
        lblDifferenceCards.Text = Format(CardsDifference, "0.00")
        If CardsDifference = 0 Then
            lblDifferenceCards.ForeColor = Color.Green
            txtCardTotal.ForeColor = Color.Green
            imgCardsCheck.Visible = True
            ShowHideDiscrepancyCards(False)
        Else
            lblDifferenceCards.ForeColor = Color.DarkRed
            txtCardTotal.ForeColor = Color.Red
            imgCardsCheck.Visible = False
            ShowHideDiscrepancyCards(True)
        End If

        OtherDifference = 0
        ' Other-payments difference, again counted minus expected.
        OtherDifference -= _ExpectedOther - _TotalOther
        lblDifferenceOther.Text = Format(OtherDifference, "0.00")
        If OtherDifference = 0 Then
            lblDifferenceOther.ForeColor = Color.Green
            txtOtherTotal.ForeColor = Color.Green
            imgOtherCheck.Visible = True
            ShowHideDiscrepancyOther(False)
        Else
            lblDifferenceOther.ForeColor = Color.DarkRed
            txtOtherTotal.ForeColor = Color.Red
            imgOtherCheck.Visible = False
            ShowHideDiscrepancyOther(True)
        End If


        ' The net sum of all differences: surpluses and shortfalls in different methods can cancel
        ' out to zero here even when individual sections still show red.
        NetDifference = CashDifference + ChequesDifference + CardsDifference + OtherDifference
        txtDifferenceTotal.Text = Format(NetDifference, "0.00")
        If NetDifference = 0 Then
            txtDifferenceTotal.ForeColor = Color.Green
            ShowHideDiscrepancyTotal(False)
        Else
            txtDifferenceTotal.ForeColor = Color.Red
            ShowHideDiscrepancyTotal(True)
        End If

        ' The expected labels are refreshed on every call, although the values only change when
        ' the Shown handler loads them.
        lblExpectedCash.Text = Format(_ExpectedCash, "0.00")
        lblExpectedCheques.Text = Format(_ExpectedCheque, "0.00")
        lblExpectedCards.Text = Format(_ExpectedCard, "0.00")
        lblExpectedOther.Text = Format(_ExpectedOther, "0.00")
        TotalExpected = _ExpectedCash + _ExpectedCheque + _ExpectedCard + _ExpectedOther
        txtExpectedTotal.Text = Format(TotalExpected, "0.00")

        ' The grand total includes receipts, matching the cash difference above, so Total minus
        ' TotalExpected always equals NetDifference.
        Total = _TotalCash + _TotalReceipt + _TotalCheque + _TotalCard + _TotalOther
        txtTotal.Text = Format(Total, "0.00")
        ' This exact Decimal comparison drives only the grand-total colour and check mark; the
        ' discrepancy panel was already decided by NetDifference.
        If Total = TotalExpected Then
            txtTotal.ForeColor = Color.Green
            imgTotalCheck.Visible = True
        Else
            txtTotal.ForeColor = Color.Red
            imgTotalCheck.Visible = False
        End If

    End Sub

End Class
