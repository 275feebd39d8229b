' Loads a purchase and its lookup lists in the background when the form is shown, then fills the
' controls and attaches change tracking on the UI thread. The caching methods run on the thread
' pool and write into form fields, and each Populate or Init step waits only for the task whose
' data it reads. When editing, the purchase and its lines are read through a fresh tracking
' context. After a payment is confirmed in the dialog, the purchase is reloaded the same way and
' the purchases list is refreshed.
Partial Public Class frmPurchase
    Inherits System.Windows.Forms.Form

#Region "Enums"
    Private Enum DataSaveReasons
        dsrUnknown
        dsrOk
        dsrCancel
        dsrClose
        dsrApply
    End Enum
#End Region

#Region "Delegates"

#End Region

#Region "Payments"
    Private Async Sub tsbTakeMonies_Click(sender As System.Object, e As System.EventArgs) Handles tsbPayMonies.Click
        Try
            ' A payment needs a stored purchase with no pending edits. A number of 0 means it has
            ' not been saved yet. Or evaluates both sides, so DataChanged still runs when the
            ' number is 0.
            If Me.PurchaseNo = 0 Or DataChanged() Then
                MessageBox.Show(text:="Please apply changes to this purchase before making payment",
                                caption:="Apply Changes Before Making Payment",
                                buttons:=MessageBoxButtons.OK,
                                icon:=MessageBoxIcon.Warning)
                Exit Sub
            End If

            Dim frmMakePaymentForPurchase As New frmMakePaymentForPurchase
            frmMakePaymentForPurchase.PurchaseNo = Me.PurchaseNo

            If frmMakePaymentForPurchase.ShowDialog() = Windows.Forms.DialogResult.OK Then

                ' Cleared during the reload and set again only once the change handler is back on
                ' the newly loaded Purchase.
                _Initialised = False

                Dim lCachePurchaseValuesTask = CachePurchaseValuesAsync()
                Await Task.WhenAll(lCachePurchaseValuesTask)
                InitEditPurchase()

                ' The reload replaces Purchase with a new object, and removing before adding keeps
                ' the handler attached to it at most once.
                RemoveHandler Me.Purchase.PropertyChanged, AddressOf PurchasePropertyChanged
                AddHandler Me.Purchase.PropertyChanged, AddressOf PurchasePropertyChanged

                _Initialised = True
                If Not PurchasesForm Is Nothing Then
                    If Not PurchasesForm.IsDisposed Then PurchasesForm.ResetListView()
                    UpdateTotals()
                End If

            End If
            ' The dialog is disposed and the payment history refreshed whatever the dialog
            ' returned.
            frmMakePaymentForPurchase.Dispose()
            PopulatePaymentHistory()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

#End Region

#Region "Initialisation"
    Private Async Function CachePurchaseValuesAsync() As Task


        Dim lTasks As New List(Of Task)

        ' Only editing loads an existing purchase. Otherwise the list stays empty and WhenAll
        ' completes at once.
        If _Reason = FormCreateReasons.fcrEdit Then
            ' A fresh tracking context is created before the task starts so it caches into it.
            PurchaseContext = IXTETOR.RenvaTraConnector.ContextWithTracking()
            lTasks.Add(Task.Run(AddressOf CachePurchaseDetails))
        End If

        Await Task.WhenAll(lTasks)

    End Function

    ''' <summary>
    ''' The purchase being edited and its lines, read one after the other through the tracking
    ''' context the save updates them in.
    ''' </summary>
    Private Sub CachePurchaseDetails()
        Purchase = IXTETOR.Purchases.Purchase(_PurchaseNo, PurchaseContext)
        dtPurchaseDetails = IXTETOR.Purchases.PurchaseDetails.ListDataTable(_PurchaseNo, PurchaseContext)
    End Sub

    ''' <summary>
    ''' The settings the totals and the pay button read.
    ''' </summary>
    Private Sub CachePurchase()
        AccountsEnabled = IXTETOR.Config.Finance.AccountsEnabled
        CurrencyString = IXTETOR.Config.Finance.RegionCurrencySymbol
    End Sub

    ''' <summary>
    ''' Nothing is passed instead of a context, so these lookup lists are read outside
    ''' PurchaseContext.
    ''' </summary>
    Private Sub CacheAllPurchaseStatuses()
        PurchaseStatuses = IXTETOR.Purchases.Statuses.List(Nothing)
    End Sub

    Private Sub CacheAllPurchaseTypes()
        PurchaseTypes = IXTETOR.Purchases.Types.List(Nothing)
    End Sub

    Private Sub CacheAllPaymentTerms()
        PaymentTerms = IXTETOR.Payments.Terms.List(Nothing)
    End Sub

    Private Sub CacheAllTaxes()
        TaxRates = IXTETOR.Tax.List(Nothing)
    End Sub

    Private Async Sub frmPurchase_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown

        Try
            Cursor = Cursors.WaitCursor
            _Initialised = False

            ' All six loads start here and run concurrently. The purchase task is kept in a field
            ' so the edit branch can await it later.
            CachePurchaseDetailsAsyncTask = CachePurchaseValuesAsync()
            Dim lCachePurchaseStatusesTask = Task.Run(AddressOf CacheAllPurchaseStatuses)
            Dim lCachePurchasetypesTask = Task.Run(AddressOf CacheAllPurchaseTypes)
            Dim lCachePaymentTermsTask = Task.Run(AddressOf CacheAllPaymentTerms)
            Dim lCacheTaxTask = Task.Run(AddressOf CacheAllTaxes)
            Dim lCachePurchaseTask = Task.Run(AddressOf CachePurchase)

            InitaliseScreenScaling()

            ' Each await resumes on the UI thread, so the following step can touch controls once
            ' its own data has arrived while later loads may still be running.
            Await Task.WhenAll(lCachePurchaseTask)

            InitaliseAccounts()

            Await Task.WhenAll(lCachePurchaseStatusesTask)

            PopulatePurchaseStatuses()

            Await Task.WhenAll(lCachePurchasetypesTask)

            PopulatePurchaseTypes()

            Await Task.WhenAll(lCachePaymentTermsTask)

            PopulatePaymentTerms()

            Await Task.WhenAll(lCacheTaxTask)

            PopulateTax()

            dgvPayments.AllowUserToDeleteRows = True

            ' A new purchase skips the detail wait, since CachePurchaseValuesAsync loads nothing
            ' in that case.
            If reason = FormCreateReasons.fcrEdit Then
                Await Task.WhenAll(CachePurchaseDetailsAsyncTask)
                InitEditPurchase()
            Else
                InitNewPurchase()
            End If

            dgvPayments.AllowUserToDeleteRows = True
            dgvPayments.ReadOnly = True

            ' Attached after the edit or new initialisation has run and before _Initialised turns
            ' true.
            AddHandler Purchase.PropertyChanged, AddressOf PurchasePropertyChanged
            UpdateCommentsCharsLeft()
            InitalisePaidControl()
            UpdateAllProductTotals()
            _FormShown = True
            _Initialised = True
        Catch ex As Exception
            ' In an Async Sub the rethrown exception has no caller to reach and is raised on the
            ' UI synchronization context. Finally still restores the cursor.
            Throw
        Finally
            UseWaitCursor = False
            Cursor = Cursors.Default
        End Try
    End Sub

#End Region

End Class
