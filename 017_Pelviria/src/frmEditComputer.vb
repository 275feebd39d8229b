' A Windows Forms dialog that adds or edits a computer record and, when the computer is a till,
' also sets its destination account, its float account and where each payment method is routed.
' The Shown handler does the setup in a fixed order: it creates a tracking context, fills the
' account drop-downs, then loads or builds the Computer and its routing rows and binds them to the
' controls. Last, it picks a panel layout from CreateReason and IsTill. OK runs validation and
' then SaveData. The till checkbox switches layouts, and the layout methods write Computer.IsTill
' directly. CreateReason, and ComputerId for edits, must be set before the form is shown.
Imports IXTETOR
Imports IXTETOR.Helpers
Public Class frmEditComputer
    ''' <summary>
    ''' Created in Shown; edit loads and updates go through it, while the add path passes Nothing to
    ''' the library calls instead.
    ''' </summary>
    Private ctx As db.PelviriaEntities
    Private Computer As db.Computer
    ''' <summary>
    ''' One row per payment method type; loaded through ctx when editing, or four fresh rows built
    ''' from configured defaults when adding.
    ''' </summary>
    Private PaymentRouting As List(Of db.TillPaymentAccountRouting)
    ''' <summary>
    ''' Default name for a new till account, fetched once in Shown and used to prefill the
    ''' description and the till account box.
    ''' </summary>
    Private _NewTillName As String = String.Empty

    ''' <summary>
    ''' IsTill as loaded, with null counted as False; btnOk compares it with the current value to
    ''' detect a till being demoted.
    ''' </summary>
    Dim _OriginalIsTill As Boolean = False
    ''' <summary>
    ''' Gets a placeholder at index 0 only after the five routing lists have copied it, so only
    ''' ddlTillAccount offers the placeholder.
    ''' </summary>
    Private TillAccounts As List(Of db.PaymentAccount) = Nothing
    ''' <summary>
    ''' Set at the end of Shown, after the Try block, so it becomes True even if loading failed.
    ''' </summary>
    Private Property _Initialised As Boolean = False

#Region "Form Constants"

    ''' <summary>
    ''' Each drop-down gets its own list instance because WinForms combos that share one data source
    ''' share a CurrencyManager, and picking in one would move the others.
    ''' </summary>
    Private ReadOnly CashAccounts As New List(Of db.PaymentAccount)
    Private ReadOnly CardAccounts As New List(Of db.PaymentAccount)
    Private ReadOnly ChequeAccounts As New List(Of db.PaymentAccount)
    Private ReadOnly OtherAccounts As New List(Of db.PaymentAccount)
    Private ReadOnly FloatAccounts As New List(Of db.PaymentAccount)

#End Region

#Region "Properties"

    ''' <summary>
    ''' Only crAdd and crEdit get a layout in Shown; any other value builds a new Computer in
    ''' InitialiseData but takes the update path in SaveData.
    ''' </summary>
    Public Enum CreateReasons
        crUnknown
        crAdd
        crEdit
    End Enum

    Public Property IsBackendTill As Boolean = False

    Public Property CreateReason As CreateReasons = CreateReasons.crUnknown

    ''' <summary>
    ''' Read only when CreateReason is crEdit.
    ''' </summary>
    Public Property ComputerId As Integer = 0

    Public Property ComputerName As String = String.Empty

#End Region

    Private Sub frmEditTill_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Must run before InitialiseData, which sets SelectedValue on ddlFloatAccount and
    ''' ddlTillAccount. PropName supplies the property-name strings that DisplayMember and
    ''' ValueMember expect.
    ''' </summary>
    Private Sub InitialiseDropDownLists()
        TillAccounts = IXTETOR.Payments.Accounts.List(True, Nothing)

        CashAccounts.AddRange(TillAccounts)
        CardAccounts.AddRange(TillAccounts)
        ChequeAccounts.AddRange(TillAccounts)
        OtherAccounts.AddRange(TillAccounts)
        FloatAccounts.AddRange(TillAccounts)

        ddlCashAccount.DataSource = CashAccounts
        ddlCashAccount.DisplayMember = PropName(Function() TillAccounts(0).Description)
        ddlCashAccount.ValueMember = PropName(Function() TillAccounts(0).PaymentAccountId)

        ddlCardAccount.DataSource = CardAccounts
        ddlCardAccount.DisplayMember = PropName(Function() TillAccounts(0).Description)
        ddlCardAccount.ValueMember = PropName(Function() TillAccounts(0).PaymentAccountId)

        ddlChequeAccount.DataSource = ChequeAccounts
        ddlChequeAccount.DisplayMember = PropName(Function() TillAccounts(0).Description)
        ddlChequeAccount.ValueMember = PropName(Function() TillAccounts(0).PaymentAccountId)

        ddlOtherAccount.DataSource = OtherAccounts
        ddlOtherAccount.DisplayMember = PropName(Function() TillAccounts(0).Description)
        ddlOtherAccount.ValueMember = PropName(Function() TillAccounts(0).PaymentAccountId)

        ddlFloatAccount.DataSource = FloatAccounts
        ddlFloatAccount.DisplayMember = PropName(Function() TillAccounts(0).Description)
        ddlFloatAccount.ValueMember = PropName(Function() TillAccounts(0).PaymentAccountId)

        ' The placeholder carries id 0 and the next till account name; SaveData treats a selected
        ' value of 0 as a request to create a new account.
        Dim nr As New db.PaymentAccount With {.PaymentAccountId = 0, .Description = IXTETOR.Config.EPOS.NextTillAccountName(Nothing), .Active = True}
        TillAccounts.Insert(0, nr)

        ddlTillAccount.DataSource = TillAccounts
        ddlTillAccount.DisplayMember = PropName(Function() TillAccounts(0).Description)
        ddlTillAccount.ValueMember = PropName(Function() TillAccounts(0).PaymentAccountId)

        ' Starts on the placeholder; editing an existing till replaces this in InitialiseData.
        ddlTillAccount.SelectedValue = 0

    End Sub

    ''' <summary>
    ''' The order matters: the context must exist before data loads, and the data must exist before
    ''' the layout methods write Computer.IsTill. Any error is shown as a message, and the cursor is
    ''' reset in Finally.
    ''' </summary>
    Private Sub frmEditTill_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try

            Me.Cursor = Cursors.WaitCursor
            ' Adjust the height of the form based on the screen scaling factor.
            Me.Height = 464 * gScreenScaling
            ' The Till Stuff is hidden by default
            pnTillStuff.Visible = False
            ' Set initial UI to Computer
            pnAddComputer.BringToFront()
            pnAddComputer.Dock = DockStyle.Fill
            ' Create new Context
            ctx = IXTETOR.RenvaTraConnector.ContextWithTracking(Nothing)
            ' Get the default new Till name
            _NewTillName = IXTETOR.Config.EPOS.NextTillAccountName(Nothing)
            ' Load ddls
            InitialiseDropDownLists()
            ' Load data into form
            InitialiseData()
            ' Config UI as required
            If CreateReason = CreateReasons.crEdit Then
                ' A null IsTill fails this test, so it gets the computer layout.
                If Computer.IsTill Then
                    ConfigureUIEditTill()
                Else
                    ConfigureUIEditComputer()
                End If
            End If

            If CreateReason = CreateReasons.crAdd Then
                ConfigureUIAddComputer()
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            Me.Cursor = Cursors.Default
        End Try

        _Initialised = True

    End Sub

    ''' <summary>
    ''' Resolves the till destination account, then adds or updates. Exceptions are rethrown to
    ''' btnOk, which shows the message and keeps the dialog open.
    ''' </summary>
    Private Sub SaveData()
        Try

            ' An edited computer that is a till but has no cash-up date, such as one just
            ' promoted, gets the current time.
            If Computer.IsTill And Global.IXTETOR.Helpers.IsNull(Computer.TillLastCashedUpDate) And CreateReason = CreateReasons.crEdit Then
                Computer.TillLastCashedUpDate = Now()
            End If

            If Computer.IsTill Then
                ' SelectedValue is Nothing when the text typed into the combo matches no item.
                If ddlTillAccount.SelectedValue Is Nothing Then
                    ' search list for match
                    If TillAccounts.Any(Function(x) x.Description.ToLower = ddlTillAccount.Text.ToLower) Then
                        ' The match ignores case: typing "till 3" when "Till 3" exists reuses that
                        ' account's id instead of creating a duplicate.
                        Computer.TillDestinationAccountId = TillAccounts.FirstOrDefault(Function(x) x.Description.ToLower = ddlTillAccount.Text.ToLower).PaymentAccountId
                    Else
                        ' account not in list, so create it
                        Computer.TillDestinationAccountId = CreateNewTillAccount()
                    End If

                ElseIf ddlTillAccount.SelectedValue = 0 Then
                    ' Id 0 is the placeholder added in InitialiseDropDownLists.
                    Computer.TillDestinationAccountId = CreateNewTillAccount()
                Else
                    Computer.TillDestinationAccountId = ddlTillAccount.SelectedValue
                End If

                Computer.TillFloatAccountId = ddlFloatAccount.SelectedValue

            End If

            If CreateReason = CreateReasons.crAdd Then
                IXTETOR.Computers.Add(Computer, Nothing)
                ' Each routing row takes Computer.ComputerId as read after the Add call, so the
                ' rows are added after the computer.
                PaymentRouting.ForEach(Sub(r) r.TillComputerId = Computer.ComputerId)
                IXTETOR.Finance.Accounts.Routing.Add(PaymentRouting, Nothing)
            Else
                ' Both updates use ctx, the context the entities were loaded through.
                IXTETOR.Finance.Accounts.Routing.Update(PaymentRouting, ctx)

                IXTETOR.Computers.Update(Computer, ctx)
            End If

        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Shows a null IsTill as an unchecked box, since Checked cannot take Nothing.
    ''' </summary>
    Private Sub FormatNullableBoolean(sender As Object, cevent As ConvertEventArgs)
        If cevent.Value Is Nothing Then
            cevent.Value = False
        End If
    End Sub

    Private Sub DoBindings()
        txtComputerName.DataBindings.Add(New Binding("Text", Computer, PropName(Function() Computer.ComputerName)))
        txtDescription.DataBindings.Add(New Binding("Text", Computer, PropName(Function() Computer.Description)))

        ' Easy way to deal with binding Booleans to checkboxes
        Dim bindChecked As Binding = New Binding("Checked", Computer, PropName(Function() Computer.IsTill))
        AddHandler bindChecked.Format, AddressOf FormatNullableBoolean
        cbIsTill.DataBindings.Add(bindChecked)

        ' With no routing rows, the four routing drop-downs are left unbound.
        If PaymentRouting Is Nothing OrElse PaymentRouting.Count = 0 Then Exit Sub
        ' Each drop-down binds to DestPaymentAccountId of the row for its type: 1 for cash, 3 for
        ' cheque, 2 for card and 4 for other, the same pairing InitialiseData uses for defaults.
        ddlCashAccount.DataBindings.Add(New Binding("SelectedValue", PaymentRouting.FirstOrDefault(Function(x) x.PaymentMethodTypeId = 1), PropName(Function() PaymentRouting(0).DestPaymentAccountId)))
        ddlChequeAccount.DataBindings.Add(New Binding("SelectedValue", PaymentRouting.FirstOrDefault(Function(x) x.PaymentMethodTypeId = 3), PropName(Function() PaymentRouting(0).DestPaymentAccountId)))
        ddlCardAccount.DataBindings.Add(New Binding("SelectedValue", PaymentRouting.FirstOrDefault(Function(x) x.PaymentMethodTypeId = 2), PropName(Function() PaymentRouting(0).DestPaymentAccountId)))
        ddlOtherAccount.DataBindings.Add(New Binding("SelectedValue", PaymentRouting.FirstOrDefault(Function(x) x.PaymentMethodTypeId = 4), PropName(Function() PaymentRouting(0).DestPaymentAccountId)))
    End Sub

    Private Sub InitialiseData()
        If CreateReason = CreateReasons.crEdit Then
            Computer = IXTETOR.Computers.Computer(ComputerId, ctx)
            If Computer.IsTill Then
                ' These selections are made before DoBindings, on lists filled earlier by
                ' InitialiseDropDownLists.
                ddlFloatAccount.SelectedValue = Computer.TillFloatAccountId
                ddlTillAccount.SelectedValue = Computer.TillDestinationAccountId
            End If

            ' This also runs for non-tills, so a computer promoted later already has a float
            ' account.
            If Global.IXTETOR.Helpers.IsNull(Computer.TillFloatAccountId) Then
                Computer.TillFloatAccountId = IXTETOR.Config.EPOS.DefaultSourceAccountFloat
            End If

            PaymentRouting = IXTETOR.Finance.Accounts.Routing.Routes(Computer.ComputerId, ctx)
        Else
            Computer = New db.Computer
            PaymentRouting = New List(Of db.TillPaymentAccountRouting)
            ' Each new row references the new Computer; its TillComputerId is filled in SaveData
            ' once the computer is added.
            PaymentRouting.Add(New db.TillPaymentAccountRouting With {.Computer = Computer, .PaymentMethodTypeId = 1, .DestPaymentAccountId = IXTETOR.Config.EPOS.DefaultDestinationAccountCash})
            PaymentRouting.Add(New db.TillPaymentAccountRouting With {.Computer = Computer, .PaymentMethodTypeId = 3, .DestPaymentAccountId = IXTETOR.Config.EPOS.DefaultDestinationAccountCheque})
            PaymentRouting.Add(New db.TillPaymentAccountRouting With {.Computer = Computer, .PaymentMethodTypeId = 2, .DestPaymentAccountId = IXTETOR.Config.EPOS.DefaultDestinationAccountCard})
            PaymentRouting.Add(New db.TillPaymentAccountRouting With {.Computer = Computer, .PaymentMethodTypeId = 4, .DestPaymentAccountId = IXTETOR.Config.EPOS.DefaultDestinationAccountOther})
        End If

        DoBindings()
        ' Captured after binding; null counts as not a till.
        _OriginalIsTill = If(Computer.IsTill, False)
    End Sub

#Region "Backend Till Creator"

    ''' <summary>
    ''' Fills in the description from the machine name, then builds a non-till Computer through
    ''' CreateNewComputer. Errors are shown in full with their stack trace.
    ''' </summary>
    Public Sub SaveBackendTill()
        Try
            txtDescription.Text = "Auto-created for " & My.Computer.Name
            CreateNewComputer()
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' The checks run in order (demotion, till account name, computer name, description, duplicate
    ''' name on add), and the first failure exits with the dialog still open.
    ''' </summary>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click

        Try

            ' Do some validation
            ' Has the "Is Till" property changed?
            If _OriginalIsTill And Not If(Computer.IsTill, False) Then
                ' Originally a till, but not now... check money is in the account, or it's going to be orphaned!
                If IXTETOR.Payments.Accounts.Balance(Computer.TillDestinationAccountId.Value, Nothing) <> 0.0 Then
                    If MessageBox.Show("The till account for this till still has money in it. Are you sure you want to demote this computer from being a till?", "Demote Till", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                        Exit Sub
                    End If
                End If
            End If

            ' Blank account text is rejected because SaveData would otherwise try to match or
            ' create an account with an empty name.
            If Computer.IsTill AndAlso ddlTillAccount.Text.Trim = String.Empty Then
                MessageBox.Show("Account Name cannot be blank.", "Input Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ddlTillAccount.Focus()
                Exit Sub
            End If

            If txtComputerName.Text.Trim = String.Empty Then
                MessageBox.Show("Computer Name cannot be blank.", "Input Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtComputerName.Focus()
                Exit Sub
            End If

            If txtDescription.Text.Trim = String.Empty Then
                MessageBox.Show("Description cannot be blank.", "Input Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtDescription.Focus()
                Exit Sub
            End If

            If CreateReason = CreateReasons.crAdd Then
                ' Only adds check the name; Computer.ComputerName follows txtComputerName through
                ' its binding.
                If IXTETOR.Computers.Exists(Computer.ComputerName, Nothing) Then
                    MessageBox.Show("Computer Name already exists.", "Input Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txtComputerName.Focus()
                    Exit Sub
                End If
            End If

            SaveData()
            ' Set only after SaveData returns without an exception.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds an active till Computer that routes to AcctNo, takes its float from ddlFloatAccount,
    ''' and is stamped as cashed up now.
    ''' </summary>
    Private Function CreateNewTill(AcctNo As Integer) As Integer
        Try
            Dim till As New db.Computer With
                    {
                        .Active = True,
                        .ComputerName = txtComputerName.Text,
                        .Description = txtDescription.Text,
                        .LicenseKey = "",
                        .IsTill = True,
                        .TillDestinationAccountId = AcctNo,
                        .TillFloatAccountId = ddlFloatAccount.SelectedValue,
                        .TillLastCashedUpDate = Now()}

            Return till.ComputerId

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds an active non-till Computer from the name and description boxes and returns its
    ''' ComputerId.
    ''' </summary>
    Private Function CreateNewComputer() As Integer
        Try
            Dim comp As New db.Computer With
                    {
                        .Active = True,
                        .ComputerName = txtComputerName.Text,
                        .Description = txtDescription.Text,
                        .LicenseKey = "",
                        .IsTill = False
                    }

            Return comp.ComputerId

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Names the new account from the combo text, gives it the configured till account type and a
    ''' zero opening balance, and returns the id read after the Add call.
    ''' </summary>
    Private Function CreateNewTillAccount() As Integer

        Dim payment As New db.PaymentAccount
        payment.Description = ddlTillAccount.Text
        payment.AccountType = IXTETOR.Config.Finance.TillAccountTypeId
        payment.OpeningBalance = 0
        payment.Active = True

        IXTETOR.Finance.Accounts.PaymentAccounts.Add(payment, Nothing)

        Return payment.PaymentAccountId

    End Function

#Region "User Interface Controls"

    ''' <summary>
    ''' Chooses one of four layouts from the checkbox and CreateReason; the layout methods set
    ''' Computer.IsTill, so the entity follows the checkbox.
    ''' </summary>
    Private Sub cbIsTill_Click(sender As Object, e As EventArgs) Handles cbIsTill.Click
        If cbIsTill.Checked Then
            If Me.CreateReason = CreateReasons.crAdd Then
                ConfigureUIAddTill()
            Else
                ConfigureUIEditTill()
            End If
        Else
            If Me.CreateReason = CreateReasons.crAdd Then
                ConfigureUIAddComputer()
            Else
                ConfigureUIEditComputer()
            End If
        End If
    End Sub

    Private Sub ConfigureUIAddTill()
        SetupForTill()
        lblTillHeading.Text = "Configure Payment Routing for New Till"
        ' Adding a till overwrites the description with the default till name, but the account
        ' text is filled only when empty, so a typed name is kept.
        txtDescription.Text = _NewTillName
        If ddlTillAccount.Text = String.Empty Then
            ddlTillAccount.Text = _NewTillName
        End If
    End Sub

    Private Sub ConfigureUIAddComputer()
        SetupForComputer()
        lblComputerHeading.Text = "Configure Payment Routing for New Computer"
    End Sub

    Private Sub ConfigureUIEditTill()
        SetupForTill()
        If ddlTillAccount.Text = String.Empty Then
            ddlTillAccount.Text = _NewTillName
        End If
        lblTillHeading.Text = "Configure Payment Routing"
    End Sub

    Private Sub ConfigureUIEditComputer()
        SetupForComputer()
        lblComputerHeading.Text = "Configure Payment Routing"
    End Sub

    Private Sub SetupForComputer()
        ' Also used for new computers in Shown, so an added computer starts with IsTill False
        ' rather than null.
        Computer.IsTill = False
        pnTillStuff.Visible = False
        Me.Height = 464 * gScreenScaling
        gbPaymentRouting.Text = "Payment Routing"
        lblCashTransfer.Text = "Routes cash to the"
        lblChequeTransfer.Text = "Routes cheques to the"
        lblCardTransfer.Text = "Routes card payments to the"
        lblOtherTransfer.Text = "Routes other payments to the"
        pnAddComputer.BringToFront()
        pnAddComputer.Dock = DockStyle.Fill
    End Sub

    Private Sub SetupForTill()
        Computer.IsTill = True
        pnTillStuff.Visible = True
        ' The taller height makes room for the till panel shown above.
        Me.Height = 541 * gScreenScaling
        gbPaymentRouting.Text = "After cashing up..."

        lblCashTransfer.Text = "Transfer cash to the"
        lblChequeTransfer.Text = "Transfer cheques to the"
        lblCardTransfer.Text = "Transfer card payments to the"
        lblOtherTransfer.Text = "Transfer other payments to the"

        pnAddTill.BringToFront()
        pnAddTill.Dock = DockStyle.Fill
    End Sub

    Private Sub ddlFloatAccount_SelectedValueChanged(sender As Object, e As EventArgs) Handles ddlFloatAccount.SelectedValueChanged
        ' Selection changes fired during setup are ignored until Shown finishes; a value of 0
        ' never becomes the float account id.
        If _Initialised Then
            If ddlFloatAccount.SelectedValue <> 0 Then Computer.TillFloatAccountId = ddlFloatAccount.SelectedValue
        End If
    End Sub

#End Region

End Class
