' Runs the opening, closing and save-on-OK flow of the purchase form, plus editing a payment from
' the payment grid. On Shown, it starts background lookups in parallel and awaits each one just
' before the control that needs it is filled. It then sets up either an edit or a new purchase and
' marks the form initialised. On closing and on OK, the shared flags _questionCloseAction and
' _askSaveChangesQuestion decide whether the user is asked to save, and clearing
' _questionCloseAction before Close stops FormClosing from asking a second time.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Tab
Imports Pelviria.Classes
Imports Pelviria.MessageBus
Imports Pelviria.Pro.WPF
Imports Pelviria.Pro.WPF.Classes.Purchases
Imports Unity

Partial Public Class PurchaseForm

    Inherits DpiAwareForm
    Implements IMessageBusSubscriber

    ''' <summary>
    ''' Opens frmPaymentEdit for the double-clicked payment's PaymentId and reloads the payment
    ''' history only when that dialog returns OK.
    ''' </summary>
    Private Sub dgvPayments_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPayments.CellDoubleClick

        Try

            ' Double-clicking the column header gives RowIndex -1, which has no payment behind it.
            If e.RowIndex = -1 Then
                Exit Sub
            End If

            ' The row comes from the first selected cell, not from e.RowIndex.
            Dim ixrow As Integer = Me.dgvPayments.SelectedCells(0).RowIndex

            Dim frmPay As New frmPaymentEdit With {.PaymentId = dgvPayments.Rows(ixrow).Cells("PaymentId").Value}

            If frmPay.ShowDialog() = DialogResult.OK Then
                PopulatePaymentHistory()
            End If

            ' Forms shown with ShowDialog are not disposed when closed, so it is done here.
            frmPay.Dispose()

        Catch ex As Exception
            MessageBox.Show("Could not edit transaction - " & vbCrLf & ex.Message, "Edit Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' The handler decides the paid state for PurchaseNo, and _purchase changes only when
    ''' DoPaidLogic returns True. Becoming paid stamps DatePaid with the current time; becoming not
    ''' paid clears it.
    ''' </summary>
    Private Sub UpdatePaidStatus()

        Dim handler As IPurchasePaidLogicHandler = IoC.Container.Resolve(Of IPurchasePaidLogicHandler)()

        If handler.DoPaidLogic(PurchaseNo) Then

            If handler.PurchaseChangedToPaid Then
                _purchase.Paid = True
                _purchase.DatePaid = Date.Now
            End If

            If handler.PurchaseChangedToNotPaid Then
                _purchase.Paid = False
                _purchase.DatePaid = Nothing
            End If

        End If

    End Sub


#Region " Form Opening "

    Private Async Sub frmPurchase_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown

        Try

            Cursor = Cursors.WaitCursor
            _initialised = False

            ' The task is kept in a field and awaited only in edit mode, just before
            ' InitEditPurchase needs the cached values.
            _cachePurchaseDetailsAsyncTask = CachePurchaseValuesAsync()

            Dim getPurchaseStatuses = Task.Run(Sub()
                _purchaseStatuses = IXTETOR.Purchases.Statuses.List(Nothing)
            End Sub)

            Dim getPurchaseTypes = Task.Run(Sub()
                _purchaseTypes = IXTETOR.Purchases.Types.List(Nothing)
            End Sub)

            Dim getPaymentTerms = Task.Run(Sub()
                _paymentTerms = IXTETOR.Payments.Terms.List(Nothing)
            End Sub)

            Dim getTax = Task.Run(Sub()
                _taxRates = IXTETOR.Tax.List(Nothing)
            End Sub)

            Dim getAccountsEnabled = Task.Run(Sub()
                _accountsEnabled = IXTETOR.Config.Finance.AccountsEnabled
            End Sub)

            Dim getCurrency = Task.Run(Sub()
                _currencyString = IXTETOR.Config.Finance.RegionCurrencySymbol
            End Sub)

            Dim getDefaultTaxId = Task.Run(Sub()
                _defaultTaxId = IXTETOR.Tax.Default(Nothing)
            End Sub)

            Dim getPurchaseStatusReceived = Task.Run(Sub()
                _purchaseStatusReceived = IXTETOR.Config.SysDbPurchaseStatusReceived
            End Sub)

            ' InitaliseAccounts runs once these four values are loaded; the default tax id must
            ' also be present before its rate is looked up.
            Await Task.WhenAll(getAccountsEnabled, getCurrency, getPurchaseStatusReceived, getDefaultTaxId)
            InitaliseAccounts()

            ' This lookup uses _defaultTaxId, so it can only start after getDefaultTaxId has
            ' finished.
            Dim getDefaultTaxRate = Task.Run(Sub()
                _defaultTaxRate = IXTETOR.Tax.Rate(_defaultTaxId, Nothing).Rate
            End Sub)

            Await Task.WhenAll(getDefaultTaxRate)

            ' All lists are already loading, so each await here waits only for the list still
            ' outstanding. Each Populate call runs back on the form's thread after its await.
            Await Task.WhenAll(getPurchaseStatuses)
            PopulatePurchaseStatuses()

            Await Task.WhenAll(getPurchaseTypes)
            PopulatePurchaseTypes()

            Await Task.WhenAll(getPaymentTerms)
            PopulatePaymentTerms()

            Await Task.WhenAll(getTax)
            PopulateTax()

            dgvPayments.AllowUserToDeleteRows = True

            ' Selects the tab "setup" control so that XtraTabControl can then be selected again correctly.
            TabControl1.SelectedTab = tpPayment
            TabControl1.SelectedTab = tpSchedule

            ' Select default tab (Order Details)
            TabControl1.SelectedTab = ItemsToPurchaseTabPage


            ' Edit mode loads the existing purchase from the cached details; any other reason
            ' starts a new purchase.
            If Reason = Globals.FormCreateReasons.fcrEdit Then

                Await Task.WhenAll(_cachePurchaseDetailsAsyncTask)
                InitEditPurchase()

            Else

                InitNewPurchase()

            End If

            dgvPayments.AllowUserToDeleteRows = True
            dgvPayments.ReadOnly = True

            ' Add handlers to changes in order makes the Save button active 
            AddHandler _purchase.PropertyChanged, AddressOf PurchasePropertyChanged

            UpdateCommentsCharsLeft()

            InitalisePaidControl()

            InitialiseWpfOrderDetails()

            UpdateTotals()

            ' This is reached only when every step above succeeded; an exception is rethrown and
            ' leaves _initialised False.
            _initialised = True

        Catch ex As Exception

            Throw

        Finally

            ' Reset the pointer back to the default pointer
            UseWaitCursor = False

            Cursor = Cursors.Default

            ' Set in Finally, so it becomes True even when opening failed.
            _formShown = True

        End Try

    End Sub

#End Region

#Region " Form Closing "

    ''' <summary>
    ''' Asks only when _questionCloseAction is set and DataChanged reports edits. Yes saves and No
    ''' discards, both clearing the flag, while Cancel keeps the form open. When
    ''' _askSaveChangesQuestion is off, it saves without asking. A failed ValidateForm cancels the
    ''' close.
    ''' </summary>
    Private Async Sub frmPurchase_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try

            If _questionCloseAction = True Then

                e.Cancel = False

                If DataChanged() Then

                    Dim answer As DialogResult

                    If PurchaseNo Then

                        If ValidateForm() Then

                            If _askSaveChangesQuestion Then

                                answer = MessageBox.Show("Would you like to save changes to this purchase before closing?", "Save Changes",
                                MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                                If answer = DialogResult.Yes Then

                                    Await SaveChanges()
                                    ' Clearing the flag lets any later close pass straight through
                                    ' without asking again.
                                    _questionCloseAction = False
                                End If

                                If answer = DialogResult.No Then
                                    _questionCloseAction = False
                                End If

                                If answer = DialogResult.Cancel Then
                                    e.Cancel = True
                                End If

                            Else

                                Await SaveChanges()
                                _questionCloseAction = False

                            End If

                        Else

                            ' "return" false key press validation so sale cannot be saved with bad data
                            e.Cancel = True

                        End If

                    Else

                        ' Leaves before the message-bus unsubscribe below.
                        Exit Sub

                    End If

                End If

            End If

            ' Stops this form from receiving ProductPriceChangedMessage.
            _messageBus.Unsubscribe("ProductPriceChangedMessage", Me)

        Catch ex As Exception

            ' The full exception is traced, and only its message is shown to the user.
            Trace.TraceError("frmPurchase_FormClosing() - EXCEPTION: " & IXTETOR.Exceptions.ToString(ex))

            MessageBox.Show(ex.Message)

        End Try

    End Sub

#End Region

#Region " Main Errand Execution "

    ''' <summary>
    ''' Asks for confirmation after ValidateForm passes. Yes saves only when
    ''' HandleDocumentManagementChanges returns True. Both Yes and No clear _questionCloseAction
    ''' before Close, so FormClosing does not ask again.
    ''' </summary>
    Private Async Sub btnOk_Click(sender As System.Object, e As EventArgs) Handles btnOk.Click

        Try

            If ValidateForm() Then

                Dim answer As DialogResult = MessageBox.Show("Are you sure you want to save changes to this purchase?", "Save Changes",
                MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                If answer = DialogResult.Yes Then

                    If HandleDocumentManagementChanges() Then

                        Await SaveChanges()
                        _questionCloseAction = False
                        Me.Close()

                    Else

                        Exit Sub

                    End If

                End If

                If answer = DialogResult.No Then
                    _questionCloseAction = False
                    Me.Close()
                End If

            End If

            ' Runs whatever happened above, so a form with no edits closes even when validation
            ' failed or the user chose Cancel.
            If DataChanged() = False Then
                Me.Close()
            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message)

        End Try

    End Sub


#End Region

End Class
