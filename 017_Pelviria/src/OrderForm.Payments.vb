' Controls the paid status of an order and the cashbook payments behind it. The cbPaid click
' handler decides whether a paid or unpaid change may go ahead. It can block the change (VAT
' return, completed reconciliation, interest), confirm it, or also delete the payments, then
' writes Paid and DatePaid and reloads the payment grid. The grid handlers edit a payment in
' frmPaymentEdit or delete one under similar checks, then clear Paid and let UpdatePaidStatus work
' the status out again. The helper checks call Payments.List afresh each time, and the handlers
' share _order.DbOrder, _paymentsReceived, _suppressPaidClickWarning and _originalPaidStatus.
Imports Pelviria.Classes
Imports IXTETOR.db
Imports Pelviria.Pro.WPF
Imports Pelviria.Pro.WPF.Classes.Orders
Imports IXTETOR.Orders
Imports IXTETOR
Imports Unity

Partial Public Class OrderForm
    Inherits Pelviria.Classes.DpiAwareForm
    Implements MessageBus.IMessageBusSubscriber

#Region "Nested Classes"

    Public Class TabControl_NoFlicker : Inherits TabControl
        Public Sub New()
            MyBase.New()
        End Sub

    End Class

    ''' <summary>
    ''' Holds an element id paired with a Sku value.
    ''' </summary>
    Private Class Allocation
        Public ElementId As Integer
        Public Sku As Integer
    End Class

#End Region

#Region "Controls"

#End Region

#Region "Private Variables"

#End Region
#Region "Properties"


#End Region
#Region "Form Events"

    ''' <summary>
    ''' Runs when the user clicks the checkbox, so cbPaid.Checked already holds the new state. The
    ''' checks below decide whether that state is kept and copied to the order.
    ''' </summary>
    Private Sub cbPaid_Click(sender As System.Object, e As System.EventArgs) Handles cbPaid.Click
        ' One-shot flag: the code that clears Paid sets it, so the next click is ignored once and
        ' the flag is reset.
        If _suppressPaidClickWarning Then
            _suppressPaidClickWarning = False
            Return
        End If
        ' Clicks before the form has finished initialising change nothing on the order.
        If _initialised Then
            ' The previous state comes from the stored order, not the checkbox, and a null Paid
            ' counts as not paid.
            Dim wasPaid As Boolean = If(_order.DbOrder.Paid, False)

            If wasPaid Then
                'Order is currently set as Paid and we are attempting to set to Not Paid

                If AllPaymentsOnVatReturn() Then
                    ' Blocked cases put the tick back so the checkbox matches the order, which
                    ' stays paid.
                    MessageBox.Show("Cannot un-mark this order as paid because all payments re associated with a VAT return.", "Cannot Change Paid Status", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    cbPaid.Checked = True
                    Exit Sub
                End If

                If AllPaymentsReconciledAndComplete() Then
                    MessageBox.Show("Cannot un-mark this order as paid because all payments have been reconciled.", "Cannot Change Paid Status", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    cbPaid.Checked = True
                    Exit Sub
                End If

                ' With no payments only a confirmation is needed. Answering No restores Paid on
                ' the order and skips the date and grid updates.
                If _paymentsReceived.Count = 0 Then
                    If MessageBox.Show("Are you sure you want to set this order as NOT PAID?", "Confirm change of payment status", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = MsgBoxResult.No Then
                        _order.DbOrder.Paid = True

                        Exit Sub
                    End If
                Else
                    ' The interest check only runs when there is exactly one payment, and it runs
                    ' against that payment.
                    If _paymentsReceived.Count = 1 Then
                        If Payments.IsPaymentRelatedToReconciliationInterest(_paymentsReceived.FirstOrDefault.PaymentId, Nothing) Then
                            MessageBox.Show("Cannot un-mark this order as paid because the payment is associated with interest related to a purchase.", "Cannot Change Paid Status", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            cbPaid.Checked = True
                            Exit Sub
                        End If
                    End If

                    ' Always true here, because this branch is only reached when the count is not
                    ' zero.
                    If _paymentsReceived.Count > 0 Then
                        ' Picks singular or plural wording. For example, 3 payments gives "There
                        ' are 3 payment records ...".
                        Dim strPayments = IIf(_paymentsReceived.Count > 1, "There are " & _paymentsReceived.Count & " payment records in the cashbook related to this order." & vbNewLine & vbNewLine &
                                                                                "Would you like to also delete the payment records for this order from the cashbook?",
                                                                                "There is " & _paymentsReceived.Count & " payment record in the cashbook related to this order." & vbNewLine & vbNewLine &
                                                                                "Would you also like to delete the payment record for this order from the cashbook?")
                        ' No keeps the payments but still lets the order become unpaid. Yes also
                        ' deletes the payments. Cancel restores Paid and stops.
                        Select Case MessageBox.Show("You have set this order as NOT PAID." & vbNewLine & vbNewLine & strPayments & vbNewLine & vbNewLine &
                                                    "This action cannot be undone.", "Confirm change of payment status", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                            Case DialogResult.No
                                Exit Select
                            Case DialogResult.Yes
                                ' If the user declines, the sub stops. The tick is only put back
                                ' when every payment is fully reconciled, because then nothing
                                ' could be deleted.
                                If Not DoReconciledPaymentWarning() Then
                                    If AllPaymentsReconciledAndComplete() Then
                                        cbPaid.Checked = True
                                    End If
                                    Exit Sub
                                End If
                                If Not DoVatReturnPaymentWarning() Then
                                    If AllPaymentsOnVatReturn() Then
                                        cbPaid.Checked = True
                                    End If
                                    Exit Sub
                                End If
                                ' Clears loyalty points and zeroes _originalPaidStatus.
                                ' HandleChangesAffectingPayments only prompts when
                                ' _originalPaidStatus is non-zero, so it will not offer the
                                ' deletion a second time.
                                If _order.DbOrder.Paid Then
                                    DeleteAllLoyaltyPoints()
                                    _suppressPaidClickWarning = True
                                    _originalPaidStatus = 0
                                    _order.DbOrder.Paid = 0
                                End If

                                Payments.Delete(_paymentsReceived, Nothing)
                            Case DialogResult.Cancel
                                _order.DbOrder.Paid = True
                                Exit Sub
                        End Select
                    End If
                End If
            End If

            ' Marking as paid compares total minus deposit with zero. For example, 500 - 450 = 50
            ' gives the "not all payments" warning, and an overpayment (negative result) does too.
            If Not wasPaid Then
                If Orders.Total(Me.OrderNo, Nothing) - Orders.Deposit(Me.OrderNo, Nothing) <> 0 Then
                    If MessageBox.Show("You have set this order as PAID, but Not all payments have been made." & vbNewLine & vbNewLine &
                                "Do you want to set this order as PAID anyway?", "Not all payments made", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                        _order.DbOrder.Paid = False
                        Exit Sub
                    End If
                Else
                    If MessageBox.Show("Are you sure you want to set this order as PAID?", "Order Paid", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                        _order.DbOrder.Paid = False
                        Exit Sub
                    End If
                End If
            End If

            ' Reached only after every confirmation has passed. Paid follows the checkbox, and
            ' DatePaid is stamped with the current time or cleared.
            _order.DbOrder.Paid = cbPaid.Checked

            If cbPaid.Checked Then
                _order.DbOrder.DatePaid = Now
            Else
                _order.DbOrder.DatePaid = Nothing
            End If

            ' The paid date can only be edited while the order is paid.
            dtDatePaid.Enabled = _order.DbOrder.Paid

            PopulatePaymentHistory()
        End If
    End Sub

    ''' <summary>
    ''' Returns False for an order with no payments, so an order with no payments is never blocked
    ''' as "all reconciled". It returns True only when every payment is Reconciled and not
    ''' Reconciling, with nulls counting as False. No return type is declared.
    ''' </summary>
    Private Function AllPaymentsReconciledAndComplete()
        Dim lstPayments = Payments.List(OrderNo, 1, Nothing)
        If lstPayments.Count = 0 Then Return False

        For Each pPayment In lstPayments
            If Not (pPayment.Reconciled.GetValueOrDefault() AndAlso Not pPayment.Reconciling.GetValueOrDefault()) Then Return False
        Next

        Return True
    End Function
    ''' <summary>
    ''' Sorts the order's payments into fully reconciled ones and ones still reconciling. It returns
    ''' True straight away when there are none of either; otherwise it returns whether the user
    ''' chose Yes in the matching message.
    ''' </summary>
    Private Function DoReconciledPaymentWarning()
        Dim lstPayments = Payments.List(OrderNo, 1, Nothing)

        Dim bReconciledPayments As Boolean = False
        Dim bReconcilingPayments As Boolean = False

        For Each pPayment In lstPayments
            If pPayment.Reconciled.GetValueOrDefault() AndAlso Not pPayment.Reconciling.GetValueOrDefault() Then
                bReconciledPayments = True
            End If
            ' A null in either nullable flag makes this test false.
            If pPayment.Reconciled AndAlso pPayment.Reconciling Then
                bReconcilingPayments = True
            End If
        Next

        If bReconciledPayments AndAlso Not bReconcilingPayments Then
            Return MessageBox.Show("One or more of the payments for this order have been reconciled and cannot be deleted." & vbNewLine & vbNewLine &
                        "Would you like to delete any non-reconciled payments for this order from the cashbook?", "Reconciled Payments Present", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = MsgBoxResult.Yes
        ElseIf bReconciledPayments AndAlso bReconcilingPayments Then
            Return MessageBox.Show("One or more of the payments for this order have been reconciled and cannot be deleted." & vbNewLine & vbNewLine &
                        "There are also one or more payments which are in the process of being reconciled." & vbNewLine & vbNewLine &
                        "Would you like to delete any non-reconciled payments, and payments that are in the process of being reconciled for  this order from the cashbook?", "Reconciled Payments Present", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = MsgBoxResult.Yes
        ElseIf bReconcilingPayments AndAlso Not bReconciledPayments Then
            Return MessageBox.Show("One or more of the payments for this order are in the process of being reconciled." & vbNewLine & vbNewLine &
                        "Would you like to delete any non-reconciled payments, and payments that are in the process of being reconciled for  this order from the cashbook?", "Reconciled Payments Present", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = MsgBoxResult.Yes
        ElseIf Not bReconcilingPayments AndAlso Not bReconciledPayments Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns True when no payment carries a VatReturnId. Otherwise it asks whether the other
    ''' payments should still be deleted and returns the user's answer.
    ''' </summary>
    Private Function DoVatReturnPaymentWarning()
        Dim lstPayments = Payments.List(OrderNo, 1, Nothing)

        Dim bAnyPaymentsOnVatReturn As Boolean = False

        For Each pPayment As Payment In lstPayments
            If pPayment.VatReturnId.HasValue Then bAnyPaymentsOnVatReturn = True
        Next

        If bAnyPaymentsOnVatReturn Then
            Return MessageBox.Show("One or more of the payments for this order have been included in a VAT Return and cannot be deleted." & vbNewLine & vbNewLine &
                    "Would you like to delete any payments for this order that are not related to a VAT Return?", "Payments Part of VAT Return", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = MsgBoxResult.Yes
        Else
            Return True
        End If
    End Function


    ''' <summary>
    ''' Fires for both user and code changes of the checkbox, so the title always shows the current
    ''' state.
    ''' </summary>
    Private Sub cbPaid_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles cbPaid.CheckedChanged
        UpdateTitleText()
    End Sub

    ''' <summary>
    ''' Keeps the value on entry so a declined Delete key can put it back.
    ''' </summary>
    Private Sub dtDatePaid_Enter(sender As System.Object, e As System.EventArgs) Handles dtDatePaid.Enter
        _datePaidValue = dtDatePaid.Value
    End Sub

    ''' <summary>
    ''' Delete on the date picker offers to un-mark the order as paid. Setting Checked here raises
    ''' CheckedChanged but not Click, so cbPaid_Click's checks do not run from this path.
    ''' </summary>
    Private Sub dtDatePaid_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles dtDatePaid.KeyUp
        If e.KeyCode = Keys.Delete Then
            Dim reply = MessageBox.Show("Are you sure you want to un-mark this order as paid?", "Customer Not Paid", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes

            If reply Then
                dtDatePaid.Enabled = False
                cbPaid.Checked = False
            Else
                dtDatePaid.Value = _datePaidValue
            End If
        End If
    End Sub

    ''' <summary>
    ''' While the form is still initialising, any change in the selection is forced back to the
    ''' original terms. This only happens when those terms are above zero.
    ''' </summary>
    Private Sub ddlPaymentTerms_SelectedValueChanged(sender As System.Object, e As System.EventArgs) Handles ddlPaymentTerms.SelectedValueChanged
        If Not _initialised Then
            If _originalPaymentTerms > 0 Then
                ddlPaymentTerms.SelectedValue = _originalPaymentTerms
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the selected payment for editing and reloads the grid only when the dialog returns OK.
    ''' Double-clicks on the header row (RowIndex -1) are ignored.
    ''' </summary>
    Private Sub dgvPayments_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPayments.CellDoubleClick
        Try
            If e.RowIndex = -1 Then Exit Sub

            ' The payment comes from the first selected cell, not from e.RowIndex.
            Dim rowIndex As Integer = dgvPayments.SelectedCells.Item(0).RowIndex

            Dim paymentEdit = New frmPaymentEdit With {.PaymentId = dgvPayments.Rows(rowIndex).Cells("PaymentId").Value}

            If paymentEdit.ShowDialog() = Windows.Forms.DialogResult.OK Then
                PopulatePaymentHistory()
            End If

            paymentEdit.Dispose()
        Catch ex As Exception
            MessageBox.Show("Could not edit transaction - " & vbNewLine & ex.Message, "Edit Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Delete key on the grid removes one payment after checks in this order: VAT return, completed
    ''' reconciliation, in-progress reconciliation, interest link, and finally a plain confirmation.
    ''' </summary>
    Private Sub dgvPayments_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles dgvPayments.KeyUp
        If e.KeyCode = Keys.Delete Then
            Try
                If dgvPayments.SelectedCells.Count = 0 Then
                    MessageBox.Show("Please select a transaction to delete.", "Select Payment", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If

                Dim p = Payments.Payment(dgvPayments.Rows(dgvPayments.SelectedCells.Item(0).RowIndex).Cells("PaymentId").Value, Nothing)
                Dim paymentAmount As Decimal

                ' The nullable id is converted to Boolean, so a null or zero id lets the delete
                ' continue and any other value blocks it.
                If p.VatReturnId Then
                    MessageBox.Show("This payment is part of a completed VAT Return and cannot be deleted.", "Delete Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                If p.Reconciled AndAlso Not p.Reconciling Then
                    MessageBox.Show("This payment is part of a completed reconciliation and cannot be deleted.", "Delete Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                If p.Reconciled AndAlso p.Reconciling Then
                    If MessageBox.Show("This payment is part of an in-progress reconciliation." & vbCrLf & vbCrLf &
                                   "If you delete this payment it will no longer appear in the in-progress reconciliation." & vbCrLf & vbCrLf &
                                    "Are you sure you want to delete this payment?", "Delete Payment", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = MsgBoxResult.No Then
                        Exit Sub
                    End If
                End If

                If Payments.IsPaymentRelatedToReconciliationInterest(p.PaymentId, Nothing) Then
                    MessageBox.Show("Cannot delete this payment because it is associated with interest related to a purchase.", "Cannot Delete Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    cbPaid.Checked = True
                    Exit Sub
                End If

                ' Payments that are still reconciling were already confirmed above, so only
                ' unreconciled ones are asked about here.
                If Not p.Reconciled Then
                    If MessageBox.Show("Are you sure you want to delete this transaction?", "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = MsgBoxResult.No Then
                        Exit Sub
                    End If
                End If

                Decimal.TryParse(dgvPayments.Rows(dgvPayments.SelectedCells.Item(0).RowIndex).Cells("MoneyTotalOrder").Value, paymentAmount)

                ' Removing any payment from a paid order clears Paid and its loyalty points, with
                ' the same suppress and original-status reset used in cbPaid_Click.
                If _order.DbOrder.Paid Then
                    DeleteAllLoyaltyPoints()
                    _suppressPaidClickWarning = True
                    _originalPaidStatus = 0
                    _order.DbOrder.Paid = 0
                End If

                ' The delete is by id. The grid is reloaded first so the paid logic then works
                ' from the current data.
                Payments.Delete(dgvPayments.Rows(dgvPayments.SelectedCells.Item(0).RowIndex).Cells("PaymentId").Value)
                PopulatePaymentHistory()
                UpdatePaidStatus()

            Catch ex As Exception
                MessageBox.Show("Could not delete transactions." & vbNewLine & vbNewLine & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Trace.TraceError("OrderForm.dgvPayments_KeyUp() - EXCEPTION: " & Exceptions.ToString(ex))
            End Try
        End If
    End Sub

#End Region
#Region "Private Subs"

    ''' <summary>
    ''' Resolves the paid-logic handler from the Unity container on every call and lets it set the
    ''' order's paid state. The title is then refreshed to match.
    ''' </summary>
    Private Sub UpdatePaidStatus()
        Dim handler = IoC.Container.Resolve(Of IOrderPaidLogicHandler)()
        handler.DoPaidLogic(_order.DbOrder)

        UpdateTitleText()
    End Sub

    ''' <summary>
    ''' Offers to delete all of the order's cashbook payments after the order has been un-marked as
    ''' paid. It does nothing when there are no payments.
    ''' </summary>
    Private Sub HandleChangesAffectingPayments()
        Try
            Dim paymentsCount = Payments.Count(OrderNo, 1, Nothing)

            If paymentsCount = 0 Then
                Exit Sub
            End If

            ' For example, a count of 2 gives "There are 2 payments in the cashbook ...".
            Dim strPayments As String = IIf(paymentsCount = 1, " is 1 payment ", " are " & paymentsCount & " payments ")

            ' Non-short-circuit And: this runs only when the order is now unpaid and
            ' _originalPaidStatus is non-zero. Zeroing that field elsewhere turns the prompt off.
            If Not _order.DbOrder.Paid.GetValueOrDefault() And _originalPaidStatus Then
                If MessageBox.Show("You have unmarked this order as paid." & vbNewLine & vbNewLine &
                               "There" & strPayments & "in the cashbook related to this order. " &
                               "Would you like to delete the payments for this order from the cashbook?", "Delete Payments?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = MsgBoxResult.Yes Then

                    ' Same reconciliation and VAT checks, with the same re-ticking rule, as the
                    ' Yes branch in cbPaid_Click.
                    If Not DoReconciledPaymentWarning() Then
                        If AllPaymentsReconciledAndComplete() Then
                            cbPaid.Checked = True
                        End If
                        Exit Sub
                    End If

                    If Not DoVatReturnPaymentWarning() Then
                        If AllPaymentsOnVatReturn() Then
                            cbPaid.Checked = True
                        End If
                        Exit Sub
                    End If

                    ' Deletes by order number rather than by list. Then, if the finance form is
                    ' open and not disposed, it reloads its payments so it does not show deleted
                    ' rows.
                    Payments.Delete(Me.OrderNo, 1, Nothing)

                    If Globals.FinanceForm IsNot Nothing AndAlso Not Globals.FinanceForm.IsDisposed Then
                        Globals.FinanceForm.LoadPayments()
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure is shown only as the bare exception message.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False when there are no payments, so an order with no payments is never blocked. It
    ''' returns True only when every payment has a VatReturnId.
    ''' </summary>
    Private Function AllPaymentsOnVatReturn() As Boolean
        Dim lstPayments As List(Of Payment) = Payments.List(Me.OrderNo, 1, Nothing)

        If lstPayments.Count = 0 Then Return False

        For Each pPayment As Payment In lstPayments
            If Not pPayment.VatReturnId.HasValue Then Return False
        Next

        Return True
    End Function

#End Region

End Class
