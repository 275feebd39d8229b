' Registers the current machine as a till: it binds payment accounts to the routing dropdowns and
' records which payment account each payment type goes to. On Shown, accounts are loaded and
' configured defaults applied, then the machine name is looked up to choose the new-till panel or
' the upgrade panel. On OK, a new till gets a new payment account and a new computer record, while
' an upgrade clears the computer's old routing and updates its existing record. Both paths end by
' writing cash, cheque, card and other routing rows for the computer id. ShowAdvanced and
' btnAdvanced_Click switch between the collapsed form and the taller one that shows the routing
' panel.
Imports IXTETOR
Imports IXTETOR.db.PelviriaEntities

Public Class frmEditTill

    ''' <summary>
    ''' Starts False to match the collapsed height set on Load, and is flipped at the end of every
    ''' btnAdvanced_Click.
    ''' </summary>
    Dim ShowAdvanced As Boolean = False

    Private _ComputerId As Integer = 0
    ''' <summary>
    ''' Set by InitialiseForNewTill or InitialiseForUpgradeComputer, and chooses which branch
    ''' btnOk_Click takes.
    ''' </summary>
    Private _UpgradeFromComputer As Boolean = False

    ''' <summary>
    ''' Tracking context used to load the existing Computer in the upgrade path and to pass back to
    ''' Computers.Update.
    ''' </summary>
    Dim ctx As db.PelviriaEntities = RenvaTraConnector.ContextWithTracking
    ''' <summary>
    ''' Holds the result of Accounts.List(True); after InitialiseAccounts it also has the Id 0
    ''' placeholder at index 0, and ddlTillAccount_KeyUp searches it.
    ''' </summary>
    Dim TillAccounts As List(Of db.PaymentAccount) = Nothing
    ''' <summary>
    ''' Each dropdown gets its own list so each has its own binding position; combos bound to one
    ''' shared list would change selection together.
    ''' </summary>
    Dim CashAccounts As New List(Of db.PaymentAccount)
    Dim CardAccounts As New List(Of db.PaymentAccount)
    Dim ChequeAccounts As New List(Of db.PaymentAccount)
    Dim OtherAccounts As New List(Of db.PaymentAccount)
    Dim FloatAccounts As New List(Of db.PaymentAccount)
    Dim TillPaymentAccountRouting As List(Of db.TillPaymentAccountRouting) = Nothing

    Private Sub frmEditTill_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' 264 is the collapsed height, scaled by gScreenScaling; btnAdvanced_Click uses the same
        ' figure.
        Me.Height = 264 * gScreenScaling ' dimensions of no till payment routing

    End Sub

    Private Sub InitialiseAccounts()

        ' Payment Accounts
        TillAccounts = Global.IXTETOR.Payments.Accounts.List(True)
        ' The copies are taken before the placeholder is inserted, so the routing dropdowns never
        ' offer the Id 0 entry.
        CashAccounts.AddRange(TillAccounts)
        CardAccounts.AddRange(TillAccounts)
        ChequeAccounts.AddRange(TillAccounts)
        OtherAccounts.AddRange(TillAccounts)
        FloatAccounts.AddRange(TillAccounts)

        ddlCashAccount.DataSource = CashAccounts
        ddlCashAccount.DisplayMember = PropName(Function() TillAccounts.Item(0).Description)
        ddlCashAccount.ValueMember = PropName(Function() TillAccounts.Item(0).PaymentAccountId)

        ddlCardAccount.DataSource = CardAccounts
        ddlCardAccount.DisplayMember = PropName(Function() TillAccounts.Item(0).Description)
        ddlCardAccount.ValueMember = PropName(Function() TillAccounts.Item(0).PaymentAccountId)

        ddlChequeAccount.DataSource = ChequeAccounts
        ddlChequeAccount.DisplayMember = PropName(Function() TillAccounts.Item(0).Description)
        ddlChequeAccount.ValueMember = PropName(Function() TillAccounts.Item(0).PaymentAccountId)

        ddlOtherAccount.DataSource = OtherAccounts
        ddlOtherAccount.DisplayMember = PropName(Function() TillAccounts.Item(0).Description)
        ddlOtherAccount.ValueMember = PropName(Function() TillAccounts.Item(0).PaymentAccountId)

        ddlFloatAccount.DataSource = FloatAccounts
        ddlFloatAccount.DisplayMember = PropName(Function() TillAccounts.Item(0).Description)
        ddlFloatAccount.ValueMember = PropName(Function() TillAccounts.Item(0).PaymentAccountId)

        ' Placeholder meaning "create a new till account"; btnOk_Click treats a selected value of
        ' 0 as a request to create one.
        Dim NoDestination As New db.PaymentAccount

        NoDestination.PaymentAccountId = 0
        NoDestination.Description = Global.IXTETOR.Config.EPOS.NextTillAccountName
        NoDestination.Active = True

        TillAccounts.Insert(0, NoDestination)

        ' Computer Accounts
        ddlTillAccount.DataSource = TillAccounts
        ddlTillAccount.DisplayMember = PropName(Function() TillAccounts.Item(0).Description)
        ddlTillAccount.ValueMember = PropName(Function() TillAccounts.Item(0).PaymentAccountId)
        ' Preselects the placeholder, so the default outcome is a new account.
        ddlTillAccount.SelectedValue = 0

    End Sub

    Private Sub frmEditTill_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try

            InitialiseAccounts()

            ddlCashAccount.SelectedValue = IXTETOR.Config.EPOS.DefaultDestinationAccountCash
            ddlChequeAccount.SelectedValue = Global.IXTETOR.Config.EPOS.DefaultDestinationAccountCheque
            ddlCardAccount.SelectedValue = Global.IXTETOR.Config.EPOS.DefaultDestinationAccountCard
            ddlOtherAccount.SelectedValue = Global.IXTETOR.Config.EPOS.DefaultDestinationAccountOther
            ddlFloatAccount.SelectedValue = Global.IXTETOR.Config.EPOS.DefaultSourceAccountFloat

            ' A positive Id means this machine name already has a computer record, so it is
            ' upgraded rather than added.
            _ComputerId = IXTETOR.Computers.Id(My.Computer.Name)

            If _ComputerId > 0 Then
                InitialiseForUpgradeComputer()
            Else
                InitialiseForNewTill()
            End If


        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub InitialiseForNewTill()

        _UpgradeFromComputer = False

        pnNewTill.Dock = DockStyle.Fill
        pnNewTill.BringToFront()

        Dim NextTillAccountName As String = IXTETOR.Config.EPOS.NextTillAccountName
        ' For a new till, this combo text becomes the description of the account made by
        ' CreateNewTillAccount.
        ddlTillAccount.Text = NextTillAccountName
        txtDescription.Text = NextTillAccountName

    End Sub

    Private Sub InitialiseForUpgradeComputer()

        _UpgradeFromComputer = True

        pnUpgradeComputer.Dock = DockStyle.Fill
        pnUpgradeComputer.BringToFront()

        Dim NextTillAccountName As String = IXTETOR.Config.EPOS.NextTillAccountName
        ddlTillAccount.Text = NextTillAccountName
        txtDescription.Text = IXTETOR.Config.EPOS.TillName(My.Computer.Name)

        ' Called directly with no event args, since the handler ignores them; because ShowAdvanced
        ' starts False, this expands the form to show routing.
        btnAdvanced_Click(Me, Nothing)


    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Try

            If ddlTillAccount.Text.Trim = String.Empty Then
                MessageBox.Show("Account Name cannot be blank.", "Input Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            If txtDescription.Text.Trim = String.Empty Then
                MessageBox.Show("Description cannot be blank.", "Input Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtDescription.Focus()
                Exit Sub
            End If

            Dim AcctNo As Integer

            ' The account is created first because the new computer record stores its Id as
            ' TillDestinationAccountId.
            If _UpgradeFromComputer = False Then

                ' when just setting up this till, create a new till payment
                ' account, and a new computer record
                AcctNo = CreateNewTillAccount()
                ' _ComputerId is replaced by the Id returned from Computers.Add, because the
                ' routing rows below need it.
                _ComputerId = CreateNewComputerAccount(AcctNo)

            Else

                ' need to get some account details
                ' to check whether we need to add a till account,
                ' or update an existing one

                Finance.Accounts.Routing.Delete(_ComputerId)

                Dim Computer As db.Computer = Global.IXTETOR.Computers.Computer(_ComputerId, ctx)
                Computer.IsTill = True
                Computer.TillLastCashedUpDate = Now
                ' Nothing or the placeholder's 0 creates an account named after the combo text;
                ' any other value reuses that existing account. Example: with the placeholder left
                ' selected, SelectedValue is 0, so a new account is created.
                If ddlTillAccount.SelectedValue Is Nothing OrElse ddlTillAccount.SelectedValue = 0 Then
                    Computer.TillDestinationAccountId = CreateNewTillAccount()
                Else
                    Computer.TillDestinationAccountId = ddlTillAccount.SelectedValue
                End If

                Computer.TillFloatAccountId = ddlFloatAccount.SelectedValue
                ' Saved through the same ctx the entity was loaded with, so the tracked changes
                ' above are persisted.
                Global.IXTETOR.Computers.Update(Computer, ctx)

            End If

            ' In the upgrade path the computer's old routing was deleted before the record was
            ' changed, so these rows replace it rather than duplicate it.
            SetupTillPaymentAccountRouting(_ComputerId)

            ' Set only after every save succeeds; on an exception the catch shows the message and
            ' the dialog stays open.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception
            MessageBox.Show("Could not save changes." & vbCrLf & vbCrLf & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Writes one row per payment type, with its destination taken from that type's dropdown; the
    ''' float account is not routed here but stored on the Computer record.
    ''' </summary>
    Private Sub SetupTillPaymentAccountRouting(ComputerId As Integer)
        Try
            Dim Cash As New db.TillPaymentAccountRouting With {.TillComputerId = ComputerId, .PaymentMethodTypeId = Global.IXTETOR.Payments.Methods.Types.PaymentMethodTypes.pmtCash, .DestPaymentAccountId = ddlCashAccount.SelectedValue}
            Finance.Accounts.Routing.Add(Cash)
            Dim Cheque As New db.TillPaymentAccountRouting With {.TillComputerId = ComputerId, .PaymentMethodTypeId = Global.IXTETOR.Payments.Methods.Types.PaymentMethodTypes.pmtCheque, .DestPaymentAccountId = ddlChequeAccount.SelectedValue}
            Finance.Accounts.Routing.Add(Cheque)
            Dim Card As New db.TillPaymentAccountRouting With {.TillComputerId = ComputerId, .PaymentMethodTypeId = Global.IXTETOR.Payments.Methods.Types.PaymentMethodTypes.pmtCard, .DestPaymentAccountId = ddlCardAccount.SelectedValue}
            Finance.Accounts.Routing.Add(Card)
            Dim Other As New db.TillPaymentAccountRouting With {.TillComputerId = ComputerId, .PaymentMethodTypeId = Global.IXTETOR.Payments.Methods.Types.PaymentMethodTypes.pmtOther, .DestPaymentAccountId = ddlOtherAccount.SelectedValue}
            Finance.Accounts.Routing.Add(Other)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Builds this machine's computer record, pointing it at the given till account and the
    ''' selected float account, and returns the new Id from Computers.Add.
    ''' </summary>
    Private Function CreateNewComputerAccount(AcctNo As Integer) As Integer
        Try
            Dim Computer As New db.Computer
            Computer.Active = True
            Computer.ComputerName = My.Computer.Name
            Computer.Description = txtDescription.Text
            Computer.LicenseKey = ""
            Computer.IsTill = True
            Computer.TillDestinationAccountId = AcctNo
            Computer.TillFloatAccountId = ddlFloatAccount.SelectedValue
            Computer.TillLastCashedUpDate = Now
            Return Global.IXTETOR.Computers.Add(Computer)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Creates an active payment account named from the till combo text, with the configured till
    ''' account type and a zero opening balance, and returns its Id.
    ''' </summary>
    Private Function CreateNewTillAccount() As Integer
        Try
            Dim PaymentAccount As New db.PaymentAccount
            PaymentAccount.Description = ddlTillAccount.Text
            PaymentAccount.AccountType = Global.IXTETOR.Config.Finance.TillAccountTypeId
            PaymentAccount.OpeningBalance = 0
            PaymentAccount.Active = True
            Return Global.IXTETOR.Payments.Accounts.Add(PaymentAccount).PaymentAccountId
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Toggles between the 264 and 500 scaled heights and shows or hides the routing panel, then
    ''' flips ShowAdvanced so the next click reverses it.
    ''' </summary>
    Private Sub btnAdvanced_Click(sender As Object, e As EventArgs) Handles btnAdvanced.Click

        If ShowAdvanced = True Then

            btnAdvanced.Text = "Advanced >>"
            Me.Height = 264 * gScreenScaling ' dimensions of no till payment routing
            pnAdvanced.Visible = False

        Else

            btnAdvanced.Text = "<< Basic"
            Me.Height = 500 * gScreenScaling ' dimensions till payment routing
            pnAdvanced.Visible = True

        End If

        ShowAdvanced = Not ShowAdvanced

    End Sub

    ''' <summary>
    ''' Compares the typed text with each account description without regard to case and selects any
    ''' match, so OK reuses that account instead of creating one. The loop does not stop early, so
    ''' with duplicate descriptions the last match wins.
    ''' </summary>
    Private Sub ddlTillAccount_KeyUp(sender As Object, e As KeyEventArgs) Handles ddlTillAccount.KeyUp
        Try

            ' If TillAccounts is still Nothing, or a description is Nothing, the exception is
            ' swallowed and the selection is left unchanged.
            For Each ta As db.PaymentAccount In TillAccounts
                If ta.Description.ToUpper = ddlTillAccount.Text.ToUpper Then
                    ddlTillAccount.SelectedValue = ta.PaymentAccountId
                End If
            Next

        Catch ex As Exception
            ' do nothing
        End Try
    End Sub
End Class
