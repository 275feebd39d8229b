''' <summary>
''' A dialog for creating or editing one payment account. The caller sets reason, and AccountId for
''' edits, before the form loads. Load then either builds a blank account or fetches an existing one
''' through a tracking context. It binds the name, type and opening balance controls to that account
''' and listens for its property changes. OK validates the entries and then adds a new account whose
''' name is free, or saves an edited one only if a change was seen, before closing with
''' DialogResult.OK.
''' </summary>
Public Class frmAccount
    Public Enum FormCreateReason
        rsnEdit
        rsnNew
    End Enum
    ''' <summary>
    ''' Defaults to the enum's first member, rsnEdit, so a caller that never sets reason gets the
    ''' edit path.
    ''' </summary>
    Private _Reason As FormCreateReason
    Private _AccountId As Integer = 0
    Public Property reason() As FormCreateReason
        Get
            Return _Reason
        End Get
        Set(ByVal value As FormCreateReason)
            _Reason = value
        End Set
    End Property

    Public Property AccountId As Integer
        Get
            Return _AccountId
        End Get
        Set(ByVal value As Integer)
            _AccountId = value
        End Set
    End Property

    Private PaymentAccount As IXTETOR.db.PaymentAccount = Nothing
    Private PaymentAccountHumanTypes As List(Of IXTETOR.db.PaymentAccountHumanType) = Nothing

    ''' <summary>
    ''' Set by PaymentAccountPropertyChanged; an edited account is saved only while this is True.
    ''' </summary>
    Private PaymentAccountHasChanges As Boolean = False
    ''' <summary>
    ''' Stays Nothing for a new account; in edit mode it holds the context the account came from,
    ''' which is handed back to Update.
    ''' </summary>
    Private PaymentAccountContext As IXTETOR.db.PelviriaEntities = Nothing

    Private Sub InitialisePaymentAccounts()
        PaymentAccountHumanTypes = IXTETOR.Payments.Accounts.ListHumanTypes()
        If PaymentAccountHumanTypes IsNot Nothing Then
            ddlAccountType.DataSource = PaymentAccountHumanTypes
            ddlAccountType.DisplayMember = IXTETOR.Helpers.PropName(Function() PaymentAccountHumanTypes(0).HumanDescription)
            ddlAccountType.ValueMember = IXTETOR.Helpers.PropName(Function() PaymentAccountHumanTypes(0).AccountHumanTypeId)
        End If
    End Sub

    Private Sub InitialiseDataBindings()
        ' The type list must be the combo's data source before SelectedValue is bound, so
        ' AccountType can be matched against AccountHumanTypeId.
        Call InitialisePaymentAccounts()
        If PaymentAccount IsNot Nothing Then
            ' Writes back to the account only on validation, and shows the balance with two
            ' decimals ("N2").
            txtOpeningBalance.DataBindings.Add(New Binding("Text", PaymentAccount, IXTETOR.Helpers.PropName(Function() PaymentAccount.OpeningBalance), True, DataSourceUpdateMode.OnValidation, Nothing, "N2"))

            ddlAccountType.DataBindings.Add(New Binding("SelectedValue", PaymentAccount, IXTETOR.Helpers.PropName(Function() PaymentAccount.AccountType), True))

            txtAccountName.DataBindings.Add(New Binding("Text", PaymentAccount, IXTETOR.Helpers.PropName(Function() PaymentAccount.Description), True))

        End If
    End Sub

    Private Sub PaymentAccountPropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
        PaymentAccountHasChanges = True
    End Sub
    Private Sub Account_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If reason = FormCreateReason.rsnNew Then
            PaymentAccount = New IXTETOR.db.PaymentAccount() With {
                .Description = String.Empty,
                .Active = True,
                .OpeningBalance = 0D
            }
            Me.Text = "Add New Account"
        Else
            PaymentAccountContext = IXTETOR.RenvaTraConnector.ContextWithTracking()
            PaymentAccount = IXTETOR.Payments.Accounts.Account(Me.AccountId, PaymentAccountContext)
            Me.Text = "Edit Account"
        End If

        Call InitialiseDataBindings()
        ' Attached in both modes once the account and bindings exist; any later property change
        ' marks the form as changed.
        AddHandler PaymentAccount.PropertyChanged, AddressOf PaymentAccountPropertyChanged


    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
		'Just need to do some generic validation of the user entries
		If String.IsNullOrEmpty(txtAccountName.Text) Then
			MessageBox.Show("Please enter a name for this account.", "Enter Account Name", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Exit Sub
		End If

		If IsNumeric(txtOpeningBalance.Text) = False Then
			MessageBox.Show("Opening Balance must be a valid number.", "Invalid Opening Balance", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Exit Sub
		End If

		If ddlAccountType.Text = String.Empty Then
			MessageBox.Show("Please select an account type.", "No Account Type Selected", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Exit Sub
		End If

		' An edit with no changes falls to the Else branch, where the rsnNew test fails, so the
		' form closes with OK without calling Update.
		If Me.reason = FormCreateReason.rsnEdit And PaymentAccountHasChanges = True Then
            IXTETOR.Payments.Accounts.Update(PaymentAccount, PaymentAccountContext)
        Else
            If Me.reason = FormCreateReason.rsnNew Then
                ' Checks the textbox text for a duplicate name; a taken name keeps the dialog
                ' open.
                If Not IXTETOR.Payments.Accounts.Exists(txtAccountName.Text) Then
                    IXTETOR.Payments.Accounts.Add(PaymentAccount)
                Else
                    MessageBox.Show("Account Name already exists", "Duplicate Name", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            End If
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
