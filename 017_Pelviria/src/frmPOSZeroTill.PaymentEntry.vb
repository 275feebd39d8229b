' Handles payment entry on a till-count form. Amounts typed for cash, cards, cheques, other
' methods and receipts are added to or taken out of per-method ListViews and running totals, and
' each change ends in UpdateTotals and a redraw of that list's window. Rows carry a colour state:
' black rows are uncounted payments, green rows are matched or transferred, and red "???" rows are
' typed amounts with no match. An entry goes from an Add routine to AddItemToListBox, which asks
' GetOrderNoByAmount for a black row of equal amount and opens a picker when several qualify.
' SubtractItemFromListBox reverses this by removing "???" rows and turning green rows back to
' black, while typing in the coin and note boxes recalculates the cash figure.
Imports Pelviria.Pro.WPF
Imports Pelviria.WPF.Framework
Imports Pelviria.Hmrc
Imports Pelviria.PaymentSense
Imports Pelviria.Installation
Imports Pelviria.MessageBus
Imports Pelviria.Shared
Imports Pelviria.Environment
Imports Pelviria.Ebay.Common
Imports Pelviria.Feedback
Imports Pelviria.WinForms
Imports Pelviria.PaymentSense.Common

Partial Public Class frmPOSZeroTill
    Inherits Form

    ''' <summary>
    ''' Only Tab is ignored, so tabbing through the denomination boxes causes no recalculation;
    ''' every other key, arrows included, does.
    ''' </summary>
    Private Function IgnoreKey(ByVal e As KeyEventArgs) As Boolean
        If e.KeyCode = Keys.Tab Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Each coin and note handler sets the flag saying the cash figure comes from the denomination
    ''' boxes, then lets UpdateTotals recompute; the twelve handlers differ only in the box they
    ''' listen to.
    ''' </summary>
    Private Sub txt1p_KeyUp(sender As Object, e As KeyEventArgs) Handles txt1p.KeyUp
        If IgnoreKey(e) = True Then Exit Sub
        _CashPriceFromCashAdder = True
        UpdateTotals()
    End Sub
    Private Sub txt2p_KeyUp(sender As Object, e As KeyEventArgs) Handles txt2p.keyup
        If IgnoreKey(e) = True Then Exit Sub
        _CashPriceFromCashAdder = True
        UpdateTotals()
    End Sub
    Private Sub txt5p_KeyUp(sender As Object, e As KeyEventArgs) Handles txt5p.KeyUp
        If IgnoreKey(e) = True Then Exit Sub
        _CashPriceFromCashAdder = True
        UpdateTotals()
    End Sub
    Private Sub txt10p_KeyUp(sender As Object, e As KeyEventArgs) Handles txt10p.KeyUp
        If IgnoreKey(e) = True Then Exit Sub
        _CashPriceFromCashAdder = True
        UpdateTotals()
    End Sub
    Private Sub txt20p_KeyUp(sender As Object, e As KeyEventArgs) Handles txt20p.KeyUp
        If IgnoreKey(e) = True Then Exit Sub
        _CashPriceFromCashAdder = True
        UpdateTotals()
    End Sub
    Private Sub txt50p_KeyUp(sender As Object, e As KeyEventArgs) Handles txt50p.KeyUp
        If IgnoreKey(e) = True Then Exit Sub
        _CashPriceFromCashAdder = True
        UpdateTotals()
    End Sub
    Private Sub txt1Pound_KeyUp(sender As Object, e As KeyEventArgs) Handles txt1Pound.KeyUp
        If IgnoreKey(e) = True Then Exit Sub
        _CashPriceFromCashAdder = True
        UpdateTotals()
    End Sub
    Private Sub txt2Pound_KeyUp(sender As Object, e As KeyEventArgs) Handles txt2Pound.KeyUp
        If IgnoreKey(e) = True Then Exit Sub
        _CashPriceFromCashAdder = True
        UpdateTotals()
    End Sub
    Private Sub txt5Pound_KeyUp(sender As Object, e As KeyEventArgs) Handles txt5Pound.keyup
        If IgnoreKey(e) = True Then Exit Sub
        _CashPriceFromCashAdder = True
        UpdateTotals()
    End Sub
    Private Sub txt10Pound_KeyUp(sender As Object, e As KeyEventArgs) Handles txt10Pound.KeyUp
        If IgnoreKey(e) = True Then Exit Sub
        _CashPriceFromCashAdder = True
        UpdateTotals()
    End Sub
    Private Sub txt20Pound_KeyUp(sender As Object, e As KeyEventArgs) Handles txt20Pound.KeyUp
        If IgnoreKey(e) = True Then Exit Sub
        _CashPriceFromCashAdder = True
        UpdateTotals()
    End Sub
    Private Sub txt50Pound_KeyUp(sender As Object, e As KeyEventArgs) Handles txt50Pound.KeyUp
        If IgnoreKey(e) = True Then Exit Sub
        _CashPriceFromCashAdder = True
        UpdateTotals()
    End Sub


    ''' <summary>
    ''' The button and Enter in txtAddReceipt both lead to AddReceipt.
    ''' </summary>
    Private Sub btnAddReceipt_Click(sender As Object, e As EventArgs) Handles btnAddReceipt.Click
        AddReceipt()
    End Sub
    Private Sub txtAddReceipt_KeyUp(sender As Object, e As KeyEventArgs) Handles txtAddReceipt.KeyUp
        If e.KeyCode = Keys.Enter Then AddReceipt()
    End Sub
#Region "ListVews"
    ''' <summary>
    ''' The amount column shrinks from 75 to 60 pixels when the rows are expected to overflow, and
    ''' the first column is right-aligned either way.
    ''' </summary>
    Private Sub UpdateListViewWidth(lv As ListView)

        If IsScrollBarVisible(lv) = True Then
            lv.Columns(1).Width = 60
        Else
            lv.Columns(1).Width = 75
        End If

        lv.Columns(0).TextAlign = HorizontalAlignment.Right
    End Sub
    ''' <summary>
    ''' Overflow is estimated rather than read from the control: 12 rows need 12 ×
    ''' LISTVIEW_ITEM_HEIGHT pixels and count as overflowing only if that exceeds Height, so an
    ''' exact fit returns False.
    ''' </summary>
    Private Function IsScrollBarVisible(lv As ListView) As Boolean
        Dim NeededHeight As Integer = lv.Items.Count() * LISTVIEW_ITEM_HEIGHT
        Dim AvailableHeight As Integer = lv.Height()

        If NeededHeight > AvailableHeight Then
            Return True
        Else
            Return False
        End If


    End Function

    ''' <summary>
    ''' Undoes one entry in whichever list is passed, chosen by the list's Name; each branch adjusts
    ''' that method's running total and its text box, then calls UpdateTotals and redraws the list.
    ''' </summary>
    Private Sub SubtractItemFromListBox(lv As ListView, btnSub As Button)
        ' With nothing selected there is nothing to reverse; only the first selected row is acted
        ' on.
        If lv.SelectedItems.Count = 0 Then Exit Sub
        Dim index As Integer = lv.SelectedIndices(0)
        Select Case lv.Name
            Case Is = "lvCash"
                ' A red "???" row exists only because an amount was typed, so removing it fully
                ' undoes that entry.
                If lv.SelectedItems(0).SubItems(0).Text = "???" Then
                    ' SubItems(1).Text holds the formatted amount and is converted implicitly for
                    ' the subtraction, e.g. a total of 30.00 minus "12.50" leaves 17.50.
                    _TotalCash = _TotalCash - lvCash.SelectedItems(0).SubItems(1).Text
                    txtCashTotal.Text = Format(_TotalCash, "0.00")
                    lv.Items.RemoveAt(index)
                    UpdateTotals()
                    'Redraw
                    RedrawCashWindow(Nothing)
                Else
                    ' A green row is a recorded payment that was matched; it stays in the list and
                    ' goes back to black so it can be matched again, while selecting a black row
                    ' changes nothing and leaves the total as it is.
                    If lv.SelectedItems(0).ForeColor = Color.Green Then
                        lv.SelectedItems(0).ForeColor = Color.Black
                        _TotalCash = _TotalCash - lvCash.SelectedItems(0).SubItems(1).Text
                        txtCashTotal.Text = Format(_TotalCash, "0.00")
                        UpdateTotals()
                        'Redraw
                        RedrawCashWindow(Nothing)
                    End If
                    Exit Select
                End If

            ' Receipts have no matched state, so the selected row is always removed and its amount
            ' taken off the receipt total.
            Case Is = "lvReceipts"
                _TotalReceipt = _TotalReceipt - lvReceipts.SelectedItems(0).SubItems(1).Text
                txtReceiptTotal.Text = Format(_TotalReceipt, "0.00")
                lv.Items.RemoveAt(index)
                UpdateTotals()
                'Redraw
                RedrawReceiptsWindow(Nothing)
                Exit Select

            Case Is = "lvCheques"
                ' Cheques follow the cash rule: "???" rows are removed, green rows revert to
                ' black, black rows are left alone.
                If lv.SelectedItems(0).SubItems(0).Text = "???" Then
                    _TotalCheque = _TotalCheque - lvCheques.SelectedItems(0).SubItems(1).Text
                    txtChequeTotal.Text = Format(_TotalCheque, "0.00")
                    lv.Items.RemoveAt(index)
                    UpdateTotals()
                    'Redraw
                    RedrawChequesWindow(Nothing)
                Else
                    If lv.SelectedItems(0).ForeColor = Color.Green Then
                        lv.SelectedItems(0).ForeColor = Color.Black
                        _TotalCheque = _TotalCheque - lvCheques.SelectedItems(0).SubItems(1).Text
                        txtChequeTotal.Text = Format(_TotalCheque, "0.00")
                        UpdateTotals()
                        'Redraw
                        RedrawChequesWindow(Nothing)
                    End If
                    Exit Select
                End If

            Case Is = "lvCards"
                ' Cards follow the same three-way rule as cash and cheques.
                If lv.SelectedItems(0).SubItems(0).Text = "???" Then
                    _TotalCard = _TotalCard - lvCards.SelectedItems(0).SubItems(1).Text
                    txtCardTotal.Text = Format(_TotalCard, "0.00")
                    lv.Items.RemoveAt(index)
                    UpdateTotals()
                    'Redraw
                    RedrawCardsWindow(Nothing)
                Else
                    If lv.SelectedItems(0).ForeColor = Color.Green Then
                        lv.SelectedItems(0).ForeColor = Color.Black
                        _TotalCard = _TotalCard - lvCards.SelectedItems(0).SubItems(1).Text
                        txtCardTotal.Text = Format(_TotalCard, "0.00")
                        UpdateTotals()
                        'Redraw
                        RedrawCardsWindow(Nothing)
                    End If
                    Exit Select
                End If


            Case Is = "lvOther"
                ' Other payments follow the same rule, written as an ElseIf chain rather than a
                ' nested If.
                If lv.SelectedItems(0).SubItems(0).Text = "???" Then
                    _TotalOther = _TotalOther - lvOther.SelectedItems(0).SubItems(1).Text
                    txtOtherTotal.Text = Format(_TotalOther, "0.00")
                    lv.Items.RemoveAt(index)
                    UpdateTotals()
                    'Redraw
                    RedrawOtherWindow(Nothing)
                ElseIf lv.SelectedItems(0).ForeColor = Color.Green Then
                    lv.SelectedItems(0).ForeColor = Color.Black
                    _TotalOther = _TotalOther - lvOther.SelectedItems(0).SubItems(1).Text
                    txtOtherTotal.Text = Format(_TotalOther, "0.00")
                    UpdateTotals()
                    'Redraw
                    RedrawOtherWindow(Nothing)
                End If


        End Select

        ' The button passed in is disabled once its list is empty; a list still holding black or
        ' green rows keeps it enabled.
        If lv.Items.Count = 0 Then
            btnSub.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when a new row was added or a black row turned green, which the Add
    ''' routines use to decide whether Amount joins their running total; every path ends by
    ''' redrawing the list's window.
    ''' </summary>
    Private Function AddItemToListBox(ByVal lv As ListView, ByVal Amount As Decimal, ByVal PaymentMethodType As Globals.PaymentMethodTypes, _
                                    Optional ByVal TransferredOrderNo As Object = Nothing, Optional ByVal PaymentId As Integer = 0) As Boolean

        Dim Changed As Boolean = False
        Dim itm As ListViewItem

        'Only Adds one item. does not handle them individually.
        'it just goes in the Add List

        If lv.Name <> "lvReceipts" Then
            ' With a transferred order number supplied, the amount is recorded as already matched
            ' instead of being looked up.
            If TransferredOrderNo IsNot Nothing Then
                'Already Transferred from Additional I.E. get from DB
                Dim UpdatedOrAdded As Boolean = False
                ' Every "???" row whose amount equals Amount is relabelled and turned green, not
                ' just the first one; relabelling leaves Changed False, so the caller adds nothing
                ' to its total for it.
                For Each item As ListViewItem In lv.Items
                    'add where transfered IN
                    If item.SubItems(0).Text = "???" And item.SubItems(1).Text = Amount Then
                        item.SubItems(0).Text = TransferredOrderNo
                        item.Tag = PaymentId
                        item.ForeColor = Color.Green
                        UpdatedOrAdded = True
                    End If
                Next

                ' When no "???" row matched, a new green row is added, tagged with PaymentId, and
                ' counted as a change.
                If UpdatedOrAdded = False Then
                    itm = lv.Items.Add(TransferredOrderNo)
                    itm.ForeColor = Color.Green
                    itm.Tag = PaymentId
                    ' Even row indexes are shaded WhiteSmoke; the index is known only after Add
                    ' has placed the row.
                    If itm.Index Mod 2 = 0 Then
                        itm.BackColor = Color.WhiteSmoke
                    End If
                    itm.SubItems.Add(Format(Amount, "0.00"))
                    Changed = True
                End If
            Else
                ' GetOrderNoByAmount answers by value: 0 means no candidate, -999 means the picker
                ' was cancelled (nothing is added, no redraw, False returned), -1 means a Float
                ' row, and anything else is an order number.
                Dim OrderNo As Integer = GetOrderNoByAmount(lv, Amount)
                ' No recorded payment has this amount, so it goes in as a red "???" row.
                If OrderNo = 0 Then
                    'add in Listbox
                    itm = lv.Items.Add("???")
                    itm.ForeColor = Color.Red
                    If itm.Index Mod 2 = 0 Then
                        itm.BackColor = Color.WhiteSmoke
                    End If
                    itm.SubItems.Add(Format(Amount, "0.00"))
                    Changed = True
                ElseIf OrderNo = -999 Then
                    'cancel here; do nothing
                    Return False
                Else
                    'find item and change color
                    For Each item As ListViewItem In lv.Items
                        ' A numeric first column is an order number compared with OrderNo; only a
                        ' black row is turned green, so a row already counted can't be matched
                        ' twice.
                        If IsNumeric(item.SubItems(0).Text) Then
                            If item.SubItems(0).Text = OrderNo Then
                                If item.ForeColor.ToArgb() = Color.Black.ToArgb Then
                                    item.ForeColor = Color.Green
                                    Changed = True
                                    Exit For
                                End If
                            End If
                        ElseIf OrderNo = -1 AndAlso item.SubItems(0).Text.ToUpper() = "FLOAT" Then
                            ' A Float row can match only when OrderNo is -1, the value
                            ' GetOrderNoByAmount gives Float rows.
                            If item.ForeColor.ToArgb = Color.Black.ToArgb Then
                                item.ForeColor = Color.Green
                                Changed = True
                                Exit For

                            End If
                        End If
                    Next

                    ' If no black row with that order number was found, the amount is still
                    ' recorded as a red "???" row, so this path always reports a change.
                    If Changed = False Then
                        itm = lv.Items.Add("???")
                        itm.ForeColor = Color.Red
                        If itm.Index Mod 2 = 0 Then
                            itm.BackColor = Color.WhiteSmoke
                        End If
                        itm.SubItems.Add(Format(Amount, "0.00"))
                        Changed = True
                    End If
                End If
            End If
        Else
            ' Receipt rows get a blank first column and leave Changed False, which is why
            ' AddReceipt doesn't check the result.
            itm = lv.Items.Add("")
            If itm.Index Mod 2 = 0 Then
                itm.BackColor = Color.WhiteSmoke
            End If
            itm.SubItems.Add(Format(Amount, "0.00"))
        End If

        ' Only the five list names below are redrawn; any other list is updated but not redrawn.
        Select Case lv.Name
            Case Is = "lvCards"
                RedrawCardsWindow(Nothing)
            Case Is = "lvOther"
                RedrawOtherWindow(Nothing)
            Case Is = "lvCheques"
                RedrawChequesWindow(Nothing)
            Case Is = "lvCash"
                RedrawCashWindow(Nothing)
            Case Is = "lvReceipts"
                RedrawReceiptsWindow(Nothing)
        End Select

        Return Changed
    End Function

    ''' <summary>
    ''' Adds a row for a payment record from the database, labelled by type, with MoneyIn and
    ''' MoneyOut combined; it has no return value and always redraws.
    ''' </summary>
    Private Sub AddItemToListBox(lv As ListView, ByVal dr As DataRow)
        Dim itm As ListViewItem
        ' Float payments are labelled "Float", set black and get no Tag; GetOrderNoByAmount later
        ' maps them to -1.
        If dr(PropName(Of Integer)(Function() Payments(0).PaymentTypeId)) = IXTETOR.Payments.PaymentType.Float Then
            itm = lv.Items.Add("Float")
            itm.ForeColor = Color.Black
        Else
            ' Other payments show OurRef in the first column and keep PaymentId in Tag, which
            ' GetOrderNoByAmount reads back when offering candidates.
            itm = lv.Items.Add(dr(PropName(Of Integer)(Function() Payments(0).OurRef)))
            itm.Tag = dr(PropName(Of Integer)(Function() Payments(0).PaymentId))

        End If

        If itm.Index Mod 2 = 0 Then
            itm.BackColor = Color.WhiteSmoke
        End If

        ' Null columns are skipped instead of added, e.g. MoneyIn 25 with MoneyOut null shows
        ' 25.00.
        Dim Amount As Decimal = 0
        If Global.IXTETOR.Helpers.IsNull(dr(PropName(Of Decimal)(Function() Payments(0).MoneyIn))) = False Then
            Amount += dr(PropName(Of Decimal)(Function() Payments(0).MoneyIn))
        End If
        If Global.IXTETOR.Helpers.IsNull(dr(PropName(Of Decimal)(Function() Payments(0).MoneyOut))) = False Then
            Amount += dr(PropName(Of Decimal)(Function() Payments(0).MoneyOut))
        End If
        itm.SubItems.Add(Format(Amount, "0.00"))


        Select Case lv.Name
            Case Is = "lvCards"
                RedrawCardsWindow(Nothing)
            Case Is = "lvOther"
                RedrawOtherWindow(Nothing)
            Case Is = "lvCheques"
                RedrawChequesWindow(Nothing)
            Case Is = "lvCash"
                RedrawCashWindow(Nothing)
            Case Is = "lvReceipts"
                RedrawReceiptsWindow(Nothing)
        End Select

    End Sub
    ''' <summary>
    ''' Finds which uncounted recorded payment a typed amount belongs to, returning its order
    ''' number, 0, or -999 as described in AddItemToListBox.
    ''' </summary>
    Private Function GetOrderNoByAmount(lv As ListView, Amount As Decimal) As Integer
        'if only one return it
        Try
            Dim PaymentInfos As New ArrayList
            For Each item As ListViewItem In lv.Items
                ' Candidates are rows that are not "???", whose amount text equals Amount and that
                ' are not already green.
                If item.SubItems(0).Text <> "???" And item.SubItems(1).Text = Amount And item.ForeColor.ToArgb <> Color.Green.ToArgb Then
                    Dim PaymentInfo As New PaymentInfo
                    ' Float rows carry no order number or Tag, so both fields are set to -1.
                    If item.SubItems(0).Text.ToUpper = "FLOAT" Then
                        PaymentInfo.PaymentId = -1
                        PaymentInfo.OrderNo = -1
                        PaymentInfo.Amount = CDec(item.SubItems(1).Text)
                    Else
                        PaymentInfo.PaymentId = CType(item.Tag, Integer)
                        ' OrderNo is an Integer, so the first column's text is converted on
                        ' assignment, and PaymentId is read back from the Tag set when the row was
                        ' loaded.
                        PaymentInfo.OrderNo = item.SubItems(0).Text
                        PaymentInfo.Amount = CDec(item.SubItems(1).Text)
                    End If

                    PaymentInfos.Add(PaymentInfo)
                End If
            Next
            ' A single candidate is returned without asking, so the clerk only sees the picker
            ' when the amount is ambiguous.
            If PaymentInfos.Count = 0 Then
                Return 0
            ElseIf PaymentInfos.Count = 1 Then
                Dim PaymentInfo As PaymentInfo = CType(PaymentInfos(0), PaymentInfo)
                Return PaymentInfo.OrderNo
            Else
                'more than one show the transaction picker
                Using TransactionScreen As New frmPOSZeroTillTransactionPicker
                ' Each candidate is listed with its order number, PaymentId in Tag and amount,
                ' e.g. two black 10.00 rows for orders 123 and 456 both appear, with even rows
                ' shaded Gainsboro.
                For i As Integer = 0 To PaymentInfos.Count - 1
                    Dim item As ListViewItem
                    item = TransactionScreen.lvPayments.Items.Add(CType(PaymentInfos(i), PaymentInfo).OrderNo)
                    item.Tag = CType(PaymentInfos(i), PaymentInfo).PaymentId
                    item.SubItems.Add(CType(PaymentInfos(i), PaymentInfo).Amount)
                    If item.Index Mod 2 = 0 Then
                        item.BackColor = Color.Gainsboro
                    End If
                Next
                ' OK returns the order chosen in the picker; any other result returns -999, which
                ' AddItemToListBox treats as cancel.
                If TransactionScreen.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Return TransactionScreen.OrderNo
                Else
                    'cancel
                    Return -999
                End If
                End Using
            End If
        Catch ex As Exception
            ' Any failure, such as a non-numeric first column, is passed on to the caller rather
            ' than handled here.
            Throw ex
        End Try

    End Function

#End Region

#Region "Manual Add"


    ''' <summary>
    ''' Adds a typed card amount; the pattern is shared by AddCash, AddOther and AddCheque.
    ''' </summary>
    Private Sub AddCard()
        ' Blank or non-numeric input is ignored and left in the box as typed.
        If String.IsNullOrEmpty(txtAddCard.Text) Or IsNumeric(txtAddCard.Text) = False Then Exit Sub

        ' When IsThisFirstTransactionAdded reports true for the list, the running total restarts
        ' at zero before this amount is added.
        If IsThisFirstTransactionAdded(lvCards) Then _TotalCard = 0

        Dim Amount As Decimal
        Try
            ' Text that IsNumeric accepts but Decimal can't hold is dropped without a message.
            Amount = CType(txtAddCard.Text, Decimal)
        Catch ex As Exception
            Exit Sub
        End Try

        ' The total grows and the box clears only on True, so after a cancelled picker the typed
        ' amount stays in txtAddCard.
        If AddItemToListBox(lvCards, Amount, Globals.PaymentMethodTypes.pmtCard) Then
            _TotalCard += Amount
            txtCardTotal.Text = Format(_TotalCard, "0.00")
            txtAddCard.Text = String.Empty
            txtAddCard.Focus()
            UpdateTotals()
        End If



    End Sub

    ''' <summary>
    ''' Same flow as AddCard, for lvCash and the cash total.
    ''' </summary>
    Private Sub AddCash()
        If String.IsNullOrEmpty(txtAddCash.Text) Or IsNumeric(txtAddCash.Text) = False Then Exit Sub

        ' A first entry resets the cash total, whatever earlier figure it held.
        If IsThisFirstTransactionAdded(lvCash) Then _TotalCash = 0

        Dim Amount As Decimal
        Try
            Amount = CType(txtAddCash.Text, Decimal)
        Catch ex As Exception
            Exit Sub
        End Try

        ' The cash total grows only when a row was added or matched.
        If AddItemToListBox(lvCash, Amount, Globals.PaymentMethodTypes.pmtCash) Then
            _TotalCash += Amount
            txtCashTotal.Text = Format(_TotalCash, "0.00")
            txtAddCash.Text = String.Empty
            txtAddCash.Focus()
            UpdateTotals()
        End If
    End Sub

    ''' <summary>
    ''' Same flow as AddCard, for lvOther and the other-payments total.
    ''' </summary>
    Private Sub AddOther()
        If String.IsNullOrEmpty(txtAddOther.Text) Or IsNumeric(txtAddOther.Text) = False Then Exit Sub

        ' A first entry resets the other-payments total.
        If IsThisFirstTransactionAdded(lvOther) Then _TotalOther = 0

        Dim Amount As Decimal
        Try
            Amount = CType(txtAddOther.Text, Decimal)
        Catch ex As Exception
            Exit Sub
        End Try

        If AddItemToListBox(lvOther, Amount, Globals.PaymentMethodTypes.pmtOther) Then
            _TotalOther += Amount
            txtOtherTotal.Text = Format(_TotalOther, "0.00")
            txtAddOther.Text = String.Empty
            txtAddOther.Focus()
            UpdateTotals()
        End If
    End Sub


    ''' <summary>
    ''' Receipts skip the first-entry reset and the match step, so their total always grows by the
    ''' typed amount.
    ''' </summary>
    Private Sub AddReceipt()
        If String.IsNullOrEmpty(txtAddReceipt.Text) Or IsNumeric(txtAddReceipt.Text) = False Then Exit Sub

        Dim Amount As Decimal
        Try
            Amount = CType(txtAddReceipt.Text, Decimal)
        Catch ex As Exception
            Exit Sub
        End Try

        ' The total is updated before the row is added and regardless of what AddItemToListBox
        ' returns.
        _TotalReceipt += Amount
        txtReceiptTotal.Text = Format(_TotalReceipt, "0.00")
        txtAddReceipt.Text = String.Empty
        txtAddReceipt.Focus()
        UpdateTotals()
        ' The row is added after UpdateTotals, so that calculation runs before the new receipt row
        ' exists in lvReceipts.
        AddItemToListBox(lvReceipts, Amount, Globals.PaymentMethodTypes.pmtUnknown)
    End Sub

    ''' <summary>
    ''' Same flow as AddCard, for lvCheques and the cheque total.
    ''' </summary>
    Private Sub AddCheque()
        If String.IsNullOrEmpty(txtAddCheque.Text) Or IsNumeric(txtAddCheque.Text) = False Then Exit Sub

        ' A first entry resets the cheque total.
        If IsThisFirstTransactionAdded(lvCheques) Then _TotalCheque = 0

        Dim Amount As Decimal
        Try
            Amount = CType(txtAddCheque.Text, Decimal)
        Catch ex As Exception
            Exit Sub
        End Try
        ' A cancelled picker leaves the total and the typed text unchanged.
        If AddItemToListBox(lvCheques, Amount, Globals.PaymentMethodTypes.pmtCheque) Then
            _TotalCheque += Amount
            txtChequeTotal.Text = Format(_TotalCheque, "0.00")
            txtAddCheque.Text = String.Empty
            txtAddCheque.Focus()
            UpdateTotals()
        End If
    End Sub

    Private Sub btnAddCheque_Click(sender As Object, e As EventArgs) Handles btnAddCheque.Click
        AddCheque()
    End Sub
    Private Sub btnAddCard_Click(sender As Object, e As EventArgs) Handles btnAddCard.Click
        AddCard()
    End Sub
    Private Sub btnAddOther_Click(sender As Object, e As EventArgs) Handles btnAddOther.Click
        AddOther()
    End Sub

    ''' <summary>
    ''' Enter in each entry box runs the same Add routine as its button.
    ''' </summary>
    Private Sub txtAddCheque_KeyUp(sender As Object, e As KeyEventArgs) Handles txtAddCheque.KeyUp
        If e.KeyValue = Keys.Enter Then AddCheque()
    End Sub
    Private Sub txtAddCard_KeyUp(sender As Object, e As KeyEventArgs) Handles txtAddCard.KeyUp
        If e.KeyValue = Keys.Enter Then AddCard()
    End Sub
    Private Sub txtAddOther_KeyUp(sender As Object, e As KeyEventArgs) Handles txtAddOther.KeyUp
        If e.KeyValue = Keys.Enter Then AddOther()
    End Sub

    ''' <summary>
    ''' Each subtract button passes itself so SubtractItemFromListBox can disable it when its list
    ''' empties.
    ''' </summary>
    Private Sub btnSubtractCheque_Click(sender As Object, e As EventArgs) Handles btnSubtractCheque.Click

        SubtractItemFromListBox(lvCheques, btnSubtractCheque)
    End Sub

    Private Sub btnSubtractCard_Click(sender As Object, e As EventArgs) Handles btnSubtractCard.Click
        SubtractItemFromListBox(lvCards, btnSubtractCard)

    End Sub

    Private Sub btnSubtractOther_Click(sender As Object, e As EventArgs) Handles btnSubtractOther.Click
        SubtractItemFromListBox(lvOther, btnSubtractOther)

    End Sub

    Private Sub btnSubtractCash_Click(sender As Object, e As EventArgs) Handles btnSubtractCash.Click
        SubtractItemFromListBox(lvCash, btnSubtractCash)

    End Sub

    ''' <summary>
    ''' Receipt rows are always removed on subtract, unlike the other lists.
    ''' </summary>
    Private Sub btnSubtractReceipt_Click(sender As Object, e As EventArgs) Handles btnSubtractReceipt.Click
        SubtractItemFromListBox(lvReceipts, btnSubtractReceipt)
    End Sub


#End Region

End Class
