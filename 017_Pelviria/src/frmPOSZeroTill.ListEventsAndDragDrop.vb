' Handles user input for five payment lists (receipts, cash, cheques, cards, other). Toggle images
' expand or collapse each list, a typed manual total clears that list and stores the amount, and
' selection and focus events decide whether each subtract button is enabled. Card, cash, cheque
' and other rows can be dragged as a pipe-delimited string of order number, amount, payment id and
' source method type. A drop onto a panel in another entry group moves the payment:
' ChangePaymentMethod rewrites the method in dtPayments and adds the amount and a row to the
' target list, then DeletePayment removes the source row and subtracts the amount from the
' source's expected total. WireUpDragDrop must have run for drops to be accepted, and UpdateTotals
' is rerun after each change so the displayed totals follow the _Expected fields.
Partial Public Class frmPOSZeroTill
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region

#Region "EventHandlers"

    Private Sub imgToggleReceipts_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgToggleReceipts.Click
        ' Each toggle passes the inverse of its current expanded flag, so repeated clicks
        ' alternate between expanded and collapsed.
        RedrawReceiptsWindow(Not _IsExpandedReceipts)
    End Sub

    Private Sub imgToggleCheques_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgToggleCheques.Click
        RedrawChequesWindow(Not _IsExpandedCheques)
    End Sub

    Private Sub imgToggleCards_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgToggleCards.Click
        RedrawCardsWindow(Not _IsExpandedCards)
    End Sub

    Private Sub imgToggleOther_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgToggleOther.Click
        RedrawOtherWindow(Not _IsExpandedOther)
    End Sub

    Private Sub imgToggleCash_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgToggleCash.Click
        RedrawCashWindow(Not _IsExpandedCash)
    End Sub

    Private Sub txtCashTotal_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCashTotal.KeyUp

        ' Returns before anything changes when IgnoreKey reports the key should be skipped, so
        ' such keys leave the list and the adder fields as they are.
        If IgnoreKey(e) = True Then
            Exit Sub
        End If

        ' A typed cash total replaces any itemised cash, so the list is cleared first.
        ClearDownListView(lvCash)

        ' Only direct TextBox children of gbCashAdder are blanked; text boxes nested in inner
        ' containers keep their text.
        For Each ctrl As Control In gbCashAdder.Controls
            If TypeOf (ctrl) Is TextBox Then
                DirectCast(ctrl, TextBox).Text = String.Empty
            End If
        Next

        ' Marks the cash figure as typed by hand rather than built by the cash adder, before
        ' UpdateTotals recomputes.
        _CashPriceFromCashAdder = False
        UpdateTotals()
    End Sub

    Private Sub txtReceiptTotal_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtReceiptTotal.KeyUp


        If IgnoreKey(e) = True Then
            Exit Sub
        End If


        ' Typing a manual receipt total discards the individual receipt rows.
        ClearDownListView(lvReceipts)

        ' Empty text resets the total. Non-numeric text, such as "12a", matches neither branch, so
        ' the previous _TotalReceipt is kept, but UpdateTotals still runs.
        If String.IsNullOrEmpty(txtReceiptTotal.Text) Then
            _TotalReceipt = Nothing
        ElseIf (Not (String.IsNullOrEmpty(txtReceiptTotal.Text)) And IsNumeric(txtReceiptTotal.Text) = True) Then
            _TotalReceipt = CDec(txtReceiptTotal.Text)
        End If

        UpdateTotals()

    End Sub

    Private Sub txtCardTotal_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCardTotal.KeyUp

        If IgnoreKey(e) = True Then
            Exit Sub
        End If


        ClearDownListView(lvCards)

        ' Same rule as receipts: empty resets, numeric text is stored with CDec, and other text
        ' leaves _TotalCard unchanged.
        If String.IsNullOrEmpty(txtCardTotal.Text) Then
            _TotalCard = Nothing
        ElseIf (Not (String.IsNullOrEmpty(txtCardTotal.Text)) And IsNumeric(txtCardTotal.Text) = True) Then
            _TotalCard = CDec(txtCardTotal.Text)
        End If

        UpdateTotals()

    End Sub

    Private Sub txtChequeTotal_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtChequeTotal.KeyUp

        If IgnoreKey(e) = True Then
            Exit Sub
        End If


        ClearDownListView(lvCheques)

        ' Empty resets, numeric text is stored, and any other text keeps the previous
        ' _TotalCheque.
        If String.IsNullOrEmpty(txtChequeTotal.Text) Then
            _TotalCheque = Nothing
        ElseIf (Not (String.IsNullOrEmpty(txtChequeTotal.Text)) And IsNumeric(txtChequeTotal.Text) = True) Then
            _TotalCheque = CDec(txtChequeTotal.Text)
        End If

        UpdateTotals()
    End Sub

    Private Sub txtOtherTotal_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtOtherTotal.KeyUp

        If IgnoreKey(e) = True Then
            Exit Sub
        End If


        ClearDownListView(lvOther)


        ' Empty resets, numeric text is stored, and any other text keeps the previous _TotalOther.
        If String.IsNullOrEmpty(txtOtherTotal.Text) Then
            _TotalOther = Nothing
        ElseIf (Not (String.IsNullOrEmpty(txtOtherTotal.Text)) And IsNumeric(txtOtherTotal.Text) = True) Then
            _TotalOther = CDec(txtOtherTotal.Text)
        End If

        UpdateTotals()

    End Sub

    Private Sub btnShowHideCashAdder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowHideCashAdder.Click

        ' The form grows by the panel's width and moves left by the same amount, so its right edge
        ' stays put. With Left 300, Width 600 and a 200-wide panel, showing gives Left 100 and
        ' Width 800, and the right edge stays at 900. Hiding reverses this exactly.
        If btnShowHideCashAdder.Checked = True Then
            pnCashAdder.Visible = True
            Me.Width = Me.Width + (pnCashAdder.Width())
            Me.Left = Me.Left - (pnCashAdder.Width)
            ToolTip1.SetToolTip(btnShowHideCashAdder, "Hide the cash AdderUpper...")
        Else
            pnCashAdder.Visible = False
            Me.Width = Me.Width - (pnCashAdder.Width())
            Me.Left = Me.Left + (pnCashAdder.Width)
            ToolTip1.SetToolTip(btnShowHideCashAdder, "Show the cash AdderUpper...")
        End If

    End Sub

    Private Sub btnAddCash_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddCash.Click
        ' The button and the Enter key in txtAddCash both go through AddCash, so they behave the
        ' same.
        AddCash()
    End Sub

    Private Sub lvCards_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvCards.GotFocus

        ' The button is enabled whenever the list has rows, then disabled again if the selected
        ' row is drawn in black. Black rows are never removable from here.
        btnSubtractCard.Enabled = (lvCards.Items.Count > 0)

        If lvCards.SelectedItems.Count > 0 Then
            If lvCards.SelectedItems(0).ForeColor.ToArgb = System.Drawing.Color.Black.ToArgb Then
                btnSubtractCard.Enabled = False
            End If
        End If

    End Sub

    Private Sub lvCards_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lvCards.ItemDrag

        ' A row is draggable only when its first column is numeric and it is not drawn in green.
        ' The same checks are repeated in the cash, cheque and other drag handlers.
        If (IsNumeric(lvCards.SelectedItems(0).SubItems(0).Text)) Then

            If lvCards.SelectedItems(0).ForeColor.ToArgb <> System.Drawing.Color.Green.ToArgb() Then

                ' The layout is order number|amount|Tag|source method type. HandleDragDrop reads
                ' it back by position (0 to 3), so the order must match there.
                Dim DragData As String = lvCards.SelectedItems(0).SubItems(0).Text + "|" + _
                                         lvCards.SelectedItems(0).SubItems(1).Text + "|" & _
                                         lvCards.SelectedItems(0).Tag & "|" & _
                                         Globals.PaymentMethodTypes.pmtCard
                ' The list hands over a plain text payload; the drop target decides what happens
                ' to it.
                lvCards.DoDragDrop(DragData, DragDropEffects.Move)

            End If

        End If

    End Sub

    Private Sub lvCards_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvCards.LostFocus
        ' Keeps the subtract button enabled only if it is the control holding focus. Otherwise,
        ' moving focus away from the list disables it.
        If Not btnSubtractCard.Focused Then
            btnSubtractCard.Enabled = False
        End If
    End Sub

    Private Sub lvCards_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvCards.SelectedIndexChanged

        ' Same enable rule as lvCards_GotFocus, re-evaluated whenever the selection changes.
        btnSubtractCard.Enabled = (lvCards.Items.Count > 0)

        If lvCards.SelectedItems.Count > 0 Then
            If lvCards.SelectedItems(0).ForeColor.ToArgb = System.Drawing.Color.Black.ToArgb Then
                btnSubtractCard.Enabled = False
            End If
        End If

    End Sub

    Private Sub lvCash_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvCash.GotFocus

        ' Cash adds a second exclusion: a selected row whose first column reads FLOAT (in any
        ' case) cannot be subtracted, and neither can a black row.
        btnSubtractCash.Enabled = (lvCash.Items.Count > 0)

        If lvCash.SelectedItems.Count > 0 Then
            If lvCash.SelectedItems(0).SubItems(0).Text.ToUpper = "FLOAT" Then
                btnSubtractCash.Enabled = False
            End If

            If lvCash.SelectedItems(0).ForeColor.ToArgb = System.Drawing.Color.Black.ToArgb Then
                btnSubtractCash.Enabled = False
            End If
        End If

    End Sub

    Private Sub lvCash_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lvCash.ItemDrag

        ' Cash rows need a numeric first column, must not be green, and must not be the FLOAT row
        ' before a drag starts.
        If (IsNumeric(lvCash.SelectedItems(0).SubItems(0).Text)) Then

            If (lvCash.SelectedItems(0).ForeColor.ToArgb <> System.Drawing.Color.Green.ToArgb()) Then

                If (lvCash.SelectedItems(0).SubItems(0).Text.ToUpper <> "FLOAT") Then

                    ' Same four-field layout as the card drag, tagged with the cash method type.
                    Dim DragData As String = lvCash.SelectedItems(0).SubItems(0).Text + "|" + _
                                             lvCash.SelectedItems(0).SubItems(1).Text + "|" & _
                                             lvCash.SelectedItems(0).Tag & "|" & _
                                             Globals.PaymentMethodTypes.pmtCash
                    lvCash.DoDragDrop(DragData, DragDropEffects.Move)

                End If

            End If
        End If

    End Sub

    Private Sub lvCash_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvCash.LostFocus
        If Not btnSubtractCash.Focused Then
            btnSubtractCash.Enabled = False
        End If
    End Sub

    Private Sub lvCash_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvCash.SelectedIndexChanged

        ' Repeats the GotFocus rule so the button follows the selection: enabled when there are
        ' rows, disabled for FLOAT or black rows.
        btnSubtractCash.Enabled = (lvCash.Items.Count > 0)

        If lvCash.SelectedItems.Count > 0 Then
            If lvCash.SelectedItems(0).SubItems(0).Text.ToUpper = "FLOAT" Then
                btnSubtractCash.Enabled = False
            End If

            If lvCash.SelectedItems(0).ForeColor.ToArgb = System.Drawing.Color.Black.ToArgb Then
                btnSubtractCash.Enabled = False
            End If

        End If
    End Sub

    Private Sub lvCheques_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvCheques.GotFocus
        ' Cheque rows follow the card rule: enabled when there are rows, except when the selected
        ' row is black.
        btnSubtractCheque.Enabled = (lvCheques.Items.Count > 0)

        If lvCheques.SelectedItems.Count > 0 Then
            If lvCheques.SelectedItems(0).ForeColor.ToArgb = System.Drawing.Color.Black.ToArgb Then
                btnSubtractCheque.Enabled = False
            End If
        End If
    End Sub

    Private Sub lvCheques_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lvCheques.ItemDrag

        If (IsNumeric(lvCheques.SelectedItems(0).SubItems(0).Text)) Then

            If (lvCheques.SelectedItems(0).ForeColor.ToArgb <> System.Drawing.Color.Green.ToArgb()) Then

                ' Same four-field layout, tagged with the cheque method type.
                Dim DragData As String = lvCheques.SelectedItems(0).SubItems(0).Text + "|" + _
                                         lvCheques.SelectedItems(0).SubItems(1).Text + "|" & _
                                         lvCheques.SelectedItems(0).Tag & "|" & _
                                         Globals.PaymentMethodTypes.pmtCheque
                lvCheques.DoDragDrop(DragData, DragDropEffects.Move)
            End If

        End If

    End Sub

    Private Sub lvCheques_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvCheques.LostFocus
        If Not btnSubtractCheque.Focused Then
            btnSubtractCheque.Enabled = False
        End If
    End Sub

    Private Sub lvCheques_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvCheques.SelectedIndexChanged

        btnSubtractCheque.Enabled = (lvCheques.Items.Count > 0)

        If lvCheques.SelectedItems.Count > 0 Then
            If lvCheques.SelectedItems(0).ForeColor.ToArgb = System.Drawing.Color.Black.ToArgb Then
                btnSubtractCheque.Enabled = False
            End If
        End If
    End Sub

    Private Sub lvReceipts_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvReceipts.GotFocus
        ' Receipts have no colour check, so any row makes the subtract button available.
        btnSubtractReceipt.Enabled = (lvReceipts.Items.Count > 0)
    End Sub

    Private Sub lvReceipts_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvReceipts.LostFocus
        If Not btnSubtractReceipt.Focused Then
            btnSubtractReceipt.Enabled = False
        End If
    End Sub


    Private Sub lvReceipts_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvReceipts.SelectedIndexChanged
        ' Receipt rows only need the list to be non-empty; the selection itself is not inspected.
        btnSubtractReceipt.Enabled = (lvReceipts.Items.Count > 0)
    End Sub


    Private Sub lvOther_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvOther.GotFocus
        ' Other rows follow the card rule: enabled when there are rows, except when the selected
        ' row is black.
        btnSubtractOther.Enabled = (lvOther.Items.Count > 0)

        If lvOther.SelectedItems.Count > 0 Then
            If lvOther.SelectedItems(0).ForeColor.ToArgb = System.Drawing.Color.Black.ToArgb Then
                btnSubtractOther.Enabled = False
            End If
        End If
    End Sub

    Private Sub lvOther_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lvOther.ItemDrag

        If (IsNumeric(lvOther.SelectedItems(0).SubItems(0).Text)) Then

            If (lvOther.SelectedItems(0).ForeColor.ToArgb <> System.Drawing.Color.Green.ToArgb()) Then

                ' Same four-field layout, tagged with the other method type.
                Dim DragData As String = lvOther.SelectedItems(0).SubItems(0).Text + "|" + _
                                         lvOther.SelectedItems(0).SubItems(1).Text + "|" & _
                                         lvOther.SelectedItems(0).Tag & "|" & _
                                         Globals.PaymentMethodTypes.pmtOther


                lvOther.DoDragDrop(DragData, DragDropEffects.Move)


            End If

        End If

    End Sub

    Private Sub lvOther_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvOther.LostFocus
        If Not btnSubtractOther.Focused Then
            btnSubtractOther.Enabled = False
        End If
    End Sub

    Private Sub lvOther_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvOther.SelectedIndexChanged

        btnSubtractOther.Enabled = (lvOther.Items.Count > 0)

        If lvOther.SelectedItems.Count > 0 Then
            If lvOther.SelectedItems(0).ForeColor.ToArgb = System.Drawing.Color.Black.ToArgb Then
                btnSubtractOther.Enabled = False
            End If
        End If

    End Sub

#End Region


    Private Sub WireUpDragDrop()
        ' Marks every direct child of the four entry group boxes as a drop target. Each call adds
        ' another set of handlers, so this is meant to run once; a second call would process every
        ' drop twice.
        For Each ctrl As Control In gbEnterCash.Controls
            ctrl.AllowDrop = True
            AddHandler ctrl.DragOver, AddressOf HandleDragOver
            AddHandler ctrl.DragDrop, AddressOf HandleDragDrop
            AddHandler ctrl.DragEnter, AddressOf HandleDragEnter
        Next

        For Each ctrl As Control In gbEnterCheques.Controls
            ctrl.AllowDrop = True
            AddHandler ctrl.DragOver, AddressOf HandleDragOver
            AddHandler ctrl.DragDrop, AddressOf HandleDragDrop
            AddHandler ctrl.DragEnter, AddressOf HandleDragEnter
        Next

        For Each ctrl As Control In gbEnterCards.Controls
            ctrl.AllowDrop = True
            AddHandler ctrl.DragOver, AddressOf HandleDragOver
            AddHandler ctrl.DragDrop, AddressOf HandleDragDrop
            AddHandler ctrl.DragEnter, AddressOf HandleDragEnter
        Next

        For Each ctrl As Control In gbEnterOther.Controls
            ctrl.AllowDrop = True
            AddHandler ctrl.DragOver, AddressOf HandleDragOver
            AddHandler ctrl.DragDrop, AddressOf HandleDragDrop
            AddHandler ctrl.DragEnter, AddressOf HandleDragEnter
        Next
    End Sub


    Private Sub HandleDragOver(ByVal sender As Object, ByVal e As DragEventArgs)
        ' Any drag carrying text is accepted as a move. Content checks are left to HandleDragDrop.
        If (e.Data.GetDataPresent(DataFormats.Text)) Then
            e.Effect = DragDropEffects.Move
        End If
    End Sub

    Private Sub HandleDragEnter(ByVal sender As Object, ByVal e As DragEventArgs)
        If (e.Data.GetDataPresent(DataFormats.Text)) Then
            e.Effect = DragDropEffects.Move
        End If
    End Sub

    Private Sub HandleDragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

        ' Drops that carry no text are ignored.
        If e.Data.GetDataPresent(DataFormats.Text) Then

            ' Only panels are valid drop targets; any other child control that receives a drop
            ' shows a message instead.
            If TypeOf (sender) Is Panel Then

                ' Splits the payload built in the ItemDrag handlers; s(0) order number, s(1)
                ' amount, s(2) payment id, s(3) source method type.
                Dim s() As String = CType(e.Data.GetData(DataFormats.Text), String).Split("|")

                ' The target method is chosen from the name of the group box holding the panel.
                Select Case (DirectCast(sender, Panel).Parent.Name)
                    Case "gbEnterCash"
                        ' The target list is expanded before the row is moved so the new row is
                        ' visible.
                        If (Not _IsExpandedCash) Then
                            RedrawCashWindow(True)
                        End If

                        ' A drop onto the row's own method does nothing, so a payment is never
                        ' added and deleted from the same list.
                        If (s(3) <> Globals.PaymentMethodTypes.pmtCash) Then
                            ChangePaymentMethod(CInt(s(0)), CDec(s(1)), CInt(s(2)), s(3), Globals.PaymentMethodTypes.pmtCash)
                        End If
                    ' Drops onto receipts are accepted but change nothing.
                    Case "gbEnterReceipts"

                    Case "gbEnterCheques"
                        If (Not _IsExpandedCheques) Then
                            RedrawChequesWindow(True)
                        End If

                        If (s(3) <> Globals.PaymentMethodTypes.pmtCheque) Then
                            ChangePaymentMethod(CInt(s(0)), CDec(s(1)), CInt(s(2)), s(3), Globals.PaymentMethodTypes.pmtCheque)
                        End If
                    Case "gbEnterCards"
                        If (Not _IsExpandedCards) Then
                            RedrawCardsWindow(True)
                        End If


                        If (s(3) <> Globals.PaymentMethodTypes.pmtCard) Then
                            ChangePaymentMethod(CInt(s(0)), CDec(s(1)), CInt(s(2)), s(3), Globals.PaymentMethodTypes.pmtCard)
                        End If
                    Case "gbEnterOther"
                        If (Not _IsExpandedOther) Then
                            RedrawOtherWindow(True)
                        End If

                        If (s(3) <> Globals.PaymentMethodTypes.pmtOther) Then
                            ChangePaymentMethod(CInt(s(0)), CDec(s(1)), CInt(s(2)), s(3), Globals.PaymentMethodTypes.pmtOther)
                        End If
                End Select
            Else
                MessageBox.Show("Sender not a panel!")
            End If
        End If

    End Sub

    Private Sub ChangePaymentMethod(ByVal OrderNo As Integer, ByVal Amount As Decimal, ByVal PaymentId As Integer, ByVal FromType As Globals.PaymentMethodTypes, ByVal ToType As Globals.PaymentMethodTypes)
        'Update Dataset
        Select Case ToType
            Case Globals.PaymentMethodTypes.pmtCard
                ' Steps for each target: rewrite the dataset row, add the amount to the target's
                ' expected total, add the row, refresh, then delete from the source. A card drop
                ' from cash for 20.00 raises _ExpectedCard by 20.00, then DeletePayment lowers
                ' _ExpectedCash by 20.00, so the overall expected total is unchanged.
                UpdatePaymentDataset(PaymentId, 7)

                _ExpectedCard += Amount
                AddItemToListBox(lvCards, Amount, ToType, OrderNo, PaymentId)

                UpdateTotals()
                ' Deletion searches the source list by payment id; the new row sits in a different
                ' list, so only the original is removed.
                DeletePayment(CInt(FromType), Amount, PaymentId)
            Case Globals.PaymentMethodTypes.pmtCash
                UpdatePaymentDataset(PaymentId, 1)

                _ExpectedCash += Amount
                AddItemToListBox(lvCash, Amount, ToType, OrderNo, PaymentId)

                UpdateTotals()
                DeletePayment(CInt(FromType), Amount, PaymentId)
            Case Globals.PaymentMethodTypes.pmtCheque
                UpdatePaymentDataset(PaymentId, 2)

                _ExpectedCheque += Amount
                AddItemToListBox(lvCheques, Amount, ToType, OrderNo, PaymentId)

                UpdateTotals()
                DeletePayment(CInt(FromType), Amount, PaymentId)
            Case Globals.PaymentMethodTypes.pmtOther
                UpdatePaymentDataset(PaymentId, 8)

                _ExpectedOther += Amount
                AddItemToListBox(lvOther, Amount, ToType, OrderNo, PaymentId)

                UpdateTotals()
                DeletePayment(CInt(FromType), Amount, PaymentId)
            ' An unrecognised target type changes neither the dataset nor the lists.
            Case Else

        End Select

    End Sub

    Private Sub DeletePayment(ByVal PaymentTypeId As Integer, ByVal Amount As Decimal, ByVal PaymentId As Integer)

        Select Case PaymentTypeId
            Case Globals.PaymentMethodTypes.pmtCard
                ' The row is found by its Tag, not by amount, so two payments with equal amounts
                ' are kept apart.
                Dim index As Integer = GetListViewItemIndexByPaymentId(PaymentId, lvCards)

                ' When the id is not in the list, the error message is shown and neither the list
                ' nor the expected total changes. In a move, the target side has already been
                ' credited by then.
                If (index < 0) Then
                    MessageBox.Show("Could not find transaction to delete - Id:" & PaymentId, "Delete Payment Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    lvCards.Items.RemoveAt(index)
                    ' Redraws the list after removal. The expected total is lowered only when a
                    ' row was actually removed.
                    RedrawCardsWindow(Nothing)

                    _ExpectedCard -= Amount
                    UpdateTotals()
                End If

            Case Globals.PaymentMethodTypes.pmtCash
                Dim index As Integer = GetListViewItemIndexByPaymentId(PaymentId, lvCash)
                If (index < 0) Then
                    MessageBox.Show("Could not find transaction to delete - Id:" & PaymentId, "Delete Payment Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    lvCash.Items.RemoveAt(index)
                    RedrawCashWindow(Nothing)

                    _ExpectedCash -= Amount
                    UpdateTotals()
                End If

            Case Globals.PaymentMethodTypes.pmtCheque
                Dim index As Integer = GetListViewItemIndexByPaymentId(PaymentId, lvCheques)
                If (index < 0) Then
                    MessageBox.Show("Could not find transaction to delete - Id:" & PaymentId, "Delete Payment Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    lvCheques.Items.RemoveAt(index)
                    RedrawChequesWindow(Nothing)

                    _ExpectedCheque -= Amount
                    UpdateTotals()
                End If

            Case Globals.PaymentMethodTypes.pmtOther
                Dim index As Integer = GetListViewItemIndexByPaymentId(PaymentId, lvOther)
                If (index < 0) Then
                    MessageBox.Show("Could not find transaction to delete - Id:" & PaymentId, "Delete Payment Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    lvOther.Items.RemoveAt(index)
                    RedrawOtherWindow(Nothing)

                    _ExpectedOther -= Amount
                    UpdateTotals()
                End If

            Case Else

        End Select
    End Sub

    ''' <summary>
    ''' Every row whose PaymentId matches is updated, not just the first. Column names come from the
    ''' Helpers.PropName calls on Payments(0)'s PaymentId and PaymentMethodId properties.
    ''' </summary>
    Private Sub UpdatePaymentDataset(ByVal PaymentId As Integer, ByVal PaymentMethod As Integer)

        For Each r As DataRow In dtPayments.Rows
            If r(IXTETOR.Helpers.PropName(Of Integer)(Function() Payments(0).PaymentId)) = PaymentId Then
                ' Writes the method id passed by ChangePaymentMethod (7, 1, 2 or 8 depending on
                ' the target branch).
                r(IXTETOR.Helpers.PropName(Of Integer)(Function() Payments(0).PaymentMethodId)) = PaymentMethod
            End If
        Next

    End Sub

    Private Function GetListViewItemIndexByPaymentId(ByVal PaymentId As Integer, ByVal lv As ListView) As Integer

        ' Returns the index of the first row whose Tag equals the id, or -1 when none match.
        ' Callers treat a negative index as not found.
        For Each item As ListViewItem In lv.Items
            If item.Tag = PaymentId Then
                Return item.Index
            End If
        Next

        Return -1
    End Function

    Private Function GetListViewItemIndexByValue(ByVal Value As Decimal, ByVal lv As ListView) As Integer

        For Each item As ListViewItem In lv.Items
            ' Matches on both the amount column and a fixed first-column text. The amount text is
            ' parsed with CDbl, so non-numeric amount text fails here.
            If CDbl(item.SubItems(1).Text) = Value And item.SubItems(0).Text = "???" Then
                Return item.Index
            End If
        Next

        Return -1
    End Function

    Private Sub txtAddCash_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAddCash.KeyUp
        ' Only the Return key submits. Other keys are left to the text box.
        If e.KeyCode = Keys.Return Then
            AddCash()
        End If
    End Sub

    ''' <summary>
    ''' True when every row is drawn in black, including an empty list. Any row in another colour
    ''' means a row has already been added here.
    ''' </summary>
    Private Function IsThisFirstTransactionAdded(ByVal lv As ListView) As Boolean

        For Each lvitem As ListViewItem In lv.Items
            If lvitem.ForeColor.ToArgb <> System.Drawing.Color.Black.ToArgb Then
                Return False
            End If
        Next

        Return True
    End Function

End Class
