' A Windows Forms dialog that loads one payment by PaymentId when it is shown, binds its fields to
' the controls, and saves it through the payments update call only if the user changed something.
' PaymentId must be set before the form is shown, because the Shown handler uses it to fetch the
' record. Loading works out Reconciled and PartOfVatReturn, and either one locks the controls
' through MakeReadOnly. The control handlers write edits into Payment only after _Initialised is
' set, so binding setup does not count as an edit. Payment's PropertyChanged events set
' PaymentChanged, which the OK handler checks before it saves.
Imports System.ComponentModel

Public Class frmPaymentEdit
    ''' <summary>
    ''' Stays False until the Shown handler finishes binding. If loading throws, it stays False, and
    ''' the change handlers below never write into Payment.
    ''' </summary>
    Dim _Initialised As Boolean = False
    Private _PaymentId As Integer = 0
    Public Property PaymentId() As Integer
        Get
            Return _PaymentId
        End Get
        Set(ByVal value As Integer)
            _PaymentId = value
        End Set
    End Property
    Private Payment As IXTETOR.db.Payment = Nothing
    Private Accounts As List(Of IXTETOR.db.PaymentAccount) = Nothing
    Private PaymentMethods As List(Of IXTETOR.db.PaymentMethod) = Nothing

    ''' <summary>
    ''' Set only by HasPaymentChanged. That handler is attached after every binding is in place, so
    ''' the flag reflects edits made after loading.
    ''' </summary>
    Private PaymentChanged As Boolean = False
    Private Sub HasPaymentChanged(sender As Object, e As PropertyChangedEventArgs)
        PaymentChanged = True
    End Sub


    Private Sub btnOk_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click
        ' Only the amount text is checked here. If nothing changed, the form closes with OK and no
        ' update is made.
        If Not IsNumeric(txtAmount.Text) Then
            MessageBox.Show("Amount must be a valid number.", "Data Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtAmount.Focus()
            Exit Sub
        End If

        Try
            If PaymentChanged Then
                ' This case is a payment ticked in a reconciliation that is still in progress.
                ' Payments reconciled outside such a run are read-only from load. Confirming
                ' clears both flags and the reconciliation link before saving, so the record
                ' leaves that reconciliation. Answering No closes the form without setting
                ' DialogResult, and nothing is saved.
                If Payment.Reconciled AndAlso Payment.Reconciling Then
                    If MessageBox.Show("This transaction has been marked as reconciled in an 'In Progress' reconciliation." & vbNewLine & vbNewLine & _
                                       "If you edit this transaction, it will no longer be marked as reconciled." & vbNewLine & vbNewLine & _
                                       "Are you sure you want to save changes to this transaction.", "Save Changes", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = vbNo Then
                        Me.Close()
                        Exit Sub
                    Else
                        Payment.Reconciled = False
                        Payment.Reconciling = False
                        Payment.ReconciliationId = Nothing
                    End If
                Else
                    If MessageBox.Show("Are you sure you want to save changes to this transaction?", "Save Changes", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = vbNo Then
                        Me.Close()
                        Exit Sub
                    End If
                End If

                IXTETOR.Payments.Update(Payment, Nothing) 'Commits payment changes
            End If

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ' The form stays open after a failed save, so the user can try OK again or cancel.
            MessageBox.Show("Could not record transfer." & vbNewLine & vbNewLine & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    Private Sub frmPaymentEdit_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        Try
            Me.Text = "Edit Transaction"

            ' If no record comes back, the exception goes to the catch below. The form then stays
            ' open with no bindings, and _Initialised stays False.
            Payment = IXTETOR.Payments.Payment(PaymentId, Nothing)
            If Payment Is Nothing Then Throw New Exception("Could not get transaction details.")
            ' Missing flags count as False. Reconciled ends up True only for a reconciled payment
            ' outside an in-progress run. For example, Reconciled=True with Reconciling=True gives
            ' False, so that payment stays editable and the OK handler deals with it.
            Dim _reconciled As Object = If(Payment.Reconciled.HasValue, Payment.Reconciled, False)
            Dim _reconciling As Object = If(Payment.Reconciling.HasValue, Payment.Reconciling, False)
            Reconciled = _reconciled And Not _reconciling
            PartOfVatReturn = Payment.VatReturnId IsNot Nothing
            ' This runs before the bindings are added, so the disabled controls still show the
            ' payment's values.
            If Reconciled Or PartOfVatReturn Then MakeReadOnly()

            'Bind PaymentBase Data
            txtDescription.DataBindings.Add(New Binding("Text", Payment, IXTETOR.Helpers.PropName(Of String)(Function() Payment.Comments)))
            dtTransferDate.DataBindings.Add(New Binding("Value", Payment, IXTETOR.Helpers.PropName(Of Date)(Function() Payment.PaymentDate)))
            ' A payment with positive amounts on both sides is refused. The form closes before the
            ' amount is bound.
            If Not IXTETOR.Helpers.IsNull(Payment.MoneyIn) And Not IXTETOR.Helpers.IsNull(Payment.MoneyOut) AndAlso Payment.MoneyIn > 0 AndAlso Payment.MoneyOut > 0 Then
                MessageBox.Show("A problem was detected with this payment whereby it has money showing as both in and out." & vbNewLine & vbNewLine & _
                                "You should delete and re-create this payment in order to resolve the issue.", "Payment Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Close()
                Exit Sub
            End If

            ' The amount box binds to whichever side is nonzero and writes back on validation.
            ' With the format shown, 1234.5 displays as 1,234.50. If both sides are zero or null,
            ' the box stays unbound and the label keeps its designer text.
            If Not IXTETOR.Helpers.IsNull(Payment.MoneyIn) AndAlso Payment.MoneyIn <> 0 Then
                txtAmount.DataBindings.Add(New Binding("Text", Payment, IXTETOR.Helpers.PropName(Of Nullable(Of Decimal))(Function() Payment.MoneyIn), True, DataSourceUpdateMode.OnValidation, Nothing, "#,##0.00;-#,##0.00"))
                lblAmount.Text = "Money In"
            End If
            If Not IXTETOR.Helpers.IsNull(Payment.MoneyOut) AndAlso Payment.MoneyOut <> 0 Then
                txtAmount.DataBindings.Add(New Binding("Text", Payment, IXTETOR.Helpers.PropName(Of Nullable(Of Decimal))(Function() Payment.MoneyOut), True, DataSourceUpdateMode.OnValidation, Nothing, "#,##0.00;-#,##0.00"))
                lblAmount.Text = "Money Out"
            End If
            txtTransferReference.DataBindings.Add(New Binding("Text", Payment, IXTETOR.Helpers.PropName(Of String)(Function() Payment.TransactionRef)))

            'List of Accounts
            Accounts = IXTETOR.Payments.Accounts.List(True, Nothing)
            ddlFromAccount.DataSource = Accounts
            ' The lambdas over Accounts(0) only supply property names to PropName.
            ddlFromAccount.DisplayMember = IXTETOR.Helpers.PropName(Of String)(Function() Accounts(0).Description)
            ddlFromAccount.ValueMember = IXTETOR.Helpers.PropName(Of Integer)(Function() Accounts(0).PaymentAccountId)
            ' The selected account is both bound here and pushed by
            ' ddlFromAccount_SelectedValueChanged once loading is done.
            ddlFromAccount.DataBindings.Add(New Binding("SelectedValue", Payment, IXTETOR.Helpers.PropName(Of Integer)(Function() Payment.PaymentAccountId)))

            'List of Methods
            PaymentMethods = IXTETOR.Payments.Methods.List(Nothing)
            ddlPaymentMethod.DataSource = PaymentMethods
            ddlPaymentMethod.DisplayMember = IXTETOR.Helpers.PropName(Of String)(Function() PaymentMethods(0).Description)
            ddlPaymentMethod.ValueMember = IXTETOR.Helpers.PropName(Of Integer)(Function() PaymentMethods(0).PaymentMethodsId)
            ddlPaymentMethod.DataBindings.Add(New Binding("SelectedValue", Payment, IXTETOR.Helpers.PropName(Of Integer)(Function() Payment.PaymentMethodId)))

            ' The handler is attached last, so the events raised while setting up bindings do not
            ' mark the payment as changed.
            AddHandler Payment.PropertyChanged, AddressOf HasPaymentChanged

            ' Reached only if every load step succeeded. From here on, the control handlers write
            ' directly into Payment.
            _Initialised = True
        Catch ex As Exception
            MessageBox.Show("Could not load form data." & vbNewLine & vbNewLine & ex.Message, "Load Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Both flags are set during loading. MakeReadOnly reads them to build the title.
    ''' </summary>
    Private _Reconciled As Boolean
    Public Property Reconciled() As Boolean
        Get
            Return _Reconciled
        End Get
        Set(ByVal value As Boolean)
            _Reconciled = value
        End Set
    End Property
    Private _PartOfVatReturn As Boolean
    Public Property PartOfVatReturn() As Boolean
        Get
            Return _PartOfVatReturn
        End Get
        Set(ByVal value As Boolean)
            _PartOfVatReturn = value
        End Set
    End Property
    ''' <summary>
    ''' Every input control is disabled, and the title lists the reasons. With both flags set, the
    ''' title reads "View Transaction - Read Only (VAT Return, Reconciled)".
    ''' </summary>
    Private Sub MakeReadOnly()
        dtTransferDate.Enabled = False
        txtAmount.Enabled = False

        ddlFromAccount.Enabled = False
        ddlPaymentMethod.Enabled = False
        txtTransferReference.Enabled = False
        txtDescription.Enabled = False

        Dim tooltip As String = ""
        If PartOfVatReturn Then tooltip = "VAT Return"
        If Reconciled Then
            If Not String.IsNullOrEmpty(tooltip) Then tooltip = tooltip & ", "
            tooltip = tooltip & "Reconciled"
        End If

        Me.Text = String.Format("View Transaction - Read Only ({0})", tooltip)
        ToolTip1.SetToolTip(Me, String.Format("View Transaction - Read Only ({0})", tooltip))
    End Sub

    Private Sub dtTransferDate_ValueChanged(sender As System.Object, e As System.EventArgs) Handles dtTransferDate.ValueChanged
        ' Writing the value straight into Payment raises PropertyChanged at once, rather than
        ' waiting for the binding to push it.
        If _Initialised Then Payment.PaymentDate = dtTransferDate.Value
    End Sub

    Private Sub ddlFromAccount_SelectedValueChanged(sender As System.Object, e As System.EventArgs) Handles ddlFromAccount.SelectedValueChanged
        If _Initialised Then Payment.PaymentAccountId = ddlFromAccount.SelectedValue
    End Sub

    Private Sub ddlPaymentMethod_SelectedValueChanged(sender As System.Object, e As System.EventArgs) Handles ddlPaymentMethod.SelectedValueChanged
        If _Initialised Then Payment.PaymentMethodId = ddlPaymentMethod.SelectedValue
    End Sub

    Private Sub txtTransferReference_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtTransferReference.KeyUp
        ' Pushing the text on every key release marks the payment as changed before OK is pressed,
        ' without waiting for the box to validate.
        If _Initialised Then Payment.TransactionRef = txtTransferReference.Text
    End Sub

    Private Sub txtDescription_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtDescription.KeyUp
        If _Initialised Then Payment.Comments = txtDescription.Text
    End Sub

    Private Sub txtDescription_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles txtDescription.MouseUp
        ' Right click can copy and paste text in textbox without it being focused and therefore updating the datasource
        If e.Button = Windows.Forms.MouseButtons.Right Then txtDescription_KeyUp(Me, Nothing)
    End Sub


    Private Sub txtTransferReference_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles txtTransferReference.MouseUp
        ' Right click can copy and paste text in textbox without it being focused and therefore updating the datasource
        If e.Button = Windows.Forms.MouseButtons.Right Then txtTransferReference_KeyUp(Me, Nothing)
    End Sub
End Class
