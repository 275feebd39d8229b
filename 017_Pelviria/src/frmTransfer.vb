' Edits or creates a transfer of money between two payment accounts. A transfer is stored as one
' PaymentTransfer record plus two payment rows: a 'from' row carrying MoneyOut and a 'to' row
' carrying MoneyIn, both with OurRef set to the transfer's id. The Shown handler fills the
' dropdowns, loads or creates the working objects drFrom, drTo and PaymentTransfer, binds the
' controls to them and snapshots both rows. In edit mode, control handlers then copy each edit
' onto those objects so HasChanges can compare them with the snapshots. The OK handler validates
' the input and writes the transfer and both payments through Transfers and Payments, taking the
' payment values from the controls.
Imports System.ComponentModel
Imports IXTETOR
Imports IXTETOR.db
Imports IXTETOR.Payments

Public Class frmTransfer
    ''' <summary>
    ''' Stays False until Shown has finished loading, so the SelectedValueChanged and KeyUp handlers
    ''' ignore the events raised while data sources and bindings are being set up.
    ''' </summary>
    Private _Initialised As Boolean = False

    ''' <summary>
    ''' Chooses the load path in Shown and the save path in OK; only fcrEdit and fcrNew are handled,
    ''' and any other value runs neither branch.
    ''' </summary>
    Public Property CreateReason() As [Globals].FormCreateReasons = FormCreateReasons.fcrUnknown

    ''' <summary>
    ''' Id of the transfer to load; read only when CreateReason is fcrEdit, where it also goes into
    ''' the window title.
    ''' </summary>
    Public Property TransferId() As Integer = 0

#Region "Declarations"
    Private drFrom As PaymentsListView = Nothing ' the account money is transfered from
    ''' <summary>
    ''' The payment row that receives the money; of its properties, only PaymentAccountId is bound
    ''' to a control.
    ''' </summary>
    Private drTo As PaymentsListView = Nothing
    ''' <summary>
    ''' Property-by-property copies of drFrom and drTo taken at the end of Shown, so later edits to
    ''' the live rows leave them unchanged and HasChanges can compare against them.
    ''' </summary>
    Private OriginalFrom As PaymentsListView = Nothing
    Private OriginalTo As PaymentsListView = Nothing
    ''' <summary>
    ''' The transfer header; its date and description are bound to the form, and a
    ''' PaymentTransfersId of 0 tells OK that a new transfer has not yet been added.
    ''' </summary>
    Private PaymentTransfer As PaymentTransfer = Nothing
    ''' <summary>
    ''' The same tracking context that loads PaymentTransfer, or adds it for a new transfer, is
    ''' passed to Transfers.Update when saving.
    ''' </summary>
    Private ContextPaymentTransfer As PelviriaEntities = Nothing
    ''' <summary>
    ''' Two separately fetched lists, so the from and to dropdowns do not share one list instance,
    ''' which the form's BindingContext would otherwise keep on the same position.
    ''' </summary>
    Private PaymentAccountsFrom As List(Of PaymentAccount) = Nothing
    Private PaymentAccountsTo As List(Of PaymentAccount) = Nothing
    Private PaymentMethods As List(Of PaymentMethod) = Nothing
    ''' <summary>
    ''' Set by the PropertyChanged subscription on PaymentTransfer and never reset, so one change to
    ''' the header keeps HasChanges true even if the old value is typed back.
    ''' </summary>
    Private PaymentTransferHasChanges As Boolean = False

#End Region


    ''' <summary>
    ''' Subscribed in Shown after loading; any property change on PaymentTransfer, whether from the
    ''' bound controls or from the edit handlers, marks the transfer as changed.
    ''' </summary>
    Private Sub HasPaymentTransferChanged(sender As Object, 
                                           e As PropertyChangedEventArgs)
        PaymentTransferHasChanges = True

    End Sub

    ''' <summary>
    ''' True when the header raised a property change or either payment row no longer equals its
    ''' snapshot by PaymentsListView.Equals. It uses Or rather than OrElse, so all three tests
    ''' always run.
    ''' </summary>
    Private Function HasChanges() As Boolean
        If PaymentTransferHasChanges _
           Or Not OriginalFrom.Equals(drFrom) _
           Or Not OriginalTo.Equals(drTo) Then
            HasChanges = True
        Else
            HasChanges = False
        End If
    End Function


    ''' <summary>
    ''' Validates, then saves according to CreateReason. Any exception in the save steps is shown as
    ''' a message and the form stays open with the entered values, so OK can be pressed again.
    ''' </summary>
    Private Sub btnOk_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click
        ' early validation
        If Not IsNumeric(txtAmount.Text) Then
            MessageBox.Show("Amount must be a valid number.", "Save Error", MessageBoxButtons.OK,
                MessageBoxIcon.Error)
            txtAmount.Focus()
            Exit Sub
        End If
        ' Checked before any database call; for example, a 51-character reference stops here with
        ' focus returned to the box.
        If txtTransferReference.Text.Length > 50 Then
            MessageBox.Show("Transfer Reference is too long (max length 50).

Please enter a shorter reference.",
                "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtTransferReference.Focus()
            Exit Sub
        End If
        Try
            Select Case CreateReason
                Case FormCreateReasons.fcrEdit
                    ' With no changes detected, nothing is written and the form still closes with
                    ' DialogResult OK below.
                    If HasChanges() Then
                        If MessageBox.Show("Are you sure you want to save changes to this transfer?

This change will apply to both the 'to' and 'from' account of the transfer.",
                            "Save Changes", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No _
                            Then
                            ' Declining closes the form without saving and without setting
                            ' DialogResult to OK.
                            Me.Close()
                            Exit Sub
                        End If
                        ' PaymentsListView doesn't have much data to update
                        ' we need to get the actual PaymentTransfer
                        ' then update the accounts and othe original two 'payments' that make up the
                        ' transfer, too
                        Transfers.Update(PaymentTransfer, ContextPaymentTransfer)

                        ' I create new Payment objects below in order to avoid a hard to find bug.
                        ' When using the existing drFrom Object to create pFrom, the changes I make
                        ' to pFrom at the end to make it and the attached user control read only are 
                        ' also applied to drFrom. When drFrom is the same as the selected grid payment,
                        ' the grid control updates with the read only (all black) changes to drFrom.
                        ' This change is not saved to the database (which is why they disappear if you
                        ' refresh the app or navigate through the menu) but would look like the data
                        ' has been altered, even though PaymentTransferHasChanges = False

                        ' To prevent this issue from arriving, I create new Payment objects here
                        ' which have no attaced control (and how they would be read only is no concern)
                        ' and discard when called Update on PaymentsDAL.
                        Dim pFrom As New Payment() With {
                            .PaymentId = drFrom.PaymentId,
                            .MoneyOut = CDec(txtAmount.Text),
                            .PaymentAccountId = CInt(ddlFromAccount.SelectedValue),
                            .PaymentDate = dtTransferDate.Value,
                            .PaymentMethodId = CInt(ddlPaymentMethod.SelectedValue),
                            .TransactionRef = txtTransferReference.Text,
                            .OurRef = PaymentTransfer.PaymentTransfersId,
                            .Reconciled = drFrom.Reconciled,
                            .ReconciliationId = drFrom.ReconciliationId,
                            .Reconciling = drFrom.Reconciling,
                            .Comments = txtDescription.Text,
                            .UserId = drFrom.UserId,
                            .PaymentTypeId = drFrom.PaymentTypeId
                        }
                        ' The 'to' row mirrors the 'from' row but carries the amount as MoneyIn
                        ' and keeps its own id, reconciliation fields, user and payment type. Both
                        ' rows take the amount, date, method, reference and description from the
                        ' controls rather than from the bound objects.
                        Dim pTo As New Payment With {
                            .PaymentId = drTo.PaymentId,
                            .MoneyIn = CDec(txtAmount.Text),
                            .PaymentAccountId = CInt(ddlToAccount.SelectedValue),
                            .PaymentDate = dtTransferDate.Value,
                            .PaymentMethodId = CInt(ddlPaymentMethod.SelectedValue),
                            .TransactionRef = txtTransferReference.Text,
                            .OurRef = PaymentTransfer.PaymentTransfersId,
                            .Reconciled = drTo.Reconciled,
                            .ReconciliationId = drTo.ReconciliationId,
                            .Reconciling = drTo.Reconciling,
                            .Comments = txtDescription.Text,
                            .UserId = drTo.UserId,
                            .PaymentTypeId = drTo.PaymentTypeId
                        }

                        ' The header is saved first, then the two payments, each in its own call
                        ' and passed Nothing rather than ContextPaymentTransfer; if the second
                        ' call fails, the first is already written and the catch keeps the form
                        ' open.
                        Payments.Update(pFrom, Nothing)
                        Payments.Update(pTo, Nothing)
                    End If

                Case FormCreateReasons.fcrNew
                    ' When creating a new transfer, we need to get the new transfer data model from the db
                    ' (as it needs its generated id) and use it to populate the two payments
                    ' that add together to make up the transfer.
                    ' An OK pressed again after a failed save reuses the transfer that the first
                    ' press added, with the current description and date, and first deletes any
                    ' payment that press saved, so one transfer keeps one pair of payments.
                    If PaymentTransfer.PaymentTransfersId = 0 Then
                        ContextPaymentTransfer = RenvaTraConnector.ContextWithTracking(Nothing)
                        PaymentTransfer = Transfers.Add(txtDescription.Text, dtTransferDate.Value, ContextPaymentTransfer)
                    Else
                        PaymentTransfer.Description = txtDescription.Text
                        PaymentTransfer.TransferDate = dtTransferDate.Value
                        Transfers.Update(PaymentTransfer, ContextPaymentTransfer)
                        Payments.Delete(PaymentTransfer.PaymentTransfersId, 3, Nothing)
                    End If
                    ' pTransfer now holds the added or updated transfer, whose PaymentTransfersId
                    ' links both new rows through OurRef.
                    Dim pTransfer = PaymentTransfer

                    ' New rows take the current user rather than a stored one and set the unused
                    ' money column to 0, so an amount of 250.00 becomes 250.00 out of the from
                    ' account here and 250.00 into the to account below.
                    Dim pFrom As New Payment() With {
                            .PaymentDate = dtTransferDate.Value,
                            .PaymentAccountId = CInt(ddlFromAccount.SelectedValue),
                            .TransactionRef = txtTransferReference.Text,
                            .PaymentMethodId = CInt(ddlPaymentMethod.SelectedValue),
                            .UserId = gCurrentUser.PelviriaUserId,
                            .PaymentTypeId = 3, ' transfer
                            .OurRef = pTransfer.PaymentTransfersId,
                            .Comments = txtDescription.Text,
                            .MoneyIn = 0,
                            .MoneyOut = CDec(txtAmount.Text)
                        }

                    Dim pTo As New Payment With {
                            .PaymentDate = dtTransferDate.Value,
                            .PaymentAccountId = CInt(ddlToAccount.SelectedValue),
                            .TransactionRef = txtTransferReference.Text,
                            .PaymentMethodId = CInt(ddlPaymentMethod.SelectedValue),
                            .UserId = gCurrentUser.PelviriaUserId,
                            .PaymentTypeId = 3, ' transfer
                            .OurRef = pTransfer.PaymentTransfersId,
                            .Comments = txtDescription.Text,
                            .MoneyIn = CDec(txtAmount.Text),
                            .MoneyOut = 0
                        }

                    Payments.Add(pFrom, Nothing)
                    Payments.Add(pTo, Nothing)

            End Select
            ' Reached after either branch, or straight away for any other CreateReason, so the
            ' caller sees OK even when nothing was saved.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Could not record transfer.

" & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Loads the transfer header into a tracking context that is kept for the save, then finds its
    ''' two payment rows and decides which one is the from side.
    ''' </summary>
    Private Sub InitialiseEdit()
        Dim pPaymentsListView As PaymentsListView
        Dim pContraPaymentsListView As PaymentsListView

        Me.Text = "Edit Transfer " & CStr(Me.TransferId)

        ContextPaymentTransfer = RenvaTraConnector.ContextWithTracking(Nothing)
        PaymentTransfer = Transfers.Transfer(Me.TransferId, ContextPaymentTransfer)

        ' Fetches the payments filed under this transfer id and the "TRANSFERS" arguments, using a
        ' date window from 99 years before now to 99 years after.
        Dim pPayments = List(CStr(Me.TransferId), Nothing, Nothing, Nothing,
                                 Nothing, "TRANSFERS", "TRANSFERS",
                                 Now.AddYears(-99), Now.AddYears(99), Nothing)
        If pPayments IsNot Nothing Then
            ' A transfer must have exactly one from row and one to row. Any other count shows a
            ' load error and returns with drFrom and drTo still unset, and a Nothing result
            ' returns the same way without a message.
            If pPayments.Count <> 2 Then
                MessageBox.Show("Could not get transaction details.", "Load Error", MessageBoxButtons.OK,
                    MessageBoxIcon.Error)
                Exit Sub
            Else
                pPaymentsListView = pPayments(0)
                pContraPaymentsListView = pPayments(1)
                ' The row whose MoneyIn is empty or zero is the from side. For example, rows (in
                ' 0, out 100) and (in 100, out 0) make the first row drFrom; if the query returns
                ' them the other way round, the Else branch swaps them.
                If String.IsNullOrEmpty(pPaymentsListView.MoneyIn) _
                            Or pPaymentsListView.MoneyIn = 0 Then
                    ' pPaymentsListView is the 'From'
                    ' pContraPaymentsListView is the 'To'
                    drFrom = pPaymentsListView
                    drTo = pContraPaymentsListView
                Else
                    ' pPaymentsListView is the 'To'
                    ' pContraPaymentsListView is the 'From'
                    drFrom = pContraPaymentsListView
                    drTo = pPaymentsListView
                End If
                ' Runs only once both sides are known, because it reads the Reconciled flag of
                ' each.
                MakeFieldsReadOnly()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Locks the fields that would alter a reconciled payment when either side is reconciled;
    ''' nothing changes when neither side is.
    ''' </summary>
    Private Sub MakeFieldsReadOnly()

        Dim pFromReconciled As Boolean = drFrom.Reconciled
        Dim pToReconciled As Boolean = drTo.Reconciled

        ' Date, amount and method are shared by both rows, so they lock if either side is
        ' reconciled, while each account dropdown locks only for its own reconciled side;
        ' description and reference stay editable.
        If pFromReconciled Or pToReconciled Then

            dtTransferDate.Enabled = False
            txtAmount.Enabled = False
            ddlFromAccount.Enabled = Not pFromReconciled
            ddlToAccount.Enabled = Not pToReconciled
            ddlPaymentMethod.Enabled = False

            FromAccountReconciledImage.Visible = pFromReconciled
            ToAccountReconciledImage.Visible = pToReconciled
            ReconciledWarningPanel.Visible = True

            ' Enlarges the form while the reconciled warning panel is shown.
            Me.Height = 493

        End If

    End Sub

    ''' <summary>
    ''' Sets up blank working objects for a new transfer, showing today's date and an empty
    ''' description; its PaymentTransfersId is left for OK to test against 0.
    ''' </summary>
    Private Sub InitialiseNew()
        PaymentTransfer = New PaymentTransfer() With {
            .Description = String.Empty,
            .TransferDate = Date.Now
        }

        ' drFrom and drTo only serve the bindings here, since OK builds the new rows from the
        ' controls. Their account and method ids are pushed into the dropdowns when the bindings
        ' are added, replacing the index 0 chosen earlier.
        drFrom = New PaymentsListView()
        drFrom.PaymentAccountId = 3
        drFrom.PaymentMethodId = 3
        drTo = New PaymentsListView()
        drTo.PaymentAccountId = 3

    End Sub

    ''' <summary>
    ''' Clearing first means a second call cannot add a second binding for the same control
    ''' property, which WinForms rejects with an exception.
    ''' </summary>
    Private Sub InitialiseDataBindings()
        dtTransferDate.DataBindings.Clear()
        txtDescription.DataBindings.Clear()
        txtAmount.DataBindings.Clear()
        txtTransferReference.DataBindings.Clear()
        ddlFromAccount.DataBindings.Clear()
        ddlToAccount.DataBindings.Clear()
        ddlPaymentMethod.DataBindings.Clear()

        ' Date and description bind to the transfer header, so edits made in these controls are
        ' written to PaymentTransfer, where its PropertyChanged can fire.
        dtTransferDate.DataBindings.
            Add(New Binding("Value", PaymentTransfer, PropName(Of DateTime)(
            Function() PaymentTransfer.TransferDate)))
        txtDescription.DataBindings.Add(New Binding("Text", PaymentTransfer, PropName(Of String)(
            Function() PaymentTransfer.Description)))

        ' The amount shows the from row's MoneyOut, formatted and written back on validation; for
        ' example, 1234.5 shows as 1,234.50 and -1234.5 as (1,234.50). The to row's MoneyIn has no
        ' control of its own.
        txtAmount.DataBindings.Add(New Binding("Text", drFrom, PropName(Of Decimal)(
            Function() drFrom.MoneyOut), True, DataSourceUpdateMode.OnValidation, Nothing, "#,##0.00;(#,##0.00)"))
        ' Reference and method bind to the from row only; in edit mode the handlers below copy
        ' them onto the to row as well.
        txtTransferReference.DataBindings.Add(New Binding("Text", drFrom, PropName(Of String)(
            Function() drFrom.TransactionRef)))


        ddlFromAccount.DataBindings.Add(New Binding("SelectedValue", drFrom, PropName(Of Integer)(
            Function() drFrom.PaymentAccountId)))
        ddlToAccount.DataBindings.Add(New Binding("SelectedValue", drTo, PropName(Of Integer)(
            Function() drTo.PaymentAccountId)))


        ddlPaymentMethod.DataBindings.Add(New Binding("SelectedValue", drFrom, PropName(Of Integer)(
            Function() drFrom.PaymentMethodId)))


    End Sub


    ''' <summary>
    ''' Fills both account dropdowns from the same query run twice, with PropName supplying the
    ''' Description and PaymentAccountId member names. Setting SelectedIndex to 0 throws on an empty
    ''' list, which Shown reports as a load error.
    ''' </summary>
    Private Sub InitialisePaymentAccounts()
        PaymentAccountsFrom = Global.IXTETOR.Payments.Accounts.List(True, Nothing)
        ddlFromAccount.DataSource = PaymentAccountsFrom
        ddlFromAccount.DisplayMember = PropName(Of String)(Function() PaymentAccountsFrom(0).Description)
        ddlFromAccount.ValueMember = PropName(Of Integer)(Function() PaymentAccountsFrom(0).PaymentAccountId)
        ddlFromAccount.SelectedIndex = 0

        PaymentAccountsTo = Global.IXTETOR.Payments.Accounts.List(True, Nothing)
        ddlToAccount.DataSource = PaymentAccountsTo
        ddlToAccount.DisplayMember = PropName(Of String)(Function() PaymentAccountsTo(0).Description)
        ddlToAccount.ValueMember = PropName(Of Integer)(Function() PaymentAccountsTo(0).PaymentAccountId)
        ddlToAccount.SelectedIndex = 0

    End Sub


    ''' <summary>
    ''' Fills the method dropdown the same way and selects its first entry; an empty list throws
    ''' here as well.
    ''' </summary>
    Private Sub InitialisePaymentMethods()
        PaymentMethods = Methods.List(Nothing)
        ddlPaymentMethod.DataSource = PaymentMethods
        ddlPaymentMethod.DisplayMember = PropName(Of String)(Function() PaymentMethods(0).Description)
        ddlPaymentMethod.ValueMember = PropName(Of Integer)(Function() PaymentMethods(0).PaymentMethodsId)
        ddlPaymentMethod.SelectedIndex = 0

    End Sub


    ''' <summary>
    ''' The order matters: the dropdowns need their lists before the SelectedValue bindings apply,
    ''' and the bindings need the objects that InitialiseEdit or InitialiseNew create.
    ''' </summary>
    Private Sub frmTransfer_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try
            InitialisePaymentAccounts()
            InitialisePaymentMethods()

            Select Case CreateReason
                Case [Globals].FormCreateReasons.fcrEdit
                    InitialiseEdit()

                Case [Globals].FormCreateReasons.fcrNew
                    InitialiseNew()
            End Select

            InitialiseDataBindings()

            ' Subscribed only after the objects are loaded and bound, so only later property
            ' changes set the flag.
            AddHandler PaymentTransfer.PropertyChanged, AddressOf Me.HasPaymentTransferChanged

            ' The snapshot copies each property into a new object instead of keeping a reference,
            ' because drFrom itself is edited by the bindings and the handlers.
            OriginalFrom = New PaymentsListView() With {
                .PaymentId = drFrom.PaymentId,
                .Reconciled = drFrom.Reconciled,
                .PaymentDate = drFrom.PaymentDate,
                .OurRef = drFrom.OurRef,
                .Comments = drFrom.Comments,
                .Account = drFrom.Account,
                .MoneyIn = drFrom.MoneyIn,
                .MoneyOut = drFrom.MoneyOut,
                .Tax = drFrom.Tax,
                .TransactionRef = drFrom.TransactionRef,
                .PaymentMethodId = drFrom.PaymentMethodId,
                .UserId = drFrom.UserId,
                .Description = drFrom.Description,
                .PaymentTypeId = drFrom.PaymentTypeId,
                .PaymentAccountId = drFrom.PaymentAccountId,
                .ReconciledDate = drFrom.ReconciledDate,
                .InvoiceDate = drFrom.InvoiceDate
            }

            OriginalTo = New PaymentsListView() With {
                .PaymentId = drTo.PaymentId,
                .Reconciled = drTo.Reconciled,
                .PaymentDate = drTo.PaymentDate,
                .OurRef = drTo.OurRef,
                .Comments = drTo.Comments,
                .Account = drTo.Account,
                .MoneyIn = drTo.MoneyIn,
                .MoneyOut = drTo.MoneyOut,
                .Tax = drTo.Tax,
                .TransactionRef = drTo.TransactionRef,
                .PaymentMethodId = drTo.PaymentMethodId,
                .UserId = drTo.UserId,
                .Description = drTo.Description,
                .PaymentTypeId = drTo.PaymentTypeId,
                .PaymentAccountId = drTo.PaymentAccountId,
                .ReconciledDate = drTo.ReconciledDate,
                .InvoiceDate = drTo.InvoiceDate
            }

            ' Set last, after the snapshots, so the edit handlers start copying values only once
            ' everything they are compared against exists.
            _Initialised = True
        Catch ex As Exception
            ' Any exception while loading is reported here, and the form stays open without
            ' _Initialised set, so the edit handlers stay inactive.
            MessageBox.Show("Could not load form data.

" & ex.Message, "Load Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub


    Private Sub txtAmount_KeyUp(sender As Object, e As KeyEventArgs) Handles txtAmount.KeyUp


    End Sub

    ''' <summary>
    ''' In edit mode, the date goes onto the header and both rows, so both the header's change flag
    ''' and the row snapshots register it.
    ''' </summary>
    Private Sub dtTransferDate_ValueChanged(sender As Object, e As EventArgs) Handles dtTransferDate.ValueChanged
        If Me.CreateReason = FormCreateReasons.fcrEdit And _Initialised Then
            PaymentTransfer.TransferDate = dtTransferDate.Value
            drFrom.PaymentDate = dtTransferDate.Value
            drTo.PaymentDate = dtTransferDate.Value
        End If

    End Sub

    ''' <summary>
    ''' Writes the newly chosen account onto the from row so that it differs from OriginalFrom; the
    ''' to-account handler below does the same for drTo.
    ''' </summary>
    Private Sub ddlFromAccount_SelectedValueChanged(sender As Object, e As EventArgs) Handles ddlFromAccount.SelectedValueChanged
        If Me.CreateReason = FormCreateReasons.fcrEdit And _Initialised Then
            drFrom.PaymentAccountId = CInt(ddlFromAccount.SelectedValue)
        End If


    End Sub

    Private Sub ddlToAccount_SelectedValueChanged(sender As Object, e As EventArgs) Handles ddlToAccount.SelectedValueChanged
        If Me.CreateReason = FormCreateReasons.fcrEdit And _Initialised Then
            drTo.PaymentAccountId = CInt(ddlToAccount.SelectedValue)
        End If
    End Sub

    ''' <summary>
    ''' One payment method applies to both rows of the transfer.
    ''' </summary>
    Private Sub ddlPaymentMethod_SelectedValueChanged(sender As Object, e As EventArgs) Handles ddlPaymentMethod.SelectedValueChanged
        If Me.CreateReason = FormCreateReasons.fcrEdit And _Initialised Then
            drFrom.PaymentMethodId = CInt(ddlPaymentMethod.SelectedValue)
            drTo.PaymentMethodId = CInt(ddlPaymentMethod.SelectedValue)
        End If
    End Sub

    ''' <summary>
    ''' Copies the reference onto both rows on every key release, so typed edits register in
    ''' HasChanges even though the binding writes only to drFrom.
    ''' </summary>
    Private Sub txtTransferReference_KeyUp(sender As Object, 
            e As KeyEventArgs) Handles txtTransferReference.KeyUp
        If Me.CreateReason = FormCreateReasons.fcrEdit And _Initialised Then
            drFrom.TransactionRef = txtTransferReference.Text
            drTo.TransactionRef = txtTransferReference.Text
        End If

    End Sub

    ''' <summary>
    ''' Mirrors the description onto the header, where its change can set the flag, and onto both
    ''' rows.
    ''' </summary>
    Private Sub txtDescription_KeyUp(sender As Object, e As KeyEventArgs) Handles txtDescription.KeyUp
        If Me.CreateReason = FormCreateReasons.fcrEdit And _Initialised Then
            PaymentTransfer.Description = txtDescription.Text
            drFrom.Description = txtDescription.Text
            drTo.Description = txtDescription.Text
        End If

    End Sub

    Private Sub txtDescription_MouseUp(sender As Object, e As MouseEventArgs) Handles txtDescription.MouseUp
        ' for catching mouse hold to move text around as it gets 
        ' special handling instead of just firing the keyup event
        If e.Button = Windows.Forms.MouseButtons.Right Then txtDescription_KeyUp(Me, Nothing)
    End Sub

    Private Sub txtAmount_MouseUp(sender As Object, e As MouseEventArgs) Handles txtAmount.MouseUp

    End Sub

    Private Sub txtTransferReference_MouseUp(sender As Object, e As MouseEventArgs) Handles txtTransferReference.MouseUp
        ' for catching mouse hold to move text around as it gets 
        ' special handling instead of just firing the keyup event
        If e.Button = Windows.Forms.MouseButtons.Right Then txtTransferReference_KeyUp(Me, Nothing)
    End Sub
End Class
