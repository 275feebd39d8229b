' Handles the order form's OK, Apply and Cancel buttons, its Closing event and the take-payment
' toolbar button, each of which decides whether to save pending order changes before closing or
' reloading. Saves follow a common sequence: ValidateForm, a confirmation prompt and
' HandleDocumentManagementChanges (Cancel runs the last two in reverse), then an awaited
' SaveResults tagged with the reason. Buttons that close the form clear _QuestionCloseAction first
' so the Closing handler does not prompt a second time. The three action buttons are disabled
' during a save and re-enabled in each Finally block, which also runs after an early Exit Sub.
Imports Pelviria.My.Resources
Imports Pelviria.Library
Imports Pelviria.View.Contracts
Imports Pelviria.Pro.WPF.Models
Imports Pelviria.Pro.WPF

Partial Public Class frmOrder
    Inherits System.Windows.Forms.Form

#Region "Events"


    Private Async Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click

        Try

            If DataChanged() = False Then

                Me.Close()

            Else

                If ValidateForm() = True Then

                    ' Choosing Cancel here matches neither the Yes nor the No branch, so nothing
                    ' is saved and the form stays open.
                    Dim result As DialogResult = MessageBox.Show("Are you sure you want to save changes to this order?", "Save Changes", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                    If result = DialogResult.Yes Then

                        ' Disabled so another click cannot start a second save while SaveResults
                        ' is awaited.
                        btnOk.Enabled = False
                        btnApply.Enabled = False
                        btnCancel.Enabled = False

                        If HandleDocumentManagementChanges() = True Then

                            'First Save results for any changes we have made
                            'Then close the window saving any changes.
                            If Not Await SaveResults(DataSaveReasons.dsrOk) Then Exit Sub
                            ' Cleared so the Closing handler skips its own save prompt; a
                            ' DialogResult of Yes tells the caller the order was saved.
                            _QuestionCloseAction = False
                            Me.DialogResult = Windows.Forms.DialogResult.Yes
                            Me.Close()

                        End If

                    End If

                    If result = DialogResult.No Then

                        ' No closes without saving and reports No to the caller.
                        _QuestionCloseAction = False
                        Me.DialogResult = Windows.Forms.DialogResult.No
                        Me.Close()

                    End If

                End If

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message)

        Finally

            ' Runs after Exit Sub and after a failed save too, so the buttons come back whenever
            ' the form stays open.
            btnOk.Enabled = True
            btnApply.Enabled = True
            btnCancel.Enabled = True

        End Try

    End Sub

    Private Async Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click

        Try

            ' Timing events are recorded under the "Order Apply Changes" name and printed to the
            ' console at the end of the handler.
            IXTETOR.Performance.CreateStopwatch("Order Apply Changes")
            If ValidateForm() = True Then

                IXTETOR.Performance.AddEvent("Order Apply Changes", "ValidateForm")

                ' Only Yes and No are offered, since Apply never closes the form.
                Dim result As DialogResult = MessageBox.Show("Are you sure you want to save changes to this order?", "Save Changes", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

                If result = Windows.Forms.DialogResult.Yes Then

                    IXTETOR.Performance.AddEvent("Order Apply Changes", "Confirm")

                    Cursor = Cursors.WaitCursor
                    btnOk.Enabled = False
                    btnApply.Enabled = False
                    btnCancel.Enabled = False

                    ' If HandleDocumentManagementChanges returns False the handler exits; Finally
                    ' still restores the cursor and buttons, but the timing events are not
                    ' printed.
                    If HandleDocumentManagementChanges() = True Then

                        IXTETOR.Performance.AddEvent("Order Apply Changes", "HandleDocumentManagementChanges")

                        'First Save results for any changes we have made
                        Dim success As Boolean = Await SaveResults(DataSaveReasons.dsrApply)

                        ' A failed save leaves the form as it is, with the edits still pending.
                        If success = True Then

                            IXTETOR.Performance.AddEvent("Order Apply Changes", "SaveResults")

                            'Not initialised
                            _Initialised = False

                            ' While _Initialised is False, the Closing handler begins by
                            ' cancelling any close, so the form is protected while it reloads.
                            InitTaskScheduler()
                            IXTETOR.Performance.AddEvent("Order Apply Changes", "InitTaskScheduler")

                            'Load the order
                            InitEditOrder()

                            'Accept all changes
                            For Each d As DataRow In dtOrderDetails.Rows
                                ' Every reloaded row is marked unchanged, then a copy of the
                                ' accepted table is kept in _OriginalOrderDetails.
                                d.AcceptChanges()
                            Next

                            _OriginalOrderDetails = dtOrderDetails.Copy

                            IXTETOR.Performance.AddEvent("Order Apply Changes", "InitEditOrder")

                            If TaskSchedulerEnabled = True Then

                                ' The task panel is pointed at the current order number and
                                ' rebuilt only when the task scheduler is enabled.
                                TasksForm.OrderId = _OrderNo
                                TasksForm.InitControls()

                            End If

                            IXTETOR.Performance.AddEvent("Order Apply Changes", "TasksForm.InitControls")

                            'Form is now initialised
                            _Initialised = True

                            ' The orders list form may be unset or already closed, so it is
                            ' refreshed only if it exists and is not disposed.
                            If OrdersForm IsNot Nothing AndAlso OrdersForm.IsDisposed = False Then

                                OrdersForm.ResetListView()

                            End If

                            IXTETOR.Performance.AddEvent("Order Apply Changes", "OrdersForm.PopulateListView")

                        End If

                    Else

                        Exit Sub

                    End If

                End If

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message)

        Finally

            Cursor = Cursors.Default
            btnOk.Enabled = True
            btnApply.Enabled = True
            btnCancel.Enabled = True

        End Try

        ' Reached unless the handler exits early; an exception caught above still falls through to
        ' here.
        IXTETOR.Performance.ListEvents("Order Apply Changes").ForEach(Sub(s) Console.WriteLine(s))

    End Sub

    Private Async Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        Try

            ' A Cancel click while the SKU box has focus is ignored; Finally still re-enables the
            ' buttons.
            If ActiveControl Is txtSKU Then Exit Sub

            If DataChanged() = False Then

                Me.Close()

            Else

                ' An order number of 0 closes without offering to save, even when data changed.
                If _OrderNo = 0 Then

                    Me.Close()

                Else

                    Dim result As DialogResult = MessageBox.Show("Would you like to save changes to this order before closing?", "Save Changes", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                    If result = Windows.Forms.DialogResult.Yes Then

                        btnOk.Enabled = False
                        btnApply.Enabled = False
                        btnCancel.Enabled = False

                        ' Unlike OK, document management changes are handled before validation
                        ' here, and a failed validation leaves the form open.
                        If HandleDocumentManagementChanges() = True Then

                            If ValidateForm() = True Then

                                'First Save results for any changes we have made
                                'Then close the window saving any changes.
                                If Not Await SaveResults(DataSaveReasons.dsrClose) Then Exit Sub
                                _QuestionCloseAction = False
                                Me.Close()

                            End If

                        End If

                    End If

                    ' No closes without saving; Cancel matches neither branch and leaves the form
                    ' open.
                    If result = Windows.Forms.DialogResult.No Then

                        _QuestionCloseAction = False
                        Me.Close()

                    End If

                End If

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message)

        Finally

            btnOk.Enabled = True
            btnApply.Enabled = True
            btnCancel.Enabled = True

        End Try

    End Sub

    Private Async Sub frmOrder_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' An uninitialised form refuses to close unless _QuestionCloseAction is set, because that
        ' branch resets Cancel to False.
        If _Initialised = False Then e.Cancel = True

        Try

            ' Every path sets e.Cancel before the Await below. Once the handler reaches an Await
            ' it returns to the caller, and any later change to Cancel is ignored. A failed save
            ' returns before SaveResults awaits anything, so its Cancel still counts.
            If _QuestionCloseAction Then

                e.Cancel = False

                ' Unchanged data or an order number of 0 means no prompt, and the close goes
                ' ahead.
                If DataChanged() = True AndAlso _OrderNo <> 0 Then

                    If ValidateForm() = True Then

                        Dim result As DialogResult = MessageBox.Show("Would you like to save changes to this order before closing?", "Save Changes", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                        If result = DialogResult.Yes Then

                            'First Save results for any changes we have made
                            'Then close the window saving any changes.
                            If Not Await SaveResults(DataSaveReasons.dsrClose) Then
                                e.Cancel = True
                                Exit Sub
                            End If
                            _QuestionCloseAction = False

                        End If

                        If result = DialogResult.No Then

                            ' Clearing the flag lets the close proceed without saving.
                            _QuestionCloseAction = False

                        End If

                        If result = DialogResult.Cancel Then

                            e.Cancel = True

                        End If

                    Else

                        ' Failed validation cancels the close, so the edits are neither saved nor
                        ' discarded.
                        e.Cancel = True

                    End If

                End If

            End If

        Catch ex As Exception


        End Try

    End Sub

    Private Async Sub tsbTakeMonies_Click(sender As Object, e As EventArgs) Handles tsbTakeMonies.Click

        Try

            ' Payment is only taken against a saved order with no pending edits.
            If OrderNo = 0 Or DataChanged() = True Then

                MessageBox.Show("Please apply changes to this order before taking payment", "Apply Changes Before Taking Payment", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Else

                Dim amount As Decimal = 0
                Dim outvalue As Integer = amount
                Integer.TryParse(lblTotal.Text, outvalue)
                amount = outvalue

                ' The dialog receives the order number and the original paid and total amounts
                ' held by this form.
                Dim takePaymentForm As New frmTakePaymentForOrder
                takePaymentForm.OrderNo = Me.OrderNo
                takePaymentForm.OriginalAmountPaid = OriginalAmountPaid
                takePaymentForm.OriginalOrderTotal = OriginalOrderTotal

                Dim result As DialogResult = takePaymentForm.ShowDialog()

                If result = Windows.Forms.DialogResult.OK Then

                    ' Only a full payment marks the order paid and updates the title; a part
                    ' payment still refreshes the history below.
                    If takePaymentForm.PaidInFull = True Then

                        Order.Paid = True
                        Order.DatePaid = takePaymentForm.DatePaidInFull
                        UpdateTitleText()

                    End If

                    'Regardless we should update the payment history
                    PopulatePaymentHistory()
                    ' Reprint is enabled only when a receipt printer is configured and a receipt
                    ' object exists; And evaluates both sides.
                    If IXTETOR.Config.EPOS.ReceiptPrinterPresent = True And Globals.gReceipt IsNot Nothing Then

                        ReprintLastReceiptToolStripMenuItem.Enabled = True

                    End If

                    ' OriginalOrderTotal is refreshed from IXTETOR.Orders.Total so the next
                    ' payment dialog gets the current value.
                    OriginalOrderTotal = IXTETOR.Orders.Total(OrderNo, Nothing)

                End If

                ' The modal dialog is disposed whatever result it returned.
                takePaymentForm.Dispose()

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message)

        End Try

    End Sub

#End Region

End Class
