''' <summary>
''' Shows one customer record for adding or editing, and binds each input control to a single
''' Customer entity so that edits land directly on that entity. Load fills the three lookup lists
''' and applies the permission and option switches. It then either loads the customer through a
''' tracking context and records its starting values, or builds a new entity with defaults, and only
''' after that binds the controls. On OK, UpdateCustomer compares the entity with those starting
''' values to decide what to write: a new record, a single or group update, loyalty point
''' adjustments, a renamed document folder and history entries. Side tabs manage loyalty cards and
''' an embedded product history window, and buttons dial numbers, open mail and look up postcodes.
''' </summary>
Public Class frmCustomerDetails

    ''' <summary>
    ''' Tracking context opened in Load and reused by InitialiseEdit to fetch the customer. The same
    ''' context is later passed to Customers.Update, so the entity is saved through the context that
    ''' loaded it.
    ''' </summary>
    Private ctx As IXTETOR.db.PelviriaEntities

    ''' <summary>
    ''' ProductReportForm displays the 'history' tab. This form provides a tab inside customer information that lists all products the customer
    ''' has ever been invoiced for.
    ''' </summary>
    ''' <remarks></remarks>
    Private ProductReportForm As frmProductSalesReportWindow = Nothing

    ''' <summary>
    ''' Zero for a customer that has not been saved yet. Several handlers test it with &gt; 0 or
    ''' &lt;= 0 to tell a saved customer from a new one. A new customer receives its value from the
    ''' result of Customers.Add.
    ''' </summary>
    Dim _CustomerId As Integer

    ''' <summary>
    ''' Selects between the add and edit paths in Load and UpdateCustomer. The caller must set it
    ''' before the form loads.
    ''' </summary>
    Private _Reason As FormCreateReasons

    ''' <summary>
    ''' Starting values captured in edit mode. UpdateCustomer compares them with the edited values
    ''' to write history entries and to work out the loyalty point difference. In add mode they stay
    ''' at these defaults.
    ''' </summary>
    Private _OriginalTradeAccountStatus As Boolean = False
    Private _OriginalCreditLimit As Decimal = 0
    Private _OriginalPaymentTerms As Integer = 0
    Private _OriginalLoyaltyPoints As Decimal = 0
    ''' <summary>
    ''' Set only once UpdateCustomer has finished a save. btnOk_Click reads it to decide whether to
    ''' return OK, so a cancelled save dialog keeps the form open.
    ''' </summary>
    Private _CustomerSaved As Boolean = False

    ''' <summary>
    ''' The entity every control is bound to. Postcode lookups and the copy-to-delivery button write
    ''' into it directly instead of into the text boxes.
    ''' </summary>
    Private Customer As IXTETOR.db.Customer = Nothing
    ''' <summary>
    ''' Detached copy of the customer as it was loaded. HandleCustomerNameChange uses it to rebuild
    ''' the old folder name. It is only filled in edit mode.
    ''' </summary>
    Private OriginalCustomer As IXTETOR.db.Customer = Nothing
    Private CustomerRelationships As List(Of IXTETOR.db.CustomerRelationship) = Nothing
    Private CustomerTypes As List(Of IXTETOR.Customers.Types.CustomerTypesList) = Nothing
    Private PaymentTerms As List(Of IXTETOR.db.PaymentTerm) = Nothing

    ''' <summary>
    ''' Set by the caller before showing the form. Load and UpdateCustomer branch on it.
    ''' </summary>
    Public Property reason() As FormCreateReasons
        Get
            Return _Reason
        End Get
        Set(ByVal Value As FormCreateReasons)
            _Reason = Value
        End Set
    End Property

    ''' <summary>
    ''' For an edit, this must hold the customer's id before Load runs. After a new customer is
    ''' added, it holds the id returned by the add.
    ''' </summary>
    Public Property CustomerId() As Integer
        Get
            Return _CustomerId
        End Get
        Set(ByVal value As Integer)
            _CustomerId = value
        End Set
    End Property

#Region "Bind Controls"
    ''' <summary>
    ''' Binds one property of the control to the named member of Source, with formatting enabled so
    ''' nullable and numeric values convert to and from text. Text boxes bind Text, check boxes bind
    ''' Checked and combo boxes bind SelectedValue. Any other control type gets no binding and no
    ''' error.
    ''' </summary>
    Private Sub BindControl(ByVal Source As Object, ByVal Control As Control, ByVal BindToSourceValue As String)

        Dim BindControlProperty As String = String.Empty

        ' Select action
        Select Case True
            Case TypeOf (Control) Is TextBox
                BindControlProperty = "Text"
            Case TypeOf (Control) Is CheckBox
                BindControlProperty = "Checked"
            Case TypeOf (Control) Is ComboBox
                BindControlProperty = "SelectedValue"
            Case Else
                'Nothing to do for other control types
        End Select

        ' Add binding
        If Not BindControlProperty = String.Empty Then
            Control.DataBindings.Add(New Binding(BindControlProperty, Source, BindToSourceValue, True))
        End If
    End Sub
#End Region 'Bind Controls

    ''' <summary>
    ''' Must run after Customer has been assigned by InitialiseNew or InitialiseEdit, because each
    ''' binding captures the entity instance current at that moment. The combo boxes are filled
    ''' earlier in Load, so their bound SelectedValue has items to match.
    ''' </summary>
    Private Sub BindControls()

        BindControl(Customer, txtTitle, PropName(Of String)(Function() Customer.Title))
        BindControl(Customer, txtFirstName, PropName(Of String)(Function() Customer.FirstName))
        BindControl(Customer, txtSurname, PropName(Of String)(Function() Customer.Surname))
        BindControl(Customer, txtJobTitle, PropName(Of String)(Function() Customer.JobTitle))
        BindControl(Customer, txtDepartment, PropName(Of String)(Function() Customer.Department))
        BindControl(Customer, txtCompany, PropName(Of String)(Function() Customer.Company))
        BindControl(Customer, txtTel1, PropName(Of String)(Function() Customer.WorkTel))
        BindControl(Customer, txtTel2, PropName(Of String)(Function() Customer.HomeTel))
        BindControl(Customer, txtTel3, PropName(Of String)(Function() Customer.MobileTel))
        BindControl(Customer, txtOtherTel, PropName(Of String)(Function() Customer.OtherTel))
        BindControl(Customer, txtAddress1, PropName(Of String)(Function() Customer.Address1))
        BindControl(Customer, txtAddress2, PropName(Of String)(Function() Customer.Address2))
        BindControl(Customer, txtAddress3, PropName(Of String)(Function() Customer.Address3))
        BindControl(Customer, txtTown, PropName(Of String)(Function() Customer.Town))
        BindControl(Customer, txtCounty, PropName(Of String)(Function() Customer.County))
        BindControl(Customer, txtPostcode, PropName(Of String)(Function() Customer.Postcode))
        BindControl(Customer, txtCountry, PropName(Of String)(Function() Customer.Country))
        BindControl(Customer, txtFax, PropName(Of String)(Function() Customer.Fax))
        BindControl(Customer, txtEmail, PropName(Of String)(Function() Customer.Email))
        BindControl(Customer, cbSubscribeNewsletter, PropName(Of Boolean?)(Function() Customer.SubscribeToNewsletter))
        BindControl(Customer, ddlType, PropName(Of Integer?)(Function() Customer.CustomerTypeId))
        BindControl(Customer, ddlRelationship, PropName(Of Integer?)(Function() Customer.CustomerRelationshipId))


        BindControl(Customer, txtDelTitle, PropName(Of String)(Function() Customer.DelTitle))
        BindControl(Customer, txtDelFirstName, PropName(Of String)(Function() Customer.DelFirstname))
        BindControl(Customer, txtDelSurname, PropName(Of String)(Function() Customer.DelSurname))
        BindControl(Customer, txtDelJobTitle, PropName(Of String)(Function() Customer.DelJobTitle))
        BindControl(Customer, txtDelDepartment, PropName(Of String)(Function() Customer.DelDepartment))
        BindControl(Customer, txtDelCompany, PropName(Of String)(Function() Customer.DelCompany))
        BindControl(Customer, txtDelTelephone, PropName(Of String)(Function() Customer.DelTelephone))
        BindControl(Customer, txtDelAddress1, PropName(Of String)(Function() Customer.DelAddress1))
        BindControl(Customer, txtDelAddress2, PropName(Of String)(Function() Customer.DelAddress2))
        BindControl(Customer, txtDelAddress3, PropName(Of String)(Function() Customer.DelAddress3))
        BindControl(Customer, txtDelTown, PropName(Of String)(Function() Customer.DelTown))
        BindControl(Customer, txtDelCounty, PropName(Of String)(Function() Customer.DelCounty))
        BindControl(Customer, txtDelPostcode, PropName(Of String)(Function() Customer.DelPostcode))
        BindControl(Customer, txtDelCountry, PropName(Of String)(Function() Customer.DelCountry))
        BindControl(Customer, txtDelEmail, PropName(Of String)(Function() Customer.DelEmail))

        BindControl(Customer, ddlPaymentTerms, PropName(Of Integer?)(Function() Customer.DefaultPaymentTerms))
        BindControl(Customer, txtCreditLimit, PropName(Of Decimal?)(Function() Customer.CreditLimit))
        BindControl(Customer, cbTradeAccount, PropName(Of Boolean?)(Function() Customer.TradeAccount))
        BindControl(Customer, txtNotes, PropName(Of String)(Function() Customer.Notes))

    End Sub

    ''' <summary>
    ''' Builds an unsaved customer with defaults: the first payment term in the list, a zero credit
    ''' limit, no trade account, the configured relationship and type, and active status.
    ''' PopulatePaymentTerms must run first, because Item(0) throws when PaymentTerms is empty or
    ''' Nothing.
    ''' </summary>
    Private Sub InitialiseNew()

        Customer = New IXTETOR.db.Customer
        Customer.DefaultPaymentTerms = PaymentTerms.Item(0).PaymentTermsId
        Customer.CreditLimit = New Decimal(0)
        Customer.TradeAccount = False
        Customer.CustomerRelationshipId = IXTETOR.Config.Customers.DefaultRelationship
        Customer.CustomerTypeId = IXTETOR.Config.Customers.DefaultType
        Customer.Active = True

    End Sub

    Private Sub InitialiseEdit()

        ' Load has normally opened the context already, so this only opens one when the method is
        ' reached without it.
        If ctx Is Nothing Then ctx = IXTETOR.RenvaTraConnector.ContextWithTracking()

        Customer = IXTETOR.Customers.Customer(CustomerId, ctx)
        ' Clearing the change tracking here means HasChanges in UpdateCustomer reflects only edits
        ' made on this form.
        Customer.ClearChanges()

        ' The copy keeps the old name fields for the folder rename check. The two captured values
        ' feed the credit limit and trade account history entries written after a save.
        OriginalCustomer = IXTETOR.Helpers.CopyEntity(Customer, New IXTETOR.db.Customer)
        _OriginalCreditLimit = Customer.CreditLimit.GetValueOrDefault
        _OriginalTradeAccountStatus = Customer.TradeAccount.GetValueOrDefault

        ' PopulateLoyaltyScheme also records the starting loyalty points that UpdateCustomer
        ' compares against.
        CreatListViewColumns()
        PopulateLoyaltyScheme()

    End Sub

    ''' <summary>
    ''' Fills the payment terms list. ValueMember and DisplayMember take their member names from
    ''' PropName, applied to the first item's properties. The first term is selected, which matches
    ''' the default given to a new customer.
    ''' </summary>
    Private Sub PopulatePaymentTerms()
        PaymentTerms = IXTETOR.Payments.Terms.List
        ddlPaymentTerms.DataSource = PaymentTerms
        ddlPaymentTerms.ValueMember = PropName(Of Integer)(Function() PaymentTerms.Item(0).PaymentTermsId)
        ddlPaymentTerms.DisplayMember = PropName(Of String)(Function() PaymentTerms.Item(0).Description)

        ddlPaymentTerms.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Fills the relationship list and preselects the configured default relationship. For an
    ''' edited customer, the binding set up later replaces this with the customer's own value.
    ''' </summary>
    Private Sub PopulateCustomerRelationships()
        CustomerRelationships = IXTETOR.Customers.Relationships.List
        ddlRelationship.DataSource = CustomerRelationships
        ddlRelationship.ValueMember = PropName(Of Integer)(Function() CustomerRelationships.Item(0).CustomerRelationshipId)
        ddlRelationship.DisplayMember = PropName(Of String)(Function() CustomerRelationships.Item(0).Description)

        ddlRelationship.SelectedValue = IXTETOR.Config.Customers.DefaultRelationship
    End Sub

    ''' <summary>
    ''' Fills the customer type list and preselects the configured default type. The customer's own
    ''' value replaces it once the bindings are added.
    ''' </summary>
    Private Sub PopulateCustomerTypes()
        CustomerTypes = IXTETOR.Customers.Types.List
        ddlType.DataSource = CustomerTypes
        ddlType.ValueMember = PropName(Of Integer)(Function() CustomerTypes.Item(0).CustomerTypeId)
        ddlType.DisplayMember = PropName(Of String)(Function() CustomerTypes.Item(0).Description)

        ddlType.SelectedValue = IXTETOR.Config.Customers.DefaultType
    End Sub

    ''' <summary>
    ''' The account tab is usable only when the current user holds the named permission. Otherwise
    ''' the whole tab and its controls are disabled.
    ''' </summary>
    Private Sub InitPermissions()
        If IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_MODIFY_CUSTOMER_ACCOUNT") Then
            tpAccount.Enabled = True
        Else
            tpAccount.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Enables both postcode lookup buttons, or disables them and explains why in the tooltip,
    ''' according to the lookup option.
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
    ''' Order matters here. The lookup lists come first, then the entity is created or loaded, and
    ''' the bindings come last. Any exception aborts the remaining steps and is reported in a single
    ''' message.
    ''' </summary>
    Private Sub frmCustomerDetails_Load(sender As Object, e As EventArgs) Handles Me.Load

        Try

            PopulateCustomerRelationships()
            PopulateCustomerTypes()
            PopulatePaymentTerms()
            InitPermissions()
            InitPostcodeLookup()

            ' Opened before the edit and add branch, so InitialiseEdit finds a context already
            ' present.
            ctx = IXTETOR.RenvaTraConnector.ContextWithTracking()

            If reason = FormCreateReasons.fcrEdit Then

                Me.Text = "Edit Customer"
                Try
                    ' An edit load failure is reported separately, and Load carries on to bind and
                    ' configure the tabs.
                    Call InitialiseEdit()
                Catch ex As Exception
                    MessageBox.Show("Couldn't load existing Customer Details, the following reason was given: " & vbCrLf & ex.ToString)
                End Try

                tpHistory.Enabled = True
            Else
                Me.Text = "Add Customer"
                Call InitialiseNew()
                ' Product history needs a saved customer number, so the history tab stays disabled
                ' for a new customer.
                tpHistory.Enabled = False
            End If

            BindControls()

            ' The loyalty tab is disabled when loyalty points are switched off, and also for a new
            ' customer, because points are kept against a saved customer number. Its tooltip
            ' explains which case applies.
            If Not IXTETOR.Config.DiscountLoyaltyPointsEnabled Then
                tpLoyalty.Enabled = False
                tpLoyalty.ToolTipText = "Enable Loyalty Points to view this tab." & vbCrLf & vbCrLf & "Tools > Options > Products > Loyalty Points"
            Else
                If reason = FormCreateReasons.fcrNew Then
                    tpLoyalty.Enabled = False
                    tpLoyalty.ToolTipText = "Save your customer before editing loyalty points"
                Else
                    tpLoyalty.Enabled = True
                    tpLoyalty.ToolTipText = String.Empty
                End If
            End If

        Catch ex As Exception
            MessageBox.Show("Couldn't load Customer Details, the following reason was given: " & vbCrLf & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the entered details, then saves them. The dialog result is set to OK only when
    ''' UpdateCustomer reports a save.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        Try

            ' While the notes box has focus, OK adds a line break to the end of the notes instead
            ' of saving. The caret then moves two characters past its old position, for example
            ' from 5 to 7.
            If txtNotes.Focused Then
                Dim i As Integer = txtNotes.SelectionStart + 1
                txtNotes.Text += vbCrLf
                txtNotes.SelectionStart = i + 1
                Exit Sub
            End If

            ' Must enter Company, First name or Surname
            If txtFirstName.Text.Trim = String.Empty And txtSurname.Text.Trim = String.Empty And txtCompany.Text.Trim = String.Empty Then
                MessageBox.Show("Please enter a First Name, Surname or a Company for this customer.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            'Validate email - validation is also done on focus lost, but email errors make their ways through to the database if the user 
            'clicks OK too quickly (enter key triggers a click)
            If Not ValidateEmails() Then Exit Sub

            'Commit to database
            Call UpdateCustomer()

            ' A save cancelled from one of the confirmation dialogs leaves _CustomerSaved False,
            ' so the form stays open with the user's edits intact.
            If _CustomerSaved Then Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when saving may continue and False to abandon it. It returns True when document
    ''' management is off, when the formatted folder name is unchanged, when no folder exists, when
    ''' the user declines the rename, or when the rename succeeds. It returns False when the user
    ''' cancels a retry or any other error occurs.
    ''' </summary>
    Private Function HandleCustomerNameChange() As Boolean
        Try
            'Assume success (no name change) - return false when an error occurs (user cancels update when name as changed and folder cannot be renamed)
            HandleCustomerNameChange = True

            If IXTETOR.Config.DocumentManagementEnabled Then
                ' Both names go through the same formatting and path cleaning, so a change that
                ' does not alter the cleaned folder name needs no rename.
                Dim OriginalFolderCustomerName As String = IXTETOR.Helpers.SafeFilePath(IXTETOR.Customers.FormatCustomerName(OriginalCustomer.Title, OriginalCustomer.Company, OriginalCustomer.FirstName, OriginalCustomer.Surname))
                Dim CurrentFolderCustomerName As String = IXTETOR.Helpers.SafeFilePath(IXTETOR.Customers.FormatCustomerName(Customer.Title, Customer.Company, Customer.FirstName, Customer.Surname))

                If Not (OriginalFolderCustomerName = CurrentFolderCustomerName) Then

                    'Check if folder exists - if so rename it (with relevant message)
                    Dim OriginalFolderPath As String = IXTETOR.Config.DocumentManagementRootPath & "Customers\" & OriginalFolderCustomerName & " - " & OriginalCustomer.CustomerNo
                    If System.IO.Directory.Exists(OriginalFolderPath) Then
                        If MessageBox.Show("This customers name has been changed and they have a folder that carries their name." & vbNewLine & vbNewLine & _
                                           "Would you like to rename their folder to match their new name?" & vbNewLine & vbNewLine & _
                                           "If you choose Yes (recommended) their folder will be renamed and still accessible from Pelviria." & vbNewLine & vbNewLine & _
                                           "If you choose No their folder will retain the old name and will no longer be accessible from Pelviria.", "Customer Folder Name change", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                            Return True
                        Else

                            ' RenameDirectory takes the new name only, not a path, so the folder
                            ' keeps its parent and changes only its last part.
                            Dim NewFolderPath As String = CurrentFolderCustomerName & " - " & Customer.CustomerNo

                            'Loop until on rename success / cancels update
                            Dim TryAgain As Boolean = True

                            ' Each IOException offers Retry or Cancel. Retry loops and tries the
                            ' rename again, and Cancel returns False to stop the save. Any other
                            ' exception leaves the loop through the outer catch.
                            Do While TryAgain

                                Try
                                    FileIO.FileSystem.RenameDirectory(OriginalFolderPath, NewFolderPath)
                                    TryAgain = False
                                    Return True
                                Catch IOEx As System.IO.IOException
                                    If MessageBox.Show("Could not rename customer folder. This can happen if someone has files within the folder open in another application." & vbNewLine & vbNewLine & _
                                                       "Close any open files and retry.", "Cannot Rename Folder", MessageBoxButtons.RetryCancel, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.Cancel Then
                                        Return False
                                    End If
                                End Try

                            Loop
                        End If

                    End If
                End If
            End If

        Catch ex As Exception
            MessageBox.Show("Error renaming customer folder." & vbNewLine & vbNewLine & ex.Message)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Writes the form's state. It adds a new customer, or updates an existing one when the entity
    ''' changed or the loyalty points text differs. Every confirmation dialog can end it early
    ''' without setting _CustomerSaved. When nothing changed, it still marks the customer saved and
    ''' closes.
    ''' </summary>
    Private Sub UpdateCustomer()

        'Strip incidental whitespace from 'core' name fields
        txtFirstName.Text = txtFirstName.Text.Trim
        txtSurname.Text = txtSurname.Text.Trim
        txtCompany.Text = txtCompany.Text.Trim

        ' check if loyalty points have been changed manually.
        Dim objManualLoyaltyPointsAdjust As Boolean = False
        If IXTETOR.Config.DiscountLoyaltyPointsEnabled Then
            If IsNumeric(txtLoyaltyPoints.Text) Then
                ' This test compares text, while the later test compares numbers. For example,
                ' with 120 points stored and "120.0" typed, the text differs and the save path
                ' runs, but no points are posted.
                If _OriginalLoyaltyPoints.ToString <> txtLoyaltyPoints.Text Then
                    objManualLoyaltyPointsAdjust = True
                End If
            End If
        End If

        ' A new customer is added in one call. The returned id becomes CustomerId, and the method
        ' exits before any dialog, loyalty or history step. btnOk_Click then closes the form by
        ' setting OK.
        If reason = FormCreateReasons.fcrNew Then

            'Save new customer details 
            CustomerId = IXTETOR.Customers.Add(Customer)
            _CustomerSaved = True
            Exit Sub

        ElseIf Customer.HasChanges Or objManualLoyaltyPointsAdjust Then

            ' An inactive customer uses its own confirmation dialog. This path does no folder
            ' rename check and writes no history entries.
            If Not Customer.Active.GetValueOrDefault Then

                'Editing an existing (but inactive) customer
                Dim form As New frmSaveCustomerDetailsFromOrder
                form.CustomerHasOrders = IXTETOR.Customers.HasOrders(CustomerId)
                If form.ShowDialog <> DialogResult.OK Then Exit Sub

                ' When the dialog asks for the change to apply to other orders and quotes, the
                ' group update replaces the single update through ctx.
                If form.cbApplyToOtherOrdersAndQuotes.Checked Then
                    UpdateCustomerDetailsAllRecords()
                Else
                    IXTETOR.Customers.Update(Customer, ctx)
                End If

                Dim CustomerNo As Integer = IXTETOR.Customers.CustomerNo(CustomerId)

                'Sort loyalty points
                If IXTETOR.Config.DiscountLoyaltyPointsEnabled Then
                    If IsNumeric(txtLoyaltyPoints.Text) Then
                        ' Posts only the change. For example, 120 stored and "150" typed adds 30,
                        ' while "100" typed deducts 20. The difference is held in an Integer, so a
                        ' fractional change is rounded to a whole number first.
                        If _OriginalLoyaltyPoints <> txtLoyaltyPoints.Text Then
                            Dim difference As Integer = txtLoyaltyPoints.Text - _OriginalLoyaltyPoints
                            If difference > 0 Then IXTETOR.Discount.LoyaltyPoints.Add(CustomerNo, difference)
                            If difference < 0 Then IXTETOR.Discount.LoyaltyPoints.DeductPoints(CustomerNo, difference * -1)
                        End If
                    End If
                End If

            Else

                'Editing an active customer
                Dim CustomerNo As Integer = IXTETOR.Customers.CustomerNo(CustomerId)

                Dim form As New frmSaveCustomerDetails
                form.CustomerHasOrders = IXTETOR.Customers.HasOrders(CustomerId)
                If form.ShowDialog <> DialogResult.OK Then Exit Sub

                ' This runs after the save dialog, so a cancelled dialog leaves the folder as it
                ' is. A False result abandons the save with nothing written.
                If Not HandleCustomerNameChange() Then Exit Sub

                ' Same choice as the inactive path: a group update for all records, or a single
                ' update through the tracking context.
                If form.cbApplyToOtherOrdersAndQuotes.Checked Then
                    UpdateCustomerDetailsAllRecords()
                Else
                    IXTETOR.Customers.Update(Customer, ctx)
                End If


                If IXTETOR.Config.DiscountLoyaltyPointsEnabled Then
                    If IsNumeric(txtLoyaltyPoints.Text) Then
                        If _OriginalLoyaltyPoints <> txtLoyaltyPoints.Text Then
                            Dim difference As Integer = txtLoyaltyPoints.Text - _OriginalLoyaltyPoints
                            If difference > 0 Then IXTETOR.Discount.LoyaltyPoints.Add(CustomerNo, difference)
                            If difference < 0 Then IXTETOR.Discount.LoyaltyPoints.DeductPoints(CustomerNo, difference * -1)
                        End If
                    End If
                End If

                ' A general edit event is always logged on this path. The entries below are added
                ' only when the credit limit or trade account differs from its starting value.
                IXTETOR.History.CustomerEvent(gCurrentUser.PelviriaUserId, "Customer Edited (backend)", Global.IXTETOR.History.HistoryEventType.htInformation, Customer.CustomerId)

                Try
                    Dim _newCreditLimit As Decimal = 0D

                    ' Get decimal value
                    _newCreditLimit = Customer.CreditLimit.Value

                    ' check if value has changed
                    If Not _OriginalCreditLimit = _newCreditLimit Then
                        IXTETOR.History.CustomerEvent(gCurrentUser.PelviriaUserId, "Credit limit changed from " & Format(_OriginalCreditLimit, "0.00") & " to " & Format(_newCreditLimit, "0.00"), Global.IXTETOR.History.HistoryEventType.htInformation, Customer.CustomerId)
                    End If

                    ' The trade account entry shows each value as True or False.
                    Dim IsTradeAccount = CBool(Customer.TradeAccount)
                    If Not _OriginalTradeAccountStatus = IsTradeAccount Then
                        IXTETOR.History.CustomerEvent(gCurrentUser.PelviriaUserId, "Trade account changed from " & CStr(_OriginalTradeAccountStatus) & " to " & CStr(IsTradeAccount), Global.IXTETOR.History.HistoryEventType.htInformation, Customer.CustomerId)
                    End If

                    Dim pt As Integer = 0

                    pt = Customer.DefaultPaymentTerms

                Catch ex As Exception
                    ' Ignore history actions in Try/Catch block - Visual Studio falls over with null exceptions without this block here
                End Try

                If Not conn.State = ConnectionState.Closed Then
                    conn.Close()
                End If


            End If


        End If

        ' Reached for every edited customer whose dialogs were confirmed, and also when there was
        ' nothing to change.
        _CustomerSaved = True
        Me.Close()

    End Sub

    ''' <summary>
    ''' Checks both email boxes when OK is pressed. Empty boxes pass. The first bad address switches
    ''' to its tab, focuses the box and selects its text, then returns False so the save stops.
    ''' </summary>
    Private Function ValidateEmails() As Boolean
        If txtEmail.Text <> "" Then
            If ValidateEmail(txtEmail.Text) = False Then
                MessageBox.Show("Customer Email Address is incorrectly formatted.", "Customer Email Address Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                TabControl1.SelectedTab = tpCustomerDetails
                txtEmail.Focus()
                txtEmail.SelectAll()
                Return False
            End If
        End If

        If txtDelEmail.Text <> "" Then
            If ValidateEmail(txtDelEmail.Text) = False Then
                MessageBox.Show("Delivery Email Address is incorrectly formatted.", "Delivery Email Address Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                TabControl1.SelectedTab = tpDeliveryDetails
                txtDelEmail.Focus()
                txtDelEmail.SelectAll()
                Return False
            End If
        End If

        Return True
    End Function

    Private Function ValidateEmail(ByVal EmailValue As String) As Boolean
        Dim emailRegex As System.Text.RegularExpressions.Regex =
        New System.Text.RegularExpressions.Regex("^(([a-zA-Z0-9_\-\.]+)@([a-zA-Z0-9_\-\.]+)\.([a-zA-Z]{2,5}){1,25})+([;.](([a-zA-Z0-9_\-\.]+)@([a-zA-Z0-9_\-\.]+)\.([a-zA-Z]{2,5}){1,25})+)*$")
        Return emailRegex.IsMatch(EmailValue)
    End Function
    ''' <summary>
    ''' Spaces are trimmed first, so an address with only surrounding spaces still passes the check.
    ''' </summary>
    Private Sub txtEmail_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEmail.Leave

        txtEmail.Text = txtEmail.Text.Trim(" "c)

        'Validate e-mail address
        If txtEmail.Text <> "" Then
            If ValidateEmail(txtEmail.Text) Then
                ' Clear removes error icons from every control on the provider, including one set
                ' on the other email box or on the loyalty points box.
                ErrorProvider1.Clear()
            Else
                ' Clears any existing error, places the icon to the left of the box, and then
                ' shows the message.
                ErrorProvider1.SetError(txtEmail, "")
                ErrorProvider1.SetIconAlignment(txtEmail, ErrorIconAlignment.MiddleLeft)
                ErrorProvider1.SetError(txtEmail, "Customer Email Address is incorrectly formatted.")
            End If
        End If

    End Sub

    Private Sub txtDelEmail_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDelEmail.Leave

        txtDelEmail.Text = txtDelEmail.Text.Trim(" "c)

        'Validate e-mail address
        If txtDelEmail.Text <> "" Then
            If ValidateEmail(txtDelEmail.Text) Then
                ErrorProvider1.Clear()
            Else
                ErrorProvider1.SetError(txtDelEmail, "")
                ErrorProvider1.SetIconAlignment(txtDelEmail, ErrorIconAlignment.MiddleLeft)
                ErrorProvider1.SetError(txtDelEmail, "Delivery Email Address is incorrectly formatted.")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Trims spaces as the text changes and shows the available balance as the limit minus the
    ''' customer's debt. For example, a limit of 500 and a debt of 120.5 show 379.50. Non-numeric
    ''' text shows "???", and a new customer gets no balance at all.
    ''' </summary>
    Private Sub txtCreditLimit_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCreditLimit.TextChanged

        txtCreditLimit.Text = txtCreditLimit.Text.Trim(" "c)

        If IsNumeric(txtCreditLimit.Text) = False Then
            txtAvailableBalance.Text = "???"
        Else
            'Available Balance
            If CustomerId > 0 Then
                txtAvailableBalance.Text = Format((CDbl(txtCreditLimit.Text) - IXTETOR.Customers.Debt(Customer.CustomerNo)), "0.00")
            End If
        End If
    End Sub

    ''' <summary>
    ''' An empty limit becomes 0.00. Parsing with NumberStyles.Any also accepts forms such as
    ''' currency symbols and thousands separators. Text that still fails keeps focus in the box
    ''' until it is corrected.
    ''' </summary>
    Private Sub txtCreditLimit_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtCreditLimit.Validating

        If txtCreditLimit.Text = String.Empty Then
            txtCreditLimit.Text = "0.00"
        End If

        Try
            Dim tmp As Decimal = Decimal.Parse(txtCreditLimit.Text, Globalization.NumberStyles.Any)
        Catch ex As Exception
            MessageBox.Show("Credit Limit is not a valid amount.", "Invalid Credit Limit", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            e.Cancel = True
        End Try
    End Sub

    Private Sub frmCustomerDetails_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        txtTitle.Focus()

    End Sub

    Private Sub btnTelWork_Click(sender As Object, e As EventArgs) Handles btnTelWork.Click
        DialNumber(txtTel1.Text)
    End Sub

    ''' <summary>
    ''' Confirms, then calls the configured dialler by requesting the prefix, the number and the
    ''' suffix as a URL. The response is read and discarded. An empty number returns silently, and
    ''' any failure is shown in the application's error dialog.
    ''' </summary>
    Private Sub DialNumber(ByVal Number As String)
        Try
            If String.IsNullOrEmpty(Number) Then Exit Sub

            ' Confirm the user wants to dial the number
            If MessageBox.Show("Are you sure you want to dial " & Number & "?", "Confirm Dial Customer", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then Exit Sub

            Dim URL As String = IXTETOR.Config.Customers.URLPrefix & Number & IXTETOR.Config.Customers.URLSuffix

            ' SecurityProtocol is a process-wide setting, so this also affects any later web
            ' request made in the process.
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls Or System.Net.SecurityProtocolType.Tls11 Or System.Net.SecurityProtocolType.Tls12
            Dim client As New System.Net.WebClient()
            client.DownloadString(URL)

        Catch ex As Exception
            Globals.PelviriaDlg.Show("Could not dial the number specified." & vbNewLine & vbNewLine & String.Format("ERROR: {0}", IXTETOR.Exceptions.ToString(ex)), "Could not dial number", MessageBoxButtons.OK, MessageBoxIcon.Error, "Phone dialler error dialogue")
        End Try

    End Sub

    Private Sub btnTelHome_Click(sender As Object, e As EventArgs) Handles btnTelHome.Click
        DialNumber(txtTel2.Text)
    End Sub

    Private Sub btnTelMobile_Click(sender As Object, e As EventArgs) Handles btnTelMobile.Click
        DialNumber(txtTel3.Text)
    End Sub

    Private Sub btnTelOther_Click(sender As Object, e As EventArgs) Handles btnTelOther.Click
        DialNumber(txtOtherTel.Text)
    End Sub

    Private Sub btnDelTelephone_Click(sender As Object, e As EventArgs) Handles btnDelTelephone.Click
        DialNumber(txtDelTelephone.Text)
    End Sub

    ''' <summary>
    ''' Opens the system's default mail handler through a mailto link for the customer email
    ''' address. An empty box does nothing.
    ''' </summary>
    Private Sub btnEmail_Click(sender As Object, e As EventArgs) Handles btnEmail.Click
        Try
            If txtEmail.Text = String.Empty Then Exit Sub
            Process.Start("mailto:" & txtEmail.Text)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same as btnEmail_Click, but uses the delivery email address.
    ''' </summary>
    Private Sub btnDelEmail_Click(sender As Object, e As EventArgs) Handles btnDelEmail.Click
        Try
            If txtDelEmail.Text = String.Empty Then Exit Sub
            Process.Start("mailto:" & txtDelEmail.Text)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnPostCode_Click(sender As Object, e As EventArgs) Handles btnPostCode.Click
        LookupPostcode()
    End Sub

    Private Sub btnDeliveryPostcode_Click(sender As Object, e As EventArgs) Handles btnDeliveryPostcode.Click
        LookupDeliveryPostcode()
    End Sub

    ''' <summary>
    ''' Pressing Enter in the postcode box starts the lookup without leaving the box, so the Leave
    ''' trim has not run yet.
    ''' </summary>
    Private Sub txtPostcode_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPostcode.KeyPress
        If e.KeyChar = vbCr Then LookupPostcode()
    End Sub

    ''' <summary>
    ''' Opens the lookup dialog for the entered postcode. On OK it writes the chosen address into
    ''' the customer's main address fields. The company is replaced only when the lookup supplies
    ''' one, and the postcode is stored in upper case from the box.
    ''' </summary>
    Private Sub LookupPostcode()
        If String.IsNullOrEmpty(txtPostcode.Text) Then
            MessageBox.Show("Please enter a postcode to lookup.", "No Postcode Entered", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim Form As New frmPostcodeLookup
        Form.PostCode = txtPostcode.Text
        If Form.ShowDialog = DialogResult.OK Then

            If Not String.IsNullOrEmpty(Form.AddressDetails.CompanyName) Then
                Customer.Company = Form.AddressDetails.CompanyName
            End If

            Customer.Address1 = Form.AddressDetails.Address1
            Customer.Address2 = Form.AddressDetails.Address2
            Customer.Address3 = Form.AddressDetails.Address3
            Customer.Town = Form.AddressDetails.Town
            Customer.County = Form.AddressDetails.County
            Customer.Postcode = txtPostcode.Text.ToUpper

        End If
    End Sub

    ''' <summary>
    ''' The delivery address counterpart of LookupPostcode, writing into the Del fields of the
    ''' customer.
    ''' </summary>
    Private Sub LookupDeliveryPostcode()
        If String.IsNullOrEmpty(txtDelPostcode.Text) Then
            MessageBox.Show("Please enter a postcode to lookup.", "No Postcode Entered", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim Form As New frmPostcodeLookup
        Form.PostCode = txtDelPostcode.Text
        If Form.ShowDialog = DialogResult.OK Then

            If Not String.IsNullOrEmpty(Form.AddressDetails.CompanyName) Then
                Customer.DelCompany = Form.AddressDetails.CompanyName
            End If

            Customer.DelAddress1 = Form.AddressDetails.Address1
            Customer.DelAddress2 = Form.AddressDetails.Address2
            Customer.DelAddress3 = Form.AddressDetails.Address3
            Customer.DelTown = Form.AddressDetails.Town
            Customer.DelCounty = Form.AddressDetails.County
            Customer.DelPostcode = txtDelPostcode.Text.ToUpper

        End If
    End Sub

    Private Sub txtDelPostcode_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtDelPostcode.KeyPress
        If e.KeyChar = vbCr Then LookupDeliveryPostcode()
    End Sub

    ''' <summary>
    ''' Builds a separate Customer holding the current values, with every null replaced by a default
    ''' and passes it to the group update. The defaults are an empty string for text, -1 for
    ''' relationship and type, 0 for payment terms and credit limit, and False for the flags. An
    ''' Active value with no value is therefore sent as False.
    ''' </summary>
    Private Sub UpdateCustomerDetailsAllRecords()
        ' update customer table

        Dim objCTx = IXTETOR.RenvaTraConnector.ContextWithTracking()

        Dim objC As IXTETOR.db.Customer

        objC = New IXTETOR.db.Customer With {
                                .CustomerId = Customer.CustomerId,
                                .CustomerNo = Customer.CustomerNo,
                                .Title = If(Customer.Title, String.Empty),
                                .FirstName = If(Customer.FirstName, String.Empty),
                                .Surname = If(Customer.Surname, String.Empty),
                                .Company = If(Customer.Company, String.Empty),
                                .Department = If(Customer.Department, String.Empty),
                                .JobTitle = If(Customer.JobTitle, String.Empty),
                                .WorkTel = If(Customer.WorkTel, String.Empty),
                                .HomeTel = If(Customer.HomeTel, String.Empty),
                                .MobileTel = If(Customer.MobileTel, String.Empty),
                                .OtherTel = If(Customer.OtherTel, String.Empty),
                                .Fax = If(Customer.Fax, String.Empty),
                                .Email = If(Customer.Email, String.Empty),
                                .Address1 = If(Customer.Address1, String.Empty),
                                .Address2 = If(Customer.Address2, String.Empty),
                                .Address3 = If(Customer.Address3, String.Empty),
                                .Town = If(Customer.Town, String.Empty),
                                .County = If(Customer.County, String.Empty),
                                .Postcode = If(Customer.Postcode, String.Empty),
                                .Country = If(Customer.Country, String.Empty),
                                .CustomerRelationshipId = If(Customer.CustomerRelationshipId, -1),
                                .CustomerTypeId = If(Customer.CustomerTypeId, -1),
                                .SubscribeToNewsletter = If(Customer.SubscribeToNewsletter, False),
                                .DelTitle = If(Customer.DelTitle, ""),
                                .DelFirstname = If(Customer.DelFirstname, String.Empty),
                                .DelSurname = If(Customer.DelSurname, String.Empty),
                                .DelJobTitle = If(Customer.DelJobTitle, String.Empty),
                                .DelDepartment = If(Customer.DelDepartment, String.Empty),
                                .DelCompany = If(Customer.DelCompany, String.Empty),
                                .DelTelephone = If(Customer.DelTelephone, String.Empty),
                                .DelEmail = If(Customer.DelEmail, String.Empty),
                                .DelAddress1 = If(Customer.DelAddress1, String.Empty),
                                .DelAddress2 = If(Customer.DelAddress2, String.Empty),
                                .DelAddress3 = If(Customer.DelAddress3, String.Empty),
                                .DelTown = If(Customer.DelTown, String.Empty),
                                .DelCounty = If(Customer.DelCounty, String.Empty),
                                .DelPostcode = If(Customer.DelPostcode, String.Empty),
                                .DelCountry = If(Customer.DelCountry, String.Empty),
                                .DefaultPaymentTerms = If(Customer.DefaultPaymentTerms, 0),
                                .CreditLimit = If(Customer.CreditLimit, 0.00D),
                                .TradeAccount = If(Customer.TradeAccount, False),
                                .Notes = If(Customer.Notes, String.Empty),
                                .Active = If(Customer.Active, False)
                            }

        IXTETOR.Customers.UpdateGroup(objC)

    End Sub

    ''' <summary>
    ''' Sets up the single 390 pixel left-aligned column for card numbers. It runs in InitialiseEdit
    ''' before any cards are listed.
    ''' </summary>
    Private Sub CreatListViewColumns()
        lvLoyaltyCards.Columns.Clear()

        ' Create columns (the column collection of the ListView).
        Dim halign As HorizontalAlignment = CType(System.Enum.Parse(GetType(HorizontalAlignment), "Left", True), HorizontalAlignment)

        lvLoyaltyCards.Columns.Add("ID Card Number", 390, halign)

    End Sub

    ''' <summary>
    ''' Rebuilds the card list from scratch each time, so adding or deleting a card and refreshing
    ''' never leaves duplicates behind. Updates are suspended between BeginUpdate and EndUpdate
    ''' while the rows are added.
    ''' </summary>
    Private Sub PopulateLoyaltyCards(ByVal CustomerNo As Integer)

        ' Set additional view properties.
        lvLoyaltyCards.FullRowSelect = True
        lvLoyaltyCards.GridLines = True
        lvLoyaltyCards.MultiSelect = False
        lvLoyaltyCards.UseCompatibleStateImageBehavior = False
        lvLoyaltyCards.View = System.Windows.Forms.View.Details
        lvLoyaltyCards.ListViewItemSorter = Nothing

        lvLoyaltyCards.Items.Clear()

        ' Create an instance of ListViewItem. 

        Dim objLVi As ListViewItem

        ' Create some new items and add items to ListView.
        Dim cards As List(Of IXTETOR.db.LoyaltyCard) = IXTETOR.Discount.LoyaltyPoints.Cards.List(CustomerNo)

        ' Rows alternate between light green and white, starting with green on the first row.
        Dim AlternateRows As Boolean = True

        lvLoyaltyCards.BeginUpdate()

        For Each card In cards
            objLVi = New ListViewItem()
            If AlternateRows Then
                objLVi.BackColor = Color.FromArgb(240, 255, 240)
            Else
                objLVi.BackColor = Color.White
            End If
            AlternateRows = Not AlternateRows

            objLVi.Text = card.LoyaltyCardNo
            objLVi.Name = "LoyaltyCardNo"
            ' The Tag holds the card number that btnLoyaltyCardRemove_Click reads to delete the
            ' card.
            objLVi.Tag = card.LoyaltyCardNo

            lvLoyaltyCards.Items.Add(objLVi)
        Next card

        lvLoyaltyCards.EndUpdate()

    End Sub

    ''' <summary>
    ''' Loads the customer's available points into the box and records them as the starting value
    ''' for UpdateCustomer. It shows their value as points times the configured earn value, so 200
    ''' points at 0.05 show 10. It then lists the cards. The wait cursor is restored in Finally,
    ''' even after an error.
    ''' </summary>
    Sub PopulateLoyaltyScheme()

        Try

            Me.Cursor = Cursors.WaitCursor

            Dim CustomerNo As Integer = IXTETOR.Customers.CustomerNo(_CustomerId)
            Dim SpendToEarnPointsValue As Decimal = IXTETOR.Config.DiscountLoyaltyPointsEarnValue

            Dim LoyaltyPoints As Decimal = IXTETOR.Discount.LoyaltyPoints.AvailableLoyaltyPoints(CustomerNo)

            _OriginalLoyaltyPoints = LoyaltyPoints

            txtLoyaltyPoints.Text = LoyaltyPoints
            txtLoyaltyPoints.Enabled = True

            lblLoyaltyPointsValue.Text = LoyaltyPoints * SpendToEarnPointsValue

            PopulateLoyaltyCards(CustomerNo)

        Catch ex As Exception

            MessageBox.Show("Could not build list of customer ID cards - " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally

            Me.Cursor = Cursors.Default

        End Try

    End Sub

    ''' <summary>
    ''' Works only when loyalty points are enabled and the customer has been saved. An empty or null
    ''' result from Cards.Add means the card number is already in use, and the list is refreshed
    ''' only after a successful add.
    ''' </summary>
    Private Sub btnLoyaltyCardAdd_Click(sender As Object, e As EventArgs) Handles btnLoyaltyCardAdd.Click
        Try

            If IXTETOR.Config.DiscountLoyaltyPointsEnabled Then

                If _CustomerId <= 0 Then
                    MessageBox.Show("Please save your customer before adding a loyalty card.", "Save Customer", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If


                Dim form As New frmDiscountLoyaltyPointsAddCustomerCard

                If form.ShowDialog = DialogResult.Cancel Then
                    Exit Sub
                End If

                Dim CustomerNo As Integer = IXTETOR.Customers.CustomerNo(_CustomerId)

                If String.IsNullOrEmpty(IXTETOR.Discount.LoyaltyPoints.Cards.Add(form.CardNo, CustomerNo)) Then
                    MessageBox.Show("Customer Loyalty Card Number already exists", "Cannot Add Loyalty Card Number", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If


                PopulateLoyaltyCards(CustomerNo)

            End If

        Catch ex As Exception

            MessageBox.Show("Could not add customer ID card - " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Hand)

        End Try

    End Sub

    ''' <summary>
    ''' Multi-select is off, so the first selected item is the only selection. Its Tag card number
    ''' is confirmed and deleted, and the list is rebuilt afterwards.
    ''' </summary>
    Private Sub btnLoyaltyCardRemove_Click(sender As Object, e As EventArgs) Handles btnLoyaltyCardRemove.Click
        Try

            If lvLoyaltyCards.SelectedItems.Count = 0 Then
                MessageBox.Show("Please select a customer ID card to delete.", "No Selection", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                Exit Sub
            End If

            If MessageBox.Show("Are you sure you wish to delete customer ID card '" & lvLoyaltyCards.SelectedItems(0).Tag & "'", "Confirm", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                Exit Sub
            End If

            IXTETOR.Discount.LoyaltyPoints.Cards.Delete(lvLoyaltyCards.SelectedItems(0).Tag)

            Dim CustomerNo As Integer = IXTETOR.Customers.CustomerNo(_CustomerId)

            PopulateLoyaltyCards(CustomerNo)

        Catch ex As Exception

            MessageBox.Show("Could not delete customer ID card - " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Hand)

        End Try

    End Sub

    ''' <summary>
    ''' Trims spaces and flags non-numeric text. Non-numeric points are ignored by UpdateCustomer,
    ''' because each adjustment there first checks IsNumeric.
    ''' </summary>
    Private Sub txtLoyaltyPoints_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLoyaltyPoints.Leave

        txtLoyaltyPoints.Text = txtLoyaltyPoints.Text.Trim(" "c)

        If Not IsNumeric(txtLoyaltyPoints.Text) Then
            ErrorProvider1.SetError(txtLoyaltyPoints, "")
            ErrorProvider1.SetIconAlignment(txtLoyaltyPoints, ErrorIconAlignment.MiddleLeft)
            ErrorProvider1.SetError(txtLoyaltyPoints, "Customer loyalty points must be a number.")
        End If


    End Sub

    ''' <summary>
    ''' Copies what is currently typed in the main fields, not the stored entity values, into the
    ''' customer's delivery fields. The work telephone becomes the delivery telephone, and the fax
    ''' and other phone numbers are not copied.
    ''' </summary>
    Private Sub btnCopyToDelivery_Click(sender As Object, e As EventArgs) Handles btnCopyToDelivery.Click
        Customer.DelTitle = txtTitle.Text
        Customer.DelFirstname = txtFirstName.Text
        Customer.DelSurname = txtSurname.Text
        Customer.DelAddress1 = txtAddress1.Text
        Customer.DelAddress2 = txtAddress2.Text
        Customer.DelAddress3 = txtAddress3.Text
        Customer.DelTown = txtTown.Text
        Customer.DelCounty = txtCounty.Text
        Customer.DelPostcode = txtPostcode.Text
        Customer.DelCountry = txtCountry.Text
        Customer.DelTelephone = txtTel1.Text
        Customer.DelEmail = txtEmail.Text
        Customer.DelJobTitle = txtJobTitle.Text
        Customer.DelDepartment = txtDepartment.Text
        Customer.DelCompany = txtCompany.Text
    End Sub

    ''' <summary>
    ''' Leaves without saving, but edits already pushed into the bound entity stay on it in memory.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' The product history window is created once, on the first visit, and kept for later visits.
    ''' TopLevel must be False before a form can be added as a child control of the tab page.
    ''' </summary>
    Private Sub tpHistory_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tpHistory.Enter

        Try

            If ProductReportForm Is Nothing Then
                ProductReportForm = New frmProductSalesReportWindow
                ProductReportForm.TopLevel = False
                ProductReportForm.CreateReason = frmProductSalesReportWindow.CreateReasons.crCustomerDetails
                tpHistory.Controls.Add(ProductReportForm)
                ProductReportForm.Dock = DockStyle.Fill
                ProductReportForm.Show()
            End If

            ' Always populate!
            If CustomerId > 0 Then ProductReportForm.CustomerNo = IXTETOR.Customers.CustomerNo(CustomerId)

        Catch ex As Exception
            MessageBox.Show("Could not load product history", "Load Failed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try

    End Sub

#Region "Key handling"
    Private Sub frmCustomerDetails_KeyDown(sender As Object, e As KeyEventArgs)

    End Sub
    Private Sub frmCustomerDetails_KeyDown(sender As Object, e As KeyPressEventArgs)

    End Sub

    Private Sub txtNotes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim myNotes As TextBox = sender
        With myNotes
            .Text += vbCrLf
        End With
    End Sub

    Private Sub txtNotes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

    End Sub
#End Region

#Region "Trim KeyDown Address - Credit Limit"

    ''' <summary>
    ''' Each Leave handler below trims only space characters, so tabs and line breaks are kept.
    ''' Trimming on Leave means values are tidied before the bindings pass them to the customer.
    ''' </summary>
    Private Sub txtAddress1_Leave(sender As Object, e As EventArgs) Handles txtAddress1.Leave
        txtAddress1.Text = txtAddress1.Text.Trim(" "c)
    End Sub

    Private Sub txtAddress2_Leave(sender As Object, e As EventArgs) Handles txtAddress2.Leave
        txtAddress2.Text = txtAddress2.Text.Trim(" "c)
    End Sub

    Private Sub txtAddress3_Leave(sender As Object, e As EventArgs) Handles txtAddress3.Leave
        txtAddress3.Text = txtAddress3.Text.Trim(" "c)
    End Sub

    Private Sub txtCompany_Leave(sender As Object, e As EventArgs) Handles txtCompany.Leave
        txtCompany.Text = txtCompany.Text.Trim(" "c)
    End Sub

    Private Sub txtCountry_Leave(sender As Object, e As EventArgs) Handles txtCountry.Leave
        txtCountry.Text = txtCountry.Text.Trim(" "c)
    End Sub

    Private Sub txtCounty_Leave(sender As Object, e As EventArgs) Handles txtCounty.Leave
        txtCounty.Text = txtCounty.Text.Trim(" "c)
    End Sub

    Private Sub txtDelAddress1_Leave(sender As Object, e As EventArgs) Handles txtDelAddress1.Leave
        txtDelAddress1.Text = txtDelAddress1.Text.Trim(" "c)
    End Sub

    Private Sub txtDelAddress2_Leave(sender As Object, e As EventArgs) Handles txtDelAddress2.Leave
        txtDelAddress2.Text = txtDelAddress2.Text.Trim(" "c)
    End Sub

    Private Sub txtDelAddress3_Leave(sender As Object, e As EventArgs) Handles txtDelAddress3.Leave
        txtDelAddress3.Text = txtDelAddress3.Text.Trim(" "c)
    End Sub

    Private Sub txtDelCompany_Leave(sender As Object, e As EventArgs) Handles txtDelCompany.Leave
        txtDelCompany.Text = txtDelCompany.Text.Trim(" "c)
    End Sub

    Private Sub txtDelCountry_Leave(sender As Object, e As EventArgs) Handles txtDelCountry.Leave
        txtDelCountry.Text = txtDelCountry.Text.Trim(" "c)
    End Sub

    Private Sub txtDelDepartment_Leave(sender As Object, e As EventArgs) Handles txtDelDepartment.Leave
        txtDelDepartment.Text = txtDelDepartment.Text.Trim(" "c)
    End Sub

    Private Sub txtDelFirstName_Leave(sender As Object, e As EventArgs) Handles txtDelFirstName.Leave
        txtDelFirstName.Text = txtDelFirstName.Text.Trim(" "c)
    End Sub

    Private Sub txtDelJobTitle_Leave(sender As Object, e As EventArgs) Handles txtDelJobTitle.Leave
        txtDelJobTitle.Text = txtDelJobTitle.Text.Trim(" "c)
    End Sub

    ''' <summary>
    ''' Enter in this box starts a lookup before this trim runs, and the lookup uppercases the
    ''' untrimmed text.
    ''' </summary>
    Private Sub txtDelPostcode_Leave(sender As Object, e As EventArgs) Handles txtDelPostcode.Leave
        txtDelPostcode.Text = txtDelPostcode.Text.Trim(" "c)
    End Sub

    Private Sub txtDelSurname_Leave(sender As Object, e As EventArgs) Handles txtDelSurname.Leave
        txtDelSurname.Text = txtDelSurname.Text.Trim(" "c)
    End Sub

    Private Sub txtDelTelephone_Leave(sender As Object, e As EventArgs) Handles txtDelTelephone.Leave
        txtDelTelephone.Text = txtDelTelephone.Text.Trim(" "c)
    End Sub

    Private Sub txtDelTitle_Leave(sender As Object, e As EventArgs) Handles txtDelTitle.Leave
        txtDelTitle.Text = txtDelTitle.Text.Trim(" "c)
    End Sub

    Private Sub txtDelTown_Leave(sender As Object, e As EventArgs) Handles txtDelTown.Leave
        txtDelTown.Text = txtDelTown.Text.Trim(" "c)
    End Sub

    Private Sub txtDepartment_Leave(sender As Object, e As EventArgs) Handles txtDepartment.Leave
        txtDepartment.Text = txtDepartment.Text.Trim(" "c)
    End Sub

    Private Sub txtFax_Leave(sender As Object, e As EventArgs) Handles txtFax.Leave
        txtFax.Text = txtFax.Text.Trim(" "c)
    End Sub

    ''' <summary>
    ''' The name fields are trimmed again in UpdateCustomer, which catches text that never lost
    ''' focus before OK was pressed.
    ''' </summary>
    Private Sub txtFirstName_Leave(sender As Object, e As EventArgs) Handles txtFirstName.Leave
        txtFirstName.Text = txtFirstName.Text.Trim(" "c)
    End Sub

    Private Sub txtJobTitle_Leave(sender As Object, e As EventArgs) Handles txtJobTitle.Leave
        txtJobTitle.Text = txtJobTitle.Text.Trim(" "c)
    End Sub

    Private Sub txtOtherTel_Leave(sender As Object, e As EventArgs) Handles txtOtherTel.Leave
        txtOtherTel.Text = txtOtherTel.Text.Trim(" "c)
    End Sub

    ''' <summary>
    ''' Same timing as the delivery postcode: a lookup started with Enter runs before this trim.
    ''' </summary>
    Private Sub txtPostcode_Leave(sender As Object, e As EventArgs) Handles txtPostcode.Leave
        txtPostcode.Text = txtPostcode.Text.Trim(" "c)
    End Sub

    Private Sub txtSurname_Leave(sender As Object, e As EventArgs) Handles txtSurname.Leave
        txtSurname.Text = txtSurname.Text.Trim(" "c)
    End Sub

    ''' <summary>
    ''' The work, home and mobile boxes feed DialNumber, so trimming here keeps surrounding spaces
    ''' out of the dialler URL once focus has moved away.
    ''' </summary>
    Private Sub txtTel1_Leave(sender As Object, e As EventArgs) Handles txtTel1.Leave
        txtTel1.Text = txtTel1.Text.Trim(" "c)
    End Sub

    Private Sub txtTel2_Leave(sender As Object, e As EventArgs) Handles txtTel2.Leave
        txtTel2.Text = txtTel2.Text.Trim(" "c)
    End Sub

    Private Sub txtTel3_Leave(sender As Object, e As EventArgs) Handles txtTel3.Leave
        txtTel3.Text = txtTel3.Text.Trim(" "c)
    End Sub

    Private Sub txtTitle_Leave(sender As Object, e As EventArgs) Handles txtTitle.Leave
        txtTitle.Text = txtTitle.Text.Trim(" "c)
    End Sub

    Private Sub txtTown_Leave(sender As Object, e As EventArgs) Handles txtTown.Leave
        txtTown.Text = txtTown.Text.Trim(" "c)
    End Sub

    Private Sub txtDelCounty_Leave(sender As Object, e As EventArgs) Handles txtDelCounty.Leave
        txtDelCounty.Text = txtDelCounty.Text.Trim(" "c)
    End Sub

#End Region
End Class
