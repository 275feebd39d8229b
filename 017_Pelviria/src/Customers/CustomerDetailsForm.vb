Imports System.Text
Imports System.Text.RegularExpressions
Imports IXTETOR
Imports IXTETOR.Customers
Imports Unity

Namespace Customers
Public Class CustomerDetailsForm : Inherits Classes.DpiAwareForm

    ''' <summary>
    ''' Change-tracking data context. Load creates one and InitialiseEdit replaces it, so on an edit
    ''' the loaded customer and the later Customers.Update call share the same context.
    ''' </summary>
    Private _ctx As IXTETOR.db.PelviriaEntities
    ''' <summary>
    ''' Copied from configuration in Load. It controls the loyalty tab, the points checks on OK and
    ''' the points adjustment in UpdateCustomer.
    ''' </summary>
    Private Property LoyaltyPointsEnabled As Boolean = False
    ''' <summary>
    ''' Set by the caller before showing the form. fcrEdit loads CustomerId, and any other value is
    ''' treated as a new customer.
    ''' </summary>
    Public Property Reason As Globals.FormCreateReasons
    ''' <summary>
    ''' Must be set for an edit. After a new customer is added it holds the returned id, and
    ''' elsewhere a value of zero or less means the customer has not been saved yet.
    ''' </summary>
    Public Property CustomerId As Integer
    ''' <summary>
    ''' Set only once the form has been shown, so DPI changes raised while the form is built and
    ''' loaded don't trigger the rescaling path.
    ''' </summary>
    Private _formShown As Boolean = False
    ''' <summary>
    ''' Set by UpdateCustomer when its save path completes. btnOk_Click sets the OK result only when
    ''' this is true.
    ''' </summary>
    Private _customerSaved As Boolean = False

    ''' <summary>
    ''' Starting values captured by InitialiseEdit. After the save they are compared with the entity
    ''' to decide which history entries to write.
    ''' </summary>
    Private _originalTradeAccountStatus As Boolean = False
    Private _originalCreditLimit As Decimal = 0
    Private _originalPaymentTerms As Integer = 0
    ''' <summary>
    ''' Points available when the loyalty tab was filled. UpdateCustomer adds or deducts only the
    ''' difference between this and the typed value. It stays zero for a new customer because the
    ''' tab is never filled.
    ''' </summary>
    Private _originalLoyaltyPoints As Decimal = 0

    ''' <summary>
    ''' The entity every control is bound to. Postcode lookups and the copy-to-delivery button write
    ''' to it directly rather than to the boxes.
    ''' </summary>
    Private _customer As IXTETOR.db.Customer = Nothing
    ''' <summary>
    ''' Detached copy taken before editing. It is used only to build the old folder name when the
    ''' customer's name changes.
    ''' </summary>
    Private _originalCustomer As IXTETOR.db.Customer = Nothing

    'List of relationships that this customer can have to the business
    Private _customerRelationships As List(Of IXTETOR.db.CustomerRelationship) = Nothing

    'List of customer types
    Private _customerTypes As List(Of IXTETOR.Customers.Types.CustomerTypesList) = Nothing

    ''' <summary>
    ''' InitialiseNew takes the first entry as the default term, so this list must be filled before
    ''' that runs.
    ''' </summary>
    Private _paymentTerms As List(Of IXTETOR.db.PaymentTerm) = Nothing

    ''' <summary>
    ''' Money value of one loyalty point, read from configuration. It is multiplied by the points to
    ''' show their worth.
    ''' </summary>
    Private _pointValue As Decimal
    ''' <summary>
    ''' Created the first time the history page is entered and reused after that.
    ''' </summary>
    Private ProductReportView As Pro.WPF.Views.Reports.ProductReporting.ProductSalesReportView
    ''' <summary>
    ''' Resolved in the constructor. It supplies the document root used to find customer folders.
    ''' </summary>
    Private ReadOnly _userSettings As User.IUserSettings

    ''' <summary>
    ''' Passes the saved window location to the base form's initial DPI handling before the designer
    ''' controls are built, then resolves user settings from the container.
    ''' </summary>
    Public Sub New()
        ForceInitialDpiChange(My.Settings.CustomerDetailsFormWindowLocation)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        _userSettings = Pro.WPF.IoC.Container.Resolve(Of User.IUserSettings)()
    End Sub

    ''' <summary>
    ''' The order of steps matters. The drop-downs get their data sources and value members before
    ''' BindControls binds SelectedValue to them, and payment terms are loaded before InitialiseNew
    ''' reads the first one. Any exception shows a message and leaves the form open in whatever
    ''' state it had reached.
    ''' </summary>
    Private Sub frmCustomerDetails_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            RestoreWindowPosition()

            PopulateCustomerRelationships()
            PopulateCustomerTypes()
            PopulatePaymentTerms()

            InitPermissions()
            InitPostcodeLookup()

            LoyaltyPointsEnabled = IXTETOR.Config.DiscountLoyaltyPointsEnabled

            ' On an edit, InitialiseEdit replaces this context with its own. For a new customer
            ' this is the one kept.
            _ctx = IXTETOR.RenvaTraConnector.ContextWithTracking(Nothing)

            Select Case Reason
                Case Globals.FormCreateReasons.fcrEdit
                    Text = "Edit Customer"
                    ' A failed load only reports the error. The handler carries on to bind and set
                    ' up the tabs.
                    Try
                        InitialiseEdit()
                    Catch ex As Exception
                        MessageBox.Show("Couldn't load existing Customer Details, the following reason was given: " & vbCrLf & ex.ToString)
                    End Try
                    tpHistory.Enabled = True
                Case Else
                    Text = "Add Customer"
                    InitialiseNew()
                    tpHistory.Enabled = False
            End Select

            BindControls()

            ' Three cases for the loyalty tab: the feature is off; the customer is new and has no
            ' number to attach points to; or the customer exists and the tab is usable.
            If Not (LoyaltyPointsEnabled) Then
                tpLoyalty.Enabled = False
                tpLoyalty.ToolTipText = "Enable Loyalty Points to view this tab." & vbNewLine & vbNewLine & "Tools > Options > Products > Loyalty Points"
            ElseIf (Reason = Globals.FormCreateReasons.fcrNew) Then
                tpLoyalty.Enabled = False
                tpLoyalty.ToolTipText = "Save your customer before editing loyalty points"
            Else
                tpLoyalty.Enabled = True
                tpLoyalty.ToolTipText = String.Empty
            End If

            ' Selecting the account page first makes it display once, so its bound controls are
            ' created and filled. The details page is then left as the one shown.
            TabControl1.SelectedTab = tpAccount
            TabControl1.SelectedTab = tpCustomerDetails

        Catch ex As Exception
            MessageBox.Show("Couldn't load Customer Details, the following reason was given: " & vbCrLf & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The on-stop flag is read from the bound check box, which holds the entity's value by now.
    ''' When it is set, the title and icon change to warn the operator.
    ''' </summary>
    Private Sub frmCustomerDetails_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.txtTitle.Focus()

        If Me.cbOnStop.Checked Then
            Me.Text &= " (CUSTOMER ACCOUNT ON STOP)"
            Me.Icon = My.Resources.sign_stop
        End If

        ' From here on, DpiChanged rescales the form.
        _formShown = True
    End Sub

    ''' <summary>
    ''' Restores size, location and state only after the Closed handler has saved them at least
    ''' once. Until then the designer defaults apply.
    ''' </summary>
    Private Sub RestoreWindowPosition()
        If My.Settings.CustomerDetailsFormSavedForFirstTime Then
            Dim formWindowSizer As New WPF.Framework.Views.WinFormsWindowSizer
            formWindowSizer.Restore(Me, My.Settings.CustomerDetailsFormWindowSize, My.Settings.CustomerDetailsFormWindowLocation, My.Settings.CustomerDetailsFormWindowState)
        End If
    End Sub

    ''' <summary>
    ''' Picks the control property by type: Text for text boxes, Checked for check boxes and
    ''' SelectedValue for combo boxes. Any other control type is left unbound and no error is
    ''' raised.
    ''' </summary>
    Private Sub BindControl(ByVal source As Object, ByVal control As Control, ByVal bindToSourceValue As String)
        Dim bindToControlValue As String

        ' Bind control value to customer
        If TypeOf control Is Windows.Forms.TextBox Then
            bindToControlValue = "Text"
        ElseIf TypeOf control Is Windows.Forms.CheckBox Then
            bindToControlValue = "Checked"
        ElseIf TypeOf control Is Windows.Forms.ComboBox Then
            bindToControlValue = "SelectedValue"
        Else
            Exit Sub
        End If
        ' Formatting is enabled, so nullable and numeric entity values are converted to display
        ' text and converted back when the user types.
        control.DataBindings.Add(New Binding(bindToControlValue, source, bindToSourceValue, True))
    End Sub

    ''' <summary>
    ''' Binds every editable field to _customer. After the user edits a box the new value is on the
    ''' entity, so Customers.Add or Update save it without a separate copy step.
    ''' </summary>
    Private Sub BindControls()
        BindControl(_customer, txtTitle, "Title")
        BindControl(_customer, txtFirstName, "FirstName")
        BindControl(_customer, txtSurname, "Surname")
        BindControl(_customer, txtJobTitle, "JobTitle")
        BindControl(_customer, txtDepartment, "Department")
        BindControl(_customer, txtCompany, "Company")
        BindControl(_customer, txtTel1, "WorkTel")
        BindControl(_customer, txtTel2, "HomeTel")
        BindControl(_customer, txtTel3, "MobileTel")
        BindControl(_customer, txtOtherTel, "OtherTel")

        ' Address fields
        BindControl(_customer, txtAddress1, "Address1")
        BindControl(_customer, txtAddress2, "Address2")
        BindControl(_customer, txtAddress3, "Address3")
        BindControl(_customer, txtTown, "Town")
        BindControl(_customer, txtCounty, "County")
        BindControl(_customer, txtPostcode, "Postcode")
        BindControl(_customer, txtCountry, "Country")

        BindControl(_customer, txtFax, "Fax")
        BindControl(_customer, txtEmail, "Email")
        BindControl(_customer, cbSubscribeNewsletter, "SubscribeToNewsletter")
        BindControl(_customer, ddlType, "CustomerTypeId")
        BindControl(_customer, ddlRelationship, "CustomerRelationshipId")

        BindControl(_customer, txtDelTitle, "DelTitle")
        BindControl(_customer, txtDelFirstName, "DelFirstname")
        BindControl(_customer, txtDelSurname, "DelSurname")
        BindControl(_customer, txtDelJobTitle, "DelJobTitle")
        BindControl(_customer, txtDelDepartment, "DelDepartment")
        BindControl(_customer, txtDelCompany, "DelCompany")
        BindControl(_customer, txtDelTelephone, "DelTelephone")

        BindControl(_customer, txtDelAddress1, "DelAddress1")
        BindControl(_customer, txtDelAddress2, "DelAddress2")
        BindControl(_customer, txtDelAddress3, "DelAddress3")
        BindControl(_customer, txtDelTown, "DelTown")
        BindControl(_customer, txtDelCounty, "DelCounty")
        BindControl(_customer, txtDelPostcode, "DelPostcode")
        BindControl(_customer, txtDelCountry, "DelCountry")
        BindControl(_customer, txtDelEmail, "DelEmail")

        'Account Tab
        BindControl(_customer, ddlPaymentTerms, "DefaultPaymentTerms")
        BindControl(_customer, cbTradeAccount, "TradeAccount")
        BindControl(_customer, cbOnStop, "OnStop")

        'Format for credit limit in the textbox, if we bind this to the  entity in db, it automatically formats to two d.p.
        Dim creditLimitBind As New Windows.Forms.Binding("Text", _customer, "CreditLimit", True)
        creditLimitBind.FormatString = "0.00"
        txtCreditLimit.DataBindings.Add(creditLimitBind)

        ' Shows up to two decimals with no trailing zeros: 12.5 shows as 12.5 and 10 as 10.
        Dim discountBind As New Windows.Forms.Binding("Text", _customer, "DiscountPercentage", True)
        discountBind.FormatString = "0.##"
        txtDiscount.DataBindings.Add(discountBind)
        BindControl(_customer, txtNotes, "Notes")

    End Sub

    ''' <summary>
    ''' Fills defaults so a new customer saves with a payment term, zero credit and discount, no
    ''' trade account, the configured relationship and type, and not on stop. It throws if the
    ''' payment terms list is empty, and the Load handler reports that.
    ''' </summary>
    Private Sub InitialiseNew()

        _customer = New IXTETOR.db.Customer

        ' Index 0 is the same entry PopulatePaymentTerms preselected in the drop-down.
        _customer.DefaultPaymentTerms = _paymentTerms(0).PaymentTermsId
        _customer.CreditLimit = 0
        _customer.DiscountPercentage = 0
        _customer.TradeAccount = False

        'Ensure customer relationship and type defaults are initialised
        _customer.CustomerRelationshipId = IXTETOR.Config.Customers.DefaultRelationship
        _customer.CustomerTypeId = IXTETOR.Config.Customers.DefaultType

        'Always store customer as active, so if they re-add, can be actioned from the active list
        _customer.Active = True
        _customer.OnStop = False

    End Sub

    ''' <summary>
    ''' Loads the customer through a fresh tracking context and turns a null discount into zero. It
    ''' then clears recorded changes so that this default alone doesn't make HasChanges true. The
    ''' starting values and the entity copy are taken after that, so they match what the user first
    ''' sees.
    ''' </summary>
    Private Sub InitialiseEdit()
        _ctx = IXTETOR.RenvaTraConnector.ContextWithTracking(Nothing)
        _customer = IXTETOR.Customers.Customer(CustomerId, _ctx)

        If _customer.DiscountPercentage Is Nothing Then
            _customer.DiscountPercentage = 0
        End If
        ' Runs after the discount default so that change doesn't count as a user edit.
        _customer.ClearChanges()

        ' GetValueOrDefault turns a null limit into 0, a null trade flag into False and null terms
        ' into 0 for the later comparisons.
        _originalCreditLimit = _customer.CreditLimit.GetValueOrDefault()
        _originalTradeAccountStatus = _customer.TradeAccount.GetValueOrDefault()
        _originalPaymentTerms = _customer.DefaultPaymentTerms.GetValueOrDefault()

        ' Snapshot used only by HandleCustomerNameChange to work out the folder name before the
        ' edit.
        _originalCustomer = IXTETOR.Helpers.CopyEntity(_customer, New IXTETOR.db.Customer)

        ' Loyalty card columns and points are loaded only for an existing customer, because both
        ' need its customer number.
        CreatListViewColumns()
        PopulateLoyaltyScheme()
    End Sub

    ''' <summary>
    ''' Selects the first term so the box isn't blank. Binding later replaces this with the
    ''' customer's own term.
    ''' </summary>
    Private Sub PopulatePaymentTerms()
        _paymentTerms = IXTETOR.Payments.Terms.List(Nothing)
        ddlPaymentTerms.DataSource = _paymentTerms
        ddlPaymentTerms.ValueMember = "PaymentTermsId"
        ddlPaymentTerms.DisplayMember = "Description"
        ddlPaymentTerms.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Selects the configured default relationship before binding. On an edit the binding then
    ''' shows the stored id instead.
    ''' </summary>
    Private Sub PopulateCustomerRelationships()
        _customerRelationships = IXTETOR.Customers.Relationships.List(Nothing)
        ddlRelationship.DataSource = _customerRelationships
        ddlRelationship.ValueMember = "CustomerRelationshipId"
        ddlRelationship.DisplayMember = "Description"
        ddlRelationship.SelectedValue = IXTETOR.Config.Customers.DefaultRelationship
    End Sub

    Private Sub PopulateCustomerTypes()
        _customerTypes = IXTETOR.Customers.Types.List(Nothing)
        ddlType.DataSource = _customerTypes
        ddlType.ValueMember = "CustomerTypeId"
        ddlType.DisplayMember = "Description"
        ddlType.SelectedValue = IXTETOR.Config.Customers.DefaultType
    End Sub

    Private Sub InitPermissions()
        ' The account tab holds terms, trade account, on-stop, credit limit and discount, and is
        ' editable only for users granted this permission. Disabling the page also disables the
        ' controls on it.
        If IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_MODIFY_CUSTOMER_ACCOUNT") Then
            tpAccount.Enabled = True
        Else
            tpAccount.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Enables both postcode buttons only when lookups are switched on in configuration. When they
    ''' are off, the tooltip tells the user why the buttons are disabled.
    ''' </summary>
    Private Sub InitPostcodeLookup()
        If IXTETOR.Config.Customers.PostcodeLookupEnabled Then
            btnPostCode.Enabled = True
            ToolTip1.SetToolTip(btnPostCode, "Click to lookup address details from postcode, and auto complete address.")
            btnDeliveryPostcode.Enabled = True
            ToolTip1.SetToolTip(btnDeliveryPostcode, "Click to lookup address details from postcode, and auto complete address.")
        Else
            btnPostCode.Enabled = False
            ToolTip1.SetToolTip(btnPostCode, "Postcode lookups not enabled in Pelviria Options...")
            btnDeliveryPostcode.Enabled = False
            ToolTip1.SetToolTip(btnDeliveryPostcode, "Postcode lookups not enabled in Pelviria Options...")
        End If
    End Sub

    ''' <summary>
    ''' Runs the checks in order and stops at the first failure, moving to the tab and field that
    ''' failed. UpdateCustomer is called only when every check passes. The Finally block restores
    ''' the cursor on every exit, including the early Exit Sub returns.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            Cursor = Cursors.WaitCursor
            ' Lets the wait cursor paint before the slower work starts.
            System.Windows.Forms.Application.DoEvents()

            ' When the notes box has focus, the click becomes a line break at the caret and
            ' nothing is saved. The caret moves past the two characters of the newline: with the
            ' caret at 5, the break goes in at 5 and the caret lands at 7.
            If txtNotes.Focused Then
                Dim nextIndex As Integer = txtNotes.SelectionStart + 1
                txtNotes.Text = txtNotes.Text.Insert(txtNotes.SelectionStart, System.Environment.NewLine)
                txtNotes.SelectionStart = nextIndex + 1
                Exit Sub
            End If

            ' A record needs at least one of first name, surname or company after trimming, so a
            ' customer with only an email address is rejected.
            If (txtFirstName.Text.Trim = String.Empty) And (txtSurname.Text.Trim = String.Empty) And (txtCompany.Text.Trim = String.Empty) Then
                MessageBox.Show("Please enter a First Name, Surname or a Company for this customer.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Checked only when loyalty points are on, since the box is not used otherwise.
            If LoyaltyPointsEnabled Then
                If Not IsNumeric(txtLoyaltyPoints.Text) Then
                    MessageBox.Show("Loyalty Points Earned must be a valid number.", "Loyalty Points Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    TabControl1.SelectedTab = tpLoyalty
                    txtLoyaltyPoints.Focus()
                    txtLoyaltyPoints.SelectAll()
                    Exit Sub
                End If
            End If

            If Not IsNumeric(txtDiscount.Text) Then
                MessageBox.Show("Discount must be a valid number.", "Discount Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                TabControl1.SelectedTab = tpAccount
                txtDiscount.Focus()
                txtDiscount.SelectAll()
                Exit Sub
            End If
            ' The discount must be at least 0 and below 100: 99.99 passes, while 100 and -1 are
            ' rejected.
            If CType(txtDiscount.Text, Decimal) >= 100 Then
                MessageBox.Show("Discount must be less than 100%.", "Discount Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                TabControl1.SelectedTab = tpAccount
                txtDiscount.Focus()
                txtDiscount.SelectAll()
                Exit Sub
            End If
            If CType(txtDiscount.Text, Decimal) < 0 Then
                MessageBox.Show("Discount must be greater than,or equal to zero.", "Discount Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                TabControl1.SelectedTab = tpAccount
                txtDiscount.Focus()
                txtDiscount.SelectAll()
                Exit Sub
            End If
            ' ValidateEmails shows its own message and moves focus to the bad field.
            If Not (ValidateEmails()) Then Exit Sub

            UpdateCustomer()
            ' For a new customer UpdateCustomer returns without closing. Setting DialogResult
            ' closes a form shown as a dialog and gives the caller the OK result.
            If _customerSaved Then Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Catch Ex As Exception
            MessageBox.Show(Ex.Message)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the save may go on and False to stop it. When document management is on
    ''' and the customer's formatted name differs from the snapshot, it looks for the folder under
    ''' the old name and offers to rename it. Names are compared after SafeFilePath, so an edit that
    ''' produces the same folder name does nothing.
    ''' </summary>
    Private Function HandleCustomerNameChange() As Boolean
        Try
            ' Assigning the function name sets the default result, so any path that falls through
            ' returns True.
            HandleCustomerNameChange = True

            'Update the customers folder if needed
            If IXTETOR.Config.DocumentManagementEnabled Then
                'Get an originally formatted customer name
                Dim formattedOriginalCustomerName As String = IXTETOR.Helpers.SafeFilePath(IXTETOR.Customers.FormatCustomerName(_originalCustomer.Title, _originalCustomer.Company, _originalCustomer.FirstName, _originalCustomer.Surname))
                Dim formattedCustomerName As String = IXTETOR.Helpers.SafeFilePath(IXTETOR.Customers.FormatCustomerName(_customer.Title, _customer.Company, _customer.FirstName, _customer.Surname))

                If formattedOriginalCustomerName <> formattedCustomerName Then
                    ' The path is the document root, a Customers subfolder, then the name and
                    ' customer number joined by " - ". The root is used as given, with no
                    ' separator added before Customers.
                    Dim existingCustomerPath As String = $"{_userSettings.DmsRootPath}Customers\{formattedOriginalCustomerName} - {_originalCustomer.CustomerNo}"
                    If IO.Directory.Exists(existingCustomerPath) Then
                        ' Answering No still lets the save go ahead, and the folder keeps the old
                        ' name.
                        If MessageBox.Show("This customers name has been changed and they have a folder that carries their name." & vbNewLine & vbNewLine & "Would you like to rename their folder to match their new name?" & vbNewLine & vbNewLine & "If you choose Yes (recommended) their folder will be renamed and still accessible from Pelviria." & vbNewLine & vbNewLine & "If you choose No their folder will retain the old name and will no longer be accessible from Pelviria.", "Customer Folder Name change", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                            'Nothing to do
                            Return True
                        End If

                        'Rename the folder
                        Dim newCustomerPath As String = $"{formattedCustomerName} - {_customer.CustomerNo}"
                        Dim renamed As Boolean = False
                        ' Retries after each IO error until the rename succeeds or the user
                        ' chooses Cancel. RenameDirectory receives only the new folder name, so
                        ' the folder stays in the same parent.
                        Do While Not renamed
                            Try
                                FileIO.FileSystem.RenameDirectory(existingCustomerPath, newCustomerPath)
                                renamed = True
                                Return True
                            Catch ex As IO.IOException
                                'Ask if the operator wishes to close a file from the directory if it is open
                                If MessageBox.Show("Could not rename customer folder. This can happen if someone has files within the folder open in another application." & vbNewLine & vbNewLine & "Close any open files and retry.", "Cannot Rename Folder", MessageBoxButtons.RetryCancel, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.Cancel Then
                                    ' Cancel stops the save: the folder keeps its name and the
                                    ' database record is not updated.
                                    renamed = True
                                    Return False
                                End If
                            End Try
                        Loop
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any other exception also returns False and stops the save.
            MessageBox.Show("Error renaming customer folder." & vbNewLine & vbNewLine & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' There are three outcomes. A new customer is added and the method returns, leaving the close
    ''' to btnOk_Click. An edit with no entity changes and no points change closes without writing
    ''' anything. An edit with changes asks through a confirmation dialog whether to update this
    ''' record only or other orders and quotes too, then writes the data and moves points; active
    ''' customers also get history entries. Any Exit Sub before the end leaves _customerSaved false,
    ''' so the form stays open.
    ''' </summary>
    Private Sub UpdateCustomer()
        'Trim the whitespace out of the correct values
        txtFirstName.Text = txtFirstName.Text.Trim()
        txtSurname.Text = txtSurname.Text.Trim()
        txtCompany.Text = txtCompany.Text.Trim()

        ' Covers loyalty points, which are stored outside the entity and so never show in
        ' HasChanges.
        Dim _changes As Boolean = False

        'Check loyalty points
        If LoyaltyPointsEnabled = True Then
            If Not IsNumeric(txtLoyaltyPoints.Text) Then
                MessageBox.Show("Loyalty Points must be a valid number.", "Loyalty Points error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                TabControl1.SelectedTab = tpLoyalty
                txtLoyaltyPoints.Focus()
                txtLoyaltyPoints.SelectAll()
                Exit Sub
            Else
                If IsNumeric(txtLoyaltyPoints.Text) Then
                    ' Compared as text, so a stored 150 against a typed "150.0" counts as a
                    ' change. The numeric check further down then finds no difference and moves no
                    ' points.
                    If _originalLoyaltyPoints.ToString <> txtLoyaltyPoints.Text Then
                        _changes = True
                    End If
                End If
            End If
        End If

        If Reason = Globals.FormCreateReasons.fcrNew Then
            'Just add the new customer
            CustomerId = IXTETOR.Customers.Add(_customer, Nothing, True)
            _customerSaved = True
            Exit Sub
        Else
            'Only proceed if changes to details have been made, or loyalty points have changed
            If _customer.HasChanges Or _changes Then
                'Is the customer inactive?
                If Not If(_customer.Active, False) Then
                    ' A null Active flag counts as inactive. Inactive customers skip the folder
                    ' rename and the history entries that active customers get.
                    Dim editCustomerForm As New frmSaveCustomerDetailsFromOrder
                    editCustomerForm.CustomerHasOrders = IXTETOR.Customers.HasOrders(CustomerId, Nothing)
                    ' Cancelling the confirmation dialog writes nothing and keeps the form open.
                    If editCustomerForm.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub

                    ' Applying the change to other records builds a detached copy and sends it
                    ' through UpdateGroup, instead of saving through the tracking context.
                    If editCustomerForm.cbApplyToOtherOrdersAndQuotes.Checked Then
                        UpdateCustomerDetailsAllRecords()
                    Else
                        ' Saves the tracked entity through the same context that loaded it.
                        IXTETOR.Customers.Update(_customer, _ctx)
                    End If

                    ' The customer number is fetched here, after the update, for the points calls.
                    Dim customerNo As Integer = IXTETOR.Customers.CustomerNo(CustomerId, Nothing)

                    'Handle the loyalty points
                    If LoyaltyPointsEnabled Then
                        If IsNumeric(txtLoyaltyPoints.Text) Then
                            ' Only the difference moves points. From 12.5 to 20 the difference is
                            ' 7.5, which CInt rounds to 8, so 8 points are added. From 20 to 15 it
                            ' is -5, so 5 points are deducted. A difference of half a point or
                            ' less rounds to 0 and moves nothing.
                            If Convert.ToDouble(_originalLoyaltyPoints) <> CDbl(txtLoyaltyPoints.Text) Then
                                Dim diff As Integer = CInt(CDbl(txtLoyaltyPoints.Text) - Convert.ToDouble(_originalLoyaltyPoints))
                                If diff > 0 Then
                                    IXTETOR.Discount.LoyaltyPoints.Add(customerNo, diff, Nothing)
                                End If
                                If diff < 0 Then
                                    IXTETOR.Discount.LoyaltyPoints.DeductPoints(customerNo, (diff * -1), Nothing)
                                End If
                            End If
                        End If
                    End If
                Else
                    ' For active customers the number is read before the dialog, and the folder
                    ' rename runs before any write, so cancelling the rename stops the save.
                    Dim customerNo As Integer = IXTETOR.Customers.CustomerNo(CustomerId, Nothing)

                    Dim editCustomerForm As New frmSaveCustomerDetails
                    editCustomerForm.CustomerHasOrders = IXTETOR.Customers.HasOrders(CustomerId, Nothing)
                    If editCustomerForm.ShowDialog() <> DialogResult.OK Then Exit Sub

                    'Check for a customer name change, and sort out their DMS folder if configured
                    If Not HandleCustomerNameChange() Then Exit Sub

                    If editCustomerForm.cbApplyToOtherOrdersAndQuotes.Checked Then
                        UpdateCustomerDetailsAllRecords()
                    Else
                        IXTETOR.Customers.Update(_customer, _ctx)
                    End If

                    'Handle the loyalty points
                    If LoyaltyPointsEnabled Then
                        If IsNumeric(txtLoyaltyPoints.Text) Then
                            ' Same difference-and-rounding rule as in the inactive branch.
                            If Convert.ToDouble(_originalLoyaltyPoints) <> CDbl(txtLoyaltyPoints.Text) Then
                                Dim diff As Integer = CInt(CDbl(txtLoyaltyPoints.Text) - Convert.ToDouble(_originalLoyaltyPoints))
                                If diff > 0 Then
                                    IXTETOR.Discount.LoyaltyPoints.Add(customerNo, diff, Nothing)
                                End If
                                If diff < 0 Then
                                    IXTETOR.Discount.LoyaltyPoints.DeductPoints(customerNo, (diff * -1), Nothing)
                                End If
                            End If
                        End If
                    End If

                    ' Logs a general edit entry. The credit limit and trade account get their own
                    ' entries when they differ from the starting values.
                    IXTETOR.History.CustomerEvent(Globals.gCurrentUser.PelviriaUserId, "Customer Edited (backend)", 0, _customer.CustomerId, Nothing)

                    'History - credit limit change
                    Try
                        ' Value throws on a null field and the empty Catch swallows the exception,
                        ' so any entries after the failing read are skipped. A limit changed from
                        ' 500 to 750 is logged as "Credit limit changed from 500.00 to 750.00".
                        Dim newCreditLimit As Decimal = _customer.CreditLimit.Value
                        If _originalCreditLimit <> newCreditLimit Then
                            IXTETOR.History.CustomerEvent(Globals.gCurrentUser.PelviriaUserId, "Credit limit changed from " & Format(_originalCreditLimit, "0.00") & " to " & Format(newCreditLimit, "0.00"), 0, _customer.CustomerId, Nothing)
                        End If
                        Dim newTradeAccountStatus As Boolean = _customer.TradeAccount.Value
                        If _originalTradeAccountStatus <> newTradeAccountStatus Then
                            ' The Boolean values are concatenated as text, giving for example
                            ' "Trade account changed from False to True".
                            IXTETOR.History.CustomerEvent(Globals.gCurrentUser.PelviriaUserId, "Trade account changed from " & _originalTradeAccountStatus & " to " & newTradeAccountStatus, 0, _customer.CustomerId, Nothing)
                        End If
                        Dim newDefaultPaymentTermsId As Integer = _customer.DefaultPaymentTerms.Value
                    Catch ex As Exception

                    End Try
                End If
            End If
        End If
        ' Reached both for saved edits and for edits with nothing to save. Closing here ends the
        ' dialog, and btnOk_Click then also sets the OK result.
        _customerSaved = True
        Me.Close()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Checks the main email and then the delivery email, and an empty box passes. On the first bad
    ''' one it shows a message, switches to that tab, selects the text and returns False.
    ''' </summary>
    Private Function ValidateEmails() As Boolean
        If Me.txtEmail.Text <> "" Then
            If Not ValidateEmail(Me.txtEmail.Text) Then
                MessageBox.Show("Customer Email Address is incorrectly formatted.", "Customer Email Address Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                TabControl1.SelectedTab = tpCustomerDetails
                Me.txtEmail.Focus()
                Me.txtEmail.SelectAll()
                Return False
            End If
        End If

        If Me.txtDelEmail.Text <> "" Then
            If Not ValidateEmail(Me.txtDelEmail.Text) Then
                MessageBox.Show("Delivery Email Address is incorrectly formatted.", "Delivery Email Address Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                TabControl1.SelectedTab = tpDeliveryDetails
                Me.txtDelEmail.Focus()
                Me.txtDelEmail.SelectAll()
                Return False
            End If
        End If

        Return True
    End Function

    Private Function ValidateEmail(ByVal emailValue As String) As Boolean

        Dim regex As New System.Text.RegularExpressions.Regex("^(([a-zA-Z0-9_\-\.]+)@([a-zA-Z0-9_\-\.]+)\.([a-zA-Z]{2,5}){1,25})+([;.](([a-zA-Z0-9_\-\.]+)@([a-zA-Z0-9_\-\.]+)\.([a-zA-Z]{2,5}){1,25})+)*$")
        Return regex.IsMatch(emailValue)

    End Function

    ''' <summary>
    ''' Trims spaces and shows or clears a warning icon at the left of the box without blocking
    ''' focus; the blocking check runs on OK. ErrorProvider1.Clear removes every icon the provider
    ''' shows, including those on the other email and loyalty-points boxes.
    ''' </summary>
    Private Sub txtEmail_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEmail.Leave

        txtEmail.Text = txtEmail.Text.Trim(" "c)

        If txtEmail.Text <> "" Then
            If Not ValidateEmail(txtEmail.Text) Then
                ErrorProvider1.SetError(txtEmail, "")
                ErrorProvider1.SetIconAlignment(txtEmail, Windows.Forms.ErrorIconAlignment.MiddleLeft)
                ErrorProvider1.SetError(txtEmail, "Customer Email Address is incorrectly formatted.")
            Else
                ErrorProvider1.Clear()
            End If
        Else
            ErrorProvider1.SetError(txtEmail, "")
        End If
    End Sub

    ''' <summary>
    ''' Same as the main email handler, but for the delivery email box.
    ''' </summary>
    Private Sub txtDelEmail_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDelEmail.Leave

        txtDelEmail.Text = txtDelEmail.Text.Trim(" "c)

        If txtDelEmail.Text <> "" Then
            If Not ValidateEmail(txtDelEmail.Text) Then
                ErrorProvider1.SetError(txtDelEmail, "")
                ErrorProvider1.SetIconAlignment(txtDelEmail, Windows.Forms.ErrorIconAlignment.MiddleLeft)
                ErrorProvider1.SetError(txtDelEmail, "Delivery Email Address is incorrectly formatted.")
            Else
                ErrorProvider1.Clear()
            End If
        Else
            ErrorProvider1.SetError(txtDelEmail, "")
        End If
    End Sub

    ''' <summary>
    ''' Recalculates the available balance on each keystroke as the credit limit minus the current
    ''' debt: a limit of 500 with a debt of 120.5 shows 379.50. Non-numeric text shows ???, and a
    ''' new customer with CustomerId 0 gets no balance. Assigning the trimmed text raises
    ''' TextChanged again only when something was trimmed, and that second pass has nothing left to
    ''' trim.
    ''' </summary>
    Private Sub txtCreditLimit_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCreditLimit.TextChanged
        txtCreditLimit.Text = txtCreditLimit.Text.Trim(" "c)

        If Not IsNumeric(txtCreditLimit.Text) Then
            txtAvailableBalance.Text = "???"
        Else
            If CustomerId > 0 Then
                txtAvailableBalance.Text = Format(CDbl(txtCreditLimit.Text) - Convert.ToDouble(IXTETOR.Customers.Debt(_customer.CustomerNo.Value, Nothing)), "0.00")
            End If
        End If

    End Sub

    ''' <summary>
    ''' An empty box becomes 0.00 rather than an error. Text that Decimal.TryParse rejects sets
    ''' e.Cancel, which keeps focus in the box until it is corrected.
    ''' </summary>
    Private Sub txtCreditLimit_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtCreditLimit.Validating
        'Ensure credit limit is zero, if empty field.
        If txtCreditLimit.Text = String.Empty Then txtCreditLimit.Text = "0.00"

        Dim creditLimitText As String = Me.txtCreditLimit.Text
        Dim value As Decimal = 0
        Dim isValid As Boolean

        isValid = Decimal.TryParse(creditLimitText, value)

        If isValid = False Then
            MessageBox.Show("Credit Limit is not a valid amount.", "Invalid Credit Limit", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        End If
    End Sub

    Private Sub btnTelWork_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTelWork.Click
        DialNumber(txtTel1.Text)
    End Sub

    ''' <summary>
    ''' After confirmation, sends an HTTP GET to the configured prefix, the number and the suffix
    ''' joined with no encoding, and discards the response. An empty number does nothing, and any
    ''' failure is shown in a dialog.
    ''' </summary>
    Private Sub DialNumber(ByVal number As String)
        Try
            If String.IsNullOrEmpty(number) Then Exit Sub

            If MessageBox.Show("Are you sure you want to dial " & number & "?", "Confirm Dial Customer", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                Exit Sub
            End If

            Dim url As String = IXTETOR.Config.Customers.URLPrefix & number & IXTETOR.Config.Customers.URLSuffix
            ' Adds TLS 1.2 to the enabled protocols unless the process uses the system default.
            ' The setting applies to the whole process, so later requests also use it.
            If System.Net.ServicePointManager.SecurityProtocol <> System.Net.SecurityProtocolType.SystemDefault Then
                System.Net.ServicePointManager.SecurityProtocol = System.Net.ServicePointManager.SecurityProtocol Or System.Net.SecurityProtocolType.Tls12
            End If
            Dim webClient As New System.Net.WebClient
            webClient.DownloadString(url)
        Catch ex As Exception
            Globals.PelviriaDlg.Show("Could not dial the number specified." & vbNewLine & vbNewLine & $"ERROR: {IXTETOR.Exceptions.ToString(ex)}", "Could not dial number", MessageBoxButtons.OK, MessageBoxIcon.Error, "Phone dialler error dialogue", False, True, String.Empty, "")
        End Try
    End Sub

    Private Sub btnTelHome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTelHome.Click
        DialNumber(txtTel2.Text)
    End Sub

    Private Sub btnTelMobile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTelMobile.Click
        DialNumber(txtTel3.Text)
    End Sub

    Private Sub btnTelOther_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTelOther.Click
        DialNumber(txtOtherTel.Text)
    End Sub

    Private Sub btnDelTelephone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelTelephone.Click
        DialNumber(txtDelTelephone.Text)
    End Sub

    ''' <summary>
    ''' Opens the default mail handler through a mailto: link. An empty box does nothing.
    ''' </summary>
    Private Sub btnEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmail.Click
        Try
            If Me.txtEmail.Text = String.Empty Then Exit Sub
            'Create the process
            System.Diagnostics.Process.Start("mailto:" & Me.txtEmail.Text)

        Catch ex As Exception

            MessageBox.Show(ex.Message)

        End Try


    End Sub

    Private Sub btnDelEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelEmail.Click
        Try

            If Me.txtDelEmail.Text = String.Empty Then Exit Sub
            'Create the process
            System.Diagnostics.Process.Start("mailto:" & Me.txtDelEmail.Text)

        Catch ex As Exception

            MessageBox.Show(ex.Message)


        End Try
    End Sub

    Private Sub btnPostCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPostCode.Click
        LookupPostcode()
    End Sub

    Private Sub btnDeliveryPostcode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeliveryPostcode.Click
        LookupDeliveryPostcode()
    End Sub

    ''' <summary>
    ''' Pressing Enter in the postcode box runs the lookup.
    ''' </summary>
    Private Sub txtPostcode_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPostcode.KeyPress
        If e.KeyChar = Chr(13) Then LookupPostcode()
    End Sub

    ''' <summary>
    ''' After a confirmed lookup, writes the chosen address onto the entity rather than the text
    ''' boxes. The company is replaced only if the lookup returned one. The postcode is stored
    ''' upper-cased from what was typed, so "ab1 2cd" becomes "AB1 2CD".
    ''' </summary>
    Private Sub LookupPostcode()
        If String.IsNullOrEmpty(txtPostcode.Text) Then
            MessageBox.Show("Please enter a postcode to lookup.", "No Postcode Entered", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim postcodeLookupForm As New frmPostcodeLookup
        postcodeLookupForm.PostCode = txtPostcode.Text
        If postcodeLookupForm.ShowDialog = DialogResult.OK Then
            If Not String.IsNullOrEmpty(postcodeLookupForm.AddressDetails.CompanyName) Then
                _customer.Company = postcodeLookupForm.AddressDetails.CompanyName
            End If
            _customer.Address1 = postcodeLookupForm.AddressDetails.Address1
            _customer.Address2 = postcodeLookupForm.AddressDetails.Address2
            _customer.Address3 = postcodeLookupForm.AddressDetails.Address3
            _customer.Town = postcodeLookupForm.AddressDetails.Town
            _customer.County = postcodeLookupForm.AddressDetails.County
            _customer.Postcode = txtPostcode.Text.ToUpper
        End If
    End Sub

    ''' <summary>
    ''' Same as LookupPostcode, but fills the delivery fields.
    ''' </summary>
    Private Sub LookupDeliveryPostcode()
        If String.IsNullOrEmpty(txtDelPostcode.Text) Then
            MessageBox.Show("Please enter a postcode to lookup.", "No Postcode Entered", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim postcodeLookupForm As New frmPostcodeLookup
        postcodeLookupForm.PostCode = txtDelPostcode.Text
        If postcodeLookupForm.ShowDialog = DialogResult.OK Then
            If Not String.IsNullOrEmpty(postcodeLookupForm.AddressDetails.CompanyName) Then
                _customer.DelCompany = postcodeLookupForm.AddressDetails.CompanyName
            End If
            _customer.DelAddress1 = postcodeLookupForm.AddressDetails.Address1
            _customer.DelAddress2 = postcodeLookupForm.AddressDetails.Address2
            _customer.DelAddress3 = postcodeLookupForm.AddressDetails.Address3
            _customer.DelTown = postcodeLookupForm.AddressDetails.Town
            _customer.DelCounty = postcodeLookupForm.AddressDetails.County
            _customer.DelPostcode = txtDelPostcode.Text.ToUpper
        End If
    End Sub

    Private Sub txtDelPostcode_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDelPostcode.KeyPress
        If e.KeyChar = Chr(13) Then LookupDeliveryPostcode()
    End Sub

    ''' <summary>
    ''' Builds a fresh, untracked Customer from the edited one, replacing each null with a default:
    ''' empty text, -1 for the relationship and type ids, 0 for terms, limit and discount, and False
    ''' for flags. This copy goes to UpdateGroup without a context.
    ''' </summary>
    Private Sub UpdateCustomerDetailsAllRecords()
        Dim dbCustomer As New IXTETOR.db.Customer
        With dbCustomer
            .CustomerId = _customer.CustomerId
            .CustomerNo = _customer.CustomerNo
            .Title = If(_customer.Title, String.Empty)
            .FirstName = If(_customer.FirstName, String.Empty)
            .Surname = If(_customer.Surname, String.Empty)
            .Company = If(_customer.Company, String.Empty)
            .Department = If(_customer.Department, String.Empty)
            .JobTitle = If(_customer.JobTitle, String.Empty)
            .WorkTel = If(_customer.WorkTel, String.Empty)
            .HomeTel = If(_customer.HomeTel, String.Empty)
            .MobileTel = If(_customer.MobileTel, String.Empty)
            .OtherTel = If(_customer.OtherTel, String.Empty)
            .Fax = If(_customer.Fax, String.Empty)
            .Email = If(_customer.Email, String.Empty)
            .Address1 = If(_customer.Address1, String.Empty)
            .Address2 = If(_customer.Address2, String.Empty)
            .Address3 = If(_customer.Address3, String.Empty)
            .Town = If(_customer.Town, String.Empty)
            .County = If(_customer.County, String.Empty)
            .Postcode = If(_customer.Postcode, String.Empty)
            .Country = If(_customer.Country, String.Empty)
            .CustomerRelationshipId = If(_customer.CustomerRelationshipId, -1)
            .CustomerTypeId = If(_customer.CustomerTypeId, -1)
            .SubscribeToNewsletter = If(_customer.SubscribeToNewsletter, False)
            .DelTitle = If(_customer.DelTitle, "")
            .DelFirstname = If(_customer.DelFirstname, String.Empty)
            .DelSurname = If(_customer.DelSurname, String.Empty)
            .DelJobTitle = If(_customer.DelJobTitle, String.Empty)
            .DelDepartment = If(_customer.DelDepartment, String.Empty)
            .DelCompany = If(_customer.DelCompany, String.Empty)
            .DelTelephone = If(_customer.DelTelephone, String.Empty)
            .DelEmail = If(_customer.DelEmail, String.Empty)
            .DelAddress1 = If(_customer.DelAddress1, String.Empty)
            .DelAddress2 = If(_customer.DelAddress2, String.Empty)
            .DelAddress3 = If(_customer.DelAddress3, String.Empty)
            .DelTown = If(_customer.DelTown, String.Empty)
            .DelCounty = If(_customer.DelCounty, String.Empty)
            .DelPostcode = If(_customer.DelPostcode, String.Empty)
            .DelCountry = If(_customer.DelCountry, String.Empty)
            .DefaultPaymentTerms = If(_customer.DefaultPaymentTerms, 0)
            .CreditLimit = If(_customer.CreditLimit, 0D)
            .DiscountPercentage = If(_customer.DiscountPercentage, 0D)
            .TradeAccount = If(_customer.TradeAccount, False)
            .Notes = If(_customer.Notes, String.Empty)
            .Active = If(_customer.Active, False)
            .OnStop = If(_customer.OnStop, False)
        End With

        IXTETOR.Customers.UpdateGroup(dbCustomer, Nothing)
    End Sub

    ''' <summary>
    ''' Resets the card list to a single left-aligned column, 390 pixels wide, for card numbers.
    ''' Enum.Parse of "Left" gives the same value as HorizontalAlignment.Left.
    ''' </summary>
    Private Sub CreatListViewColumns()
        Dim alignment As Windows.Forms.HorizontalAlignment
        lvLoyaltyCards.Columns.Clear()

        alignment = CInt([Enum].Parse(GetType(System.Windows.Forms.HorizontalAlignment), "Left", True))
        lvLoyaltyCards.Columns.Add("ID Card Number", 390, alignment)
    End Sub

    ''' <summary>
    ''' Reloads the card list for a customer number from scratch, in details view with one
    ''' selectable row at a time. Rows alternate pale green and white, starting with pale green.
    ''' Each item's Tag keeps the card number, which the remove button reads back.
    ''' </summary>
    Private Sub PopulateLoyaltyCards(customerNo As Integer)
        Dim pfiItem As ListViewItem
        lvLoyaltyCards.FullRowSelect = True
        lvLoyaltyCards.GridLines = True
        lvLoyaltyCards.MultiSelect = False
        lvLoyaltyCards.UseCompatibleStateImageBehavior = False
        lvLoyaltyCards.View = System.Windows.Forms.View.Details
        lvLoyaltyCards.ListViewItemSorter = Nothing
        lvLoyaltyCards.Items.Clear()

        Dim loyaltyCardNumbers As List(Of IXTETOR.db.LoyaltyCard) = IXTETOR.Discount.LoyaltyPoints.Cards.List(customerNo, Nothing)
        Dim colourAlternate As Boolean = True
        ' BeginUpdate and EndUpdate stop the list redrawing while rows are added.
        lvLoyaltyCards.BeginUpdate()
        For Each card As IXTETOR.db.LoyaltyCard In loyaltyCardNumbers
            pfiItem = New ListViewItem
            If colourAlternate Then
                pfiItem.BackColor = Color.FromArgb(240, 255, 240)
            Else
                pfiItem.BackColor = Color.White
            End If
            colourAlternate = Not (colourAlternate)

            pfiItem.Text = card.LoyaltyCardNo
            pfiItem.Name = "LoyaltyCardNo"
            pfiItem.Tag = card.LoyaltyCardNo

            lvLoyaltyCards.Items.Add(pfiItem)
        Next
        lvLoyaltyCards.EndUpdate()
    End Sub

    ''' <summary>
    ''' Reads the customer's available points and records them as the starting value UpdateCustomer
    ''' compares against. It shows their money value as points times point value, then fills the
    ''' card list. An error is reported and can leave the tab only partly filled.
    ''' </summary>
    Public Sub PopulateLoyaltyScheme()
        Try
            Cursor = Cursors.WaitCursor
            Dim currentCustomerNo As Integer = IXTETOR.Customers.CustomerNo(CustomerId, Nothing)

            'Fetch the loyalty point value
            _pointValue = IXTETOR.Config.DiscountLoyaltyPointsEarnValue

            'Get available points
            Dim pointsAvailable As Decimal = IXTETOR.Discount.LoyaltyPoints.AvailableLoyaltyPoints(currentCustomerNo, Nothing)
            _originalLoyaltyPoints = pointsAvailable
            txtLoyaltyPoints.Text = CStr(pointsAvailable)
            txtLoyaltyPoints.Enabled = True

            'Display value of this (based on points value)
            lblLoyaltyPointsValue.Text = CStr(pointsAvailable * _pointValue)

            PopulateLoyaltyCards(currentCustomerNo)
        Catch ex As Exception
            MessageBox.Show("Could not build list of customer ID cards - " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Needs loyalty points switched on and a saved customer with a positive CustomerId. An empty
    ''' result from Cards.Add is taken to mean the card number is already in use, and the list is
    ''' not refreshed.
    ''' </summary>
    Private Sub btnLoyaltyCardAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoyaltyCardAdd.Click
        Try
            'Cannot add a loyalty card if the loyalty points system is not enabled.
            If LoyaltyPointsEnabled = False Then Exit Sub
            'Need to know the ID of a customer when linking them to a loyalty card.
            'If the form is in NEW mode and the customer has not been saved then we cannot add a loyalty card.
            If CustomerId <= 0 Then
                MessageBox.Show("Please save your customer before adding a loyalty card.", "Save Customer", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Dim formCustomerIDCard As New frmDiscountLoyaltyPointsAddCustomerCard
            If formCustomerIDCard.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                ' Exit Try leaves the block without adding a card.
                Exit Try
            End If
            Dim customerNo As Integer = IXTETOR.Customers.CustomerNo(CustomerId, Nothing)
            'Add the ID card
            Dim addedCardNo As String = IXTETOR.Discount.LoyaltyPoints.Cards.Add(formCustomerIDCard.CardNo, customerNo, Nothing)
            'Did the addition fail?
            If String.IsNullOrEmpty(addedCardNo) Then
                MessageBox.Show("Customer Loyalty Card Number already exists", "Cannot Add Loyalty Card Number", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            PopulateLoyaltyCards(customerNo)
        Catch ex As Exception
            MessageBox.Show("Could not add customer ID card - " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' After confirmation, deletes the selected card using the number held in its Tag, then reloads
    ''' the list. MultiSelect is off, so at most one item is selected.
    ''' </summary>
    Private Sub btnLoyaltyCardRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoyaltyCardRemove.Click
        Try
            If lvLoyaltyCards.SelectedItems.Count = 0 Then
                MessageBox.Show("Please select a customer ID card to delete.", "No Selection", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            If MessageBox.Show("Are you sure you wish to delete customer ID card '" & lvLoyaltyCards.SelectedItems(0).Tag & "'", "Confirm", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                Exit Sub
            End If

            IXTETOR.Discount.LoyaltyPoints.Cards.Delete(CStr(lvLoyaltyCards.SelectedItems(0).Tag), Nothing)
            Dim currentCustomerNo As Integer = IXTETOR.Customers.CustomerNo(CustomerId, Nothing)
            PopulateLoyaltyCards(currentCustomerNo)
        Catch ex As Exception
            MessageBox.Show("Could not delete customer ID card - " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Trims the text and flags non-numeric input with an icon. The value is only enforced when OK
    ''' is clicked.
    ''' </summary>
    Private Sub txtLoyaltyPoints_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLoyaltyPoints.Leave
        txtLoyaltyPoints.Text = txtLoyaltyPoints.Text.Trim(" "c)

        If Not IsNumeric(txtLoyaltyPoints.Text) Then
            ErrorProvider1.SetError(txtLoyaltyPoints, "")
            ErrorProvider1.SetIconAlignment(txtLoyaltyPoints, Windows.Forms.ErrorIconAlignment.MiddleLeft)
            ErrorProvider1.SetError(txtLoyaltyPoints, "Customer loyalty points must be a number.")
        Else
            ErrorProvider1.SetError(txtLoyaltyPoints, "")
        End If


    End Sub

    ''' <summary>
    ''' Copies the current text of the main contact and address boxes into the entity's delivery
    ''' fields, using the work phone as the delivery phone. It reads the boxes, so it copies what is
    ''' on screen.
    ''' </summary>
    Private Sub btnCopyToDelivery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyToDelivery.Click
        _customer.DelTitle = txtTitle.Text
        _customer.DelFirstname = txtFirstName.Text
        _customer.DelSurname = txtSurname.Text

        _customer.DelAddress1 = txtAddress1.Text
        _customer.DelAddress2 = txtAddress2.Text
        _customer.DelAddress3 = txtAddress3.Text
        _customer.DelTown = txtTown.Text
        _customer.DelCounty = txtCounty.Text
        _customer.DelPostcode = txtPostcode.Text
        _customer.DelCountry = txtCountry.Text

        _customer.DelTelephone = txtTel1.Text
        _customer.DelEmail = txtEmail.Text

        _customer.DelJobTitle = txtJobTitle.Text
        _customer.DelDepartment = txtDepartment.Text
        _customer.DelCompany = txtCompany.Text
    End Sub

    ''' <summary>
    ''' Sets the Cancel result and closes without saving; the entity changes are simply dropped.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Enter can fire when the page is not the selected one, so the handler acts only when the
    ''' history page is current. The report view is created once and hosted in the element host. For
    ''' a new customer (CustomerId 0) no customer number is set on the view.
    ''' </summary>
    Private Sub tpHistory_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tpHistory.Enter
        Try
            If Me.TabControl1.SelectedTab IsNot Me.tpHistory Then Exit Sub

            If ProductReportView Is Nothing Then
                Dim factory = Pro.WPF.IoC.Container.Resolve(Of Pro.WPF.Views.ViewFactory.IViewFactory)()
                ProductReportView = factory.CreateProductSalesReportView(0, [Shared].View.Views.CustomerForm)
                ProductHistoryElementHost.Child = ProductReportView
            End If

            If CustomerId = 0 Then
                Return
            End If

            ProductReportView.PublicViewModel.SetPrivateKey(IXTETOR.Customers.CustomerNo(CustomerId, Nothing))
        Catch ex As Exception
            MessageBox.Show("Could not load product history", "Load Failed", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub txtAddress1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddress1.Leave
        Me.txtAddress1.Text = Me.txtAddress1.Text.Trim(" "c)
    End Sub

    Private Sub txtAddress2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddress2.Leave
        Me.txtAddress2.Text = Me.txtAddress2.Text.Trim(" "c)
    End Sub

    Private Sub txtAddress3_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddress3.Leave
        Me.txtAddress3.Text = Me.txtAddress3.Text.Trim(" "c)
    End Sub

    Private Sub txtCompany_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCompany.Leave
        Me.txtCompany.Text = Me.txtCompany.Text.Trim(" "c)
    End Sub

    Private Sub txtCountry_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCountry.Leave
        Me.txtCountry.Text = Me.txtCountry.Text.Trim(" "c)
    End Sub

    Private Sub txtCounty_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCounty.Leave
        Me.txtCounty.Text = Me.txtCounty.Text.Trim(" "c)
    End Sub

    Private Sub txtDelAddress1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDelAddress1.Leave
        Me.txtDelAddress1.Text = Me.txtDelAddress1.Text.Trim(" "c)
    End Sub

    Private Sub txtDelAddress2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDelAddress2.Leave
        Me.txtDelAddress2.Text = Me.txtDelAddress2.Text.Trim(" "c)
    End Sub
    Private Sub txtDelAddress3_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDelAddress3.Leave
        Me.txtDelAddress3.Text = Me.txtDelAddress3.Text.Trim(" "c)
    End Sub
    Private Sub txtDelCompany_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDelCompany.Leave
        Me.txtDelCompany.Text = Me.txtDelCompany.Text.Trim(" "c)
    End Sub
    Private Sub txtDelCountry_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDelCountry.Leave
        Me.txtDelCountry.Text = Me.txtDelCountry.Text.Trim(" "c)
    End Sub
    Private Sub txtDelDepartment_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDelDepartment.Leave
        Me.txtDelDepartment.Text = Me.txtDelDepartment.Text.Trim(" "c)
    End Sub
    Private Sub txtDelFirstName_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDelFirstName.Leave
        Me.txtDelFirstName.Text = Me.txtDelFirstName.Text.Trim(" "c)
    End Sub
    Private Sub txtDelJobTitle_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDelJobTitle.Leave
        Me.txtDelJobTitle.Text = Me.txtDelJobTitle.Text.Trim(" "c)
    End Sub
    Private Sub txtDelPostcode_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDelPostcode.Leave
        Me.txtDelPostcode.Text = Me.txtDelPostcode.Text.Trim(" "c)
    End Sub
    Private Sub txtDelSurname_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDelSurname.Leave
        Me.txtDelSurname.Text = Me.txtDelSurname.Text.Trim(" "c)
    End Sub
    Private Sub txtDelTelephone_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDelTelephone.Leave
        Me.txtDelTelephone.Text = Me.txtDelTelephone.Text.Trim(" "c)
    End Sub
    Private Sub txtDelTitle_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDelTitle.Leave
        Me.txtDelTitle.Text = txtDelTitle.Text.Trim(" "c)
    End Sub
    Private Sub txtDelTown_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDelTown.Leave
        Me.txtDelTown.Text = Me.txtDelTown.Text.Trim(" "c)
    End Sub
    Private Sub txtDepartment_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDepartment.Leave
        Me.txtDepartment.Text = Me.txtDepartment.Text.Trim(" "c)
    End Sub
    Private Sub txtFax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFax.Leave
        Me.txtFax.Text = Me.txtFax.Text.Trim(" "c)
    End Sub
    Private Sub txtFirstName_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFirstName.Leave
        Me.txtFirstName.Text = Me.txtFirstName.Text.Trim(" "c)
    End Sub
    Private Sub txtJobTitle_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtJobTitle.Leave
        Me.txtJobTitle.Text = Me.txtJobTitle.Text.Trim(" "c)
    End Sub
    Private Sub txtOtherTel_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOtherTel.Leave
        Me.txtOtherTel.Text = Me.txtOtherTel.Text.Trim(" "c)
    End Sub
    Private Sub txtPostcode_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPostcode.Leave
        Me.txtPostcode.Text = Me.txtPostcode.Text.Trim(" "c)
    End Sub
    Private Sub txtSurname_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSurname.Leave
        Me.txtSurname.Text = Me.txtSurname.Text.Trim(" "c)
    End Sub
    Private Sub txtTel1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTel1.Leave
        Me.txtTel1.Text = Me.txtTel1.Text.Trim(" "c)
    End Sub
    Private Sub txtTel2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTel2.Leave
        Me.txtTel2.Text = Me.txtTel2.Text.Trim(" "c)
    End Sub
    Private Sub txtTel3_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTel3.Leave
        Me.txtTel3.Text = Me.txtTel3.Text.Trim(" "c)
    End Sub
    Private Sub txtTitle_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTitle.Leave
        Me.txtTitle.Text = Me.txtTitle.Text.Trim(" "c)
    End Sub
    Private Sub txtTown_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTown.Leave
        Me.txtTown.Text = Me.txtTown.Text.Trim(" "c)
    End Sub
    Private Sub txtDelCounty_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDelCounty.Leave
        Me.txtDelCounty.Text = Me.txtDelCounty.Text.Trim(" "c)
    End Sub
    ''' <summary>
    ''' Updates the money value as points are typed, formatted to two decimals: 150 points at a
    ''' point value of 0.05 shows 7.50. Text that can't be parsed shows "?", and any other exception
    ''' is ignored.
    ''' </summary>
    Private Sub txtLoyaltyPoints_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtLoyaltyPoints.KeyUp
        Try
            Dim result As Double
            Dim sourceValue As String = txtLoyaltyPoints.Text
            Dim numericOK As Boolean

            numericOK = Double.TryParse(sourceValue, result)
            If numericOK Then
                lblLoyaltyPointsValue.Text = String.Format("{0:f2}", CDbl(txtLoyaltyPoints.Text) * Convert.ToDouble(_pointValue))
            Else
                lblLoyaltyPointsValue.Text = "?"
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the page becomes visible and explains why it can't be edited, either because the
    ''' feature is off or because the customer is new. Load disables the page in both cases.
    ''' </summary>
    Private Sub tpLoyalty_VisibleChanged(sender As Object, e As EventArgs) Handles tpLoyalty.VisibleChanged
        If tpLoyalty.Visible = True Then
            If Not (LoyaltyPointsEnabled) Then
                MessageBox.Show("Loyalty Points are not currently enabled." & vbNewLine & vbNewLine & "You can enable the Loyalty Points system via the Tools->Options menu.", "Loyalty Points Not Enabled", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If Reason = Globals.FormCreateReasons.fcrNew Then
                MessageBox.Show("Because this is a new customer, you will need to click OK to save their details, and re-open them before you can edit their loyalty points.", "Save Changes to New Customer", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves the window location, size and state and marks them as saved, so RestoreWindowPosition
    ''' uses them next time. This runs on every close, including Cancel.
    ''' </summary>
    Private Sub CustomerDetailsForm_Closed(sender As Object, e As EventArgs) Handles Me.Closed

        My.Settings.CustomerDetailsFormWindowLocation = Me.Location
        My.Settings.CustomerDetailsFormWindowSize = Me.Size
        My.Settings.CustomerDetailsFormSavedForFirstTime = True
        My.Settings.CustomerDetailsFormWindowState = Me.WindowState
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Rescales only after the form has been shown. Earlier changes are left to the base form's
    ''' initial handling.
    ''' </summary>
    Private Sub CustomerDetailsForm_DpiChanged(sender As Object, e As DpiChangedEventArgs) Handles Me.DpiChanged
        Pro.WPF.ViewModels.Debugging.Tracer.Log("CustomerDetailsForm_DpiChanged()")
        Pro.WPF.ViewModels.Debugging.Tracer.Log(String.Format("   Old DPI:{0}, New DPI:{1}", e.DeviceDpiOld, e.DeviceDpiNew))

        If _formShown Then
            Pro.WPF.ViewModels.Debugging.Tracer.Log("   _formShown is true - DoDpiScaling()")
            DoDpiScaling(e.DeviceDpiOld, e.DeviceDpiNew)
        End If
    End Sub

    ''' <summary>
    ''' The old-to-new ratio is used only for the trace log; for example, 96 to 144 DPI gives 1.5.
    ''' The method forces a layout pass and queues AfterDpiChange through BeginInvoke, so it runs
    ''' after the current message has been handled.
    ''' </summary>
    Protected Overrides Sub DoDpiScaling(oldDpiScaling As Integer, newDpiScaling As Integer)
        Pro.WPF.ViewModels.Debugging.Tracer.Log("DoDpiScaling()")
        Pro.WPF.ViewModels.Debugging.Tracer.Log(String.Format("   Old DPI:{0}, New DPI:{1}", oldDpiScaling, newDpiScaling))

        Dim scalingFactor As Single = CSng(newDpiScaling / oldDpiScaling)
        Pro.WPF.ViewModels.Debugging.Tracer.Log(String.Format("   scalingFactor:{0}", scalingFactor))

        Me.PerformLayout() 'resets screen size
        Me.BeginInvoke(New Action(AddressOf AfterDpiChange))
    End Sub

    ''' <summary>
    ''' Only writes a trace entry.
    ''' </summary>
    Protected Overrides Sub AfterDpiChange()
        Pro.WPF.ViewModels.Debugging.Tracer.Log("AfterDpiChange()")
    End Sub

    ''' <summary>
    ''' Gives the control the tab control's font and keeps only whether it was bold. Italic,
    ''' underline and other styles are dropped.
    ''' </summary>
    Protected Overrides Sub ReplaceFont(ctrl As Control)
        If ctrl.Font.Bold Then
            Dim f As Font = New Font(TabControl1.Font, FontStyle.Bold)
            ctrl.Font = f
        Else
            Dim f As Font = New Font(TabControl1.Font, FontStyle.Regular)
            ctrl.Font = f
        End If
    End Sub

End Class
End Namespace
