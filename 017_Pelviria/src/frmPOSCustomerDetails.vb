' Provides a point-of-sale dialog for adding a new customer or viewing and editing an existing
' one, with optional loyalty-card and loyalty-point handling and postcode lookup. On load it gets
' a tracking context, builds or fetches a Customer, binds the text boxes to it, and then listens
' for PropertyChanged to mark the form as changed. OK, a mouse press on OK, or Enter outside the
' postcode boxes runs SaveChanges; Cancel and Escape go through CancelChanges. The Reason property
' must be set before the form is shown, and CustomerNo must also be set for edits, because Load
' reads both once.
Imports IXTETOR
Imports IXTETOR.Helpers
Imports IXTETOR.Payments
Imports IXTETOR.db

Public Class frmPOSCustomerDetails

#Region "Member Variables"

    ''' <summary>
    ''' Holds the value the caller passes in for an edit; SaveChanges overwrites it with the number
    ''' looked up after the save, so callers can read it back.
    ''' </summary>
    Private _CustomerNo As Integer
    ''' <summary>
    ''' Defaults to rsnNew (0), so a form shown without setting Reason creates a new customer.
    ''' </summary>
    Private _Reason As FormShowReasons
    Private _EnterKeyPressed As Boolean
    ''' <summary>
    ''' Card number chosen while adding a new customer; it is kept here until SaveChanges has
    ''' created the record it can attach to.
    ''' </summary>
    Private _LoyaltyCardNo As String
    ''' <summary>
    ''' Tracking context used both to fetch the customer for an edit and to update it, so the same
    ''' context follows that entity.
    ''' </summary>
    Private ctx As PelviriaEntities = Nothing
    ''' <summary>
    ''' Points total read at load time; SaveChanges compares the text box against it to find the
    ''' difference to post.
    ''' </summary>
    Private _OriginalLoyaltyPoints As Integer = 0

#End Region

    Public Enum FormShowReasons As Integer
        rsnNew = 0
        rsnEdit = 1
    End Enum

#Region "Property Definition"

    '''<summary>Specifies whether the Enter Key has been pressed on the form.</summary>
    Public ReadOnly Property EnterKeyPressed() As Boolean
        Get
            EnterKeyPressed = _EnterKeyPressed
        End Get
    End Property
    Public Property Reason() As FormShowReasons
        Get
            Reason = _Reason
        End Get
        Set(ByVal Value As FormShowReasons)
            _Reason = Value
        End Set
    End Property
    Public Property CustomerNo() As Integer
        Get
            CustomerNo = _CustomerNo
        End Get
        Set(ByVal value As Integer)
            _CustomerNo = value
        End Set
    End Property

#End Region

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click

        ' CancelChanges returns True when nothing changed, when the user confirms, or when the
        ' customer is the Shop Sale customer.
        If CancelChanges = True Then
            DialogResult = System.Windows.Forms.DialogResult.None
            Me.Close()
        Else
        End If

    End Sub

#Region "Data Binding"

    ''' <summary>
    ''' Takes no parameters; VB relaxed delegate conversion allows it to handle PropertyChanged
    ''' without the sender and event arguments.
    ''' </summary>
    Private Sub CustomerPropertyChanged()
        ' Any change to any bound Customer property marks the whole form as changed, which
        ' SaveChanges and CancelChanges both read.
        CustomerPropertyHasChanged = True
    End Sub

    ''' <summary>
    ''' Must run after Customer is assigned, because each binding keeps the object it was given when
    ''' it was added. The delivery fields mirror the main address fields one for one.
    ''' </summary>
    Private Sub BindData()

        ' The data member name is produced from a lambda over Customer rather than written as a
        ' string literal.
        txtTitle.DataBindings.Add("Text", Customer, PropName(Function() Customer.Title))
        txtFirstname.DataBindings.Add("Text", Customer, PropName(Function() Customer.FirstName))
        txtSurname.DataBindings.Add("Text", Customer, PropName(Function() Customer.Surname))
        txtJobTitle.DataBindings.Add("Text", Customer, PropName(Function() Customer.JobTitle))
        txtDepartment.DataBindings.Add("Text", Customer, PropName(Function() Customer.Department))
        txtCompany.DataBindings.Add("Text", Customer, PropName(Function() Customer.Company))
        txtAddress1.DataBindings.Add("Text", Customer, PropName(Function() Customer.Address1))
        txtAddress2.DataBindings.Add("Text", Customer, PropName(Function() Customer.Address2))
        txtAddress3.DataBindings.Add("Text", Customer, PropName(Function() Customer.Address3))
        txtTown.DataBindings.Add("Text", Customer, PropName(Function() Customer.Town))
        txtCounty.DataBindings.Add("Text", Customer, PropName(Function() Customer.County))
        txtPostcode.DataBindings.Add("Text", Customer, PropName(Function() Customer.Postcode))
        txtHomeTel.DataBindings.Add("Text", Customer, PropName(Function() Customer.HomeTel))
        txtWorkTel.DataBindings.Add("Text", Customer, PropName(Function() Customer.WorkTel))
        txtMobileTel.DataBindings.Add("Text", Customer, PropName(Function() Customer.MobileTel))
        txtEmail.DataBindings.Add("Text", Customer, PropName(Function() Customer.Email))
        txtDelTitle.DataBindings.Add("Text", Customer, PropName(Function() Customer.DelTitle))
        txtDelFirstname.DataBindings.Add("Text", Customer, PropName(Function() Customer.DelFirstname))
        txtDelSurname.DataBindings.Add("Text", Customer, PropName(Function() Customer.DelSurname))
        txtDelJobTitle.DataBindings.Add("Text", Customer, PropName(Function() Customer.DelJobTitle))
        txtDelDepartment.DataBindings.Add("Text", Customer, PropName(Function() Customer.DelDepartment))
        txtDelCompany.DataBindings.Add("Text", Customer, PropName(Function() Customer.DelCompany))
        txtDelAddress1.DataBindings.Add("Text", Customer, PropName(Function() Customer.DelAddress1))
        txtDelAddress2.DataBindings.Add("Text", Customer, PropName(Function() Customer.DelAddress2))
        txtDelAddress3.DataBindings.Add("Text", Customer, PropName(Function() Customer.DelAddress3))
        txtDelTown.DataBindings.Add("Text", Customer, PropName(Function() Customer.DelTown))
        txtDelCounty.DataBindings.Add("Text", Customer, PropName(Function() Customer.DelCounty))
        txtDelPostcode.DataBindings.Add("Text", Customer, PropName(Function() Customer.DelPostcode))
        txtDelTel.DataBindings.Add("Text", Customer, PropName(Function() Customer.DelTelephone))
        txtDelEmail.DataBindings.Add("Text", Customer, PropName(Function() Customer.DelEmail))

    End Sub

#End Region

#Region "Data Retrieval"

    Private Customer As Customer = Nothing
    Private dtCustomer As DataTable = Nothing
    ''' <summary>
    ''' Set only by CustomerPropertyChanged; it starts False, so a form that is opened and closed
    ''' unchanged never asks for confirmation.
    ''' </summary>
    Private CustomerPropertyHasChanged As Boolean

#End Region

    Private Sub frmPOSCustomerDetails_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ctx = RenvaTraConnector.ContextWithTracking(Nothing)
        ' For new customers the loyalty group is hidden here, but the loyalty check below shows it
        ' again if the scheme is on, with the points box disabled.
        If _Reason = FormShowReasons.rsnNew Then
            Text = "Add New Customer"
            gbLoyaltyScheme.Visible = False
            '--------------------------------------------------------
            '--- Create a default customer for binding purposes ---
            '--------------------------------------------------------
            Customer = New IXTETOR.db.Customer With {.Active = True,
                                                 .CreditLimit = 0,
                                                 .DefaultPaymentTerms = Terms.Default(Nothing).PaymentTermsId,
                                                 .TradeAccount = False,
                                                 .CustomerRelationshipId = Global.IXTETOR.Config.Customers.DefaultRelationship,
                                                 .CustomerTypeId = Global.IXTETOR.Config.Customers.DefaultType}
        Else
            Text = "View / Edit Customer"
            '-------------------------------------------------------
            '--- Retrieve the customer to edit/view for binding purposes ---
            '-------------------------------------------------------
            Customer = IXTETOR.Customers.Customer(_CustomerNo, ctx)
            ' Customer number -1 is the Shop Sale customer; it is refused here, and CancelChanges
            ' lets it close without a prompt.
            If Customer.CustomerNo = -1 Then
                MessageBox.Show("The Shop Sale customer is not editable.", "Shop Sale Customer", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.Close()
            End If
        End If

        BindData()

        ' Subscribed only after BindData, so changes are counted from this point on.
        AddHandler Customer.PropertyChanged, AddressOf CustomerPropertyChanged

        '- HARD CODED : If Loyalty Scheme Is Enabled Then Get The Loyalty Points For The Customer -'
        If Global.IXTETOR.Config.DiscountLoyaltyPointsEnabled Then
            '- Get The Points The Customer Has -'
            If _CustomerNo > 0 Then
                Dim iCustomerNo As Integer = IXTETOR.Customers.CustomerNo(_CustomerNo, Nothing)
                Dim dConversionPointAmount As Decimal = Global.IXTETOR.Config.DiscountLoyaltyPointsEarnValue
                Dim dLoyaltyPoints As Decimal = IXTETOR.Discount.LoyaltyPoints.AvailableLoyaltyPoints(iCustomerNo, Nothing)
                txtLoyaltyPoints.Text = dLoyaltyPoints
                ' The monetary value is the points times the configured earn value, for example
                ' 200 points at 0.05 shows 10.00.
                lblLoyaltyPointsValue.Text = dLoyaltyPoints * dConversionPointAmount

                ' Convert.ToInt32 rounds a fractional Decimal to the nearest even integer, so 12.5
                ' becomes 12, and that is the baseline the later comparison uses.
                _OriginalLoyaltyPoints = Convert.ToInt32(dLoyaltyPoints)
            Else
                txtLoyaltyPoints.Enabled = False
            End If

            gbLoyaltyScheme.Visible = True
        Else
            gbLoyaltyScheme.Visible = False
        End If

        '--------------------------
        ' --- Set Cursor Focus ---
        '--------------------------
        txtTitle.Focus()

        ' Both lookup buttons follow the same setting; pressing Enter in a postcode box still
        ' calls the lookup through KeyUp.
        If Global.IXTETOR.Config.Customers.PostcodeLookupEnabled = True Then
            btnPostcode.Enabled = True
            btnDelPostcode.Enabled = True
        Else
            btnPostcode.Enabled = False
            btnDelPostcode.Enabled = False
        End If

    End Sub

    Private Sub SaveChanges()

        ' Moving focus to OK takes it off the text box being edited, which lets that box's binding
        ' write its pending value to Customer before the checks below read it.
        btnOk.Focus()

#Region " >>> Check Loyalty Props Have Changed Before Attempting Save <<< "

        ' *** Debounces the loyalty form changing - ONLY SAVE onCHANGE *** '
        Dim bLoyaltyHasChanged As Boolean = False
        ' Loyalty changes count only in edit mode and only when the box holds a number;
        ' non-numeric text is treated as no change.
        If Global.IXTETOR.Config.DiscountLoyaltyPointsEnabled Then
            If _Reason = FormShowReasons.rsnEdit Then
                '- The Loyalty Points Have Been Modified -'
                If IsNumeric(txtLoyaltyPoints.Text) Then
                    If _OriginalLoyaltyPoints <> CDbl(txtLoyaltyPoints.Text) Then
                        bLoyaltyHasChanged = True
                    End If
                End If
            End If
        End If

#End Region

        '- Only Save If The Form (Any Property) Has Changed -'
        If CustomerPropertyHasChanged Or bLoyaltyHasChanged Then
            ' All three of first name, surname and company must be blank to block the save; the
            ' form then stays open with nothing written.
            If txtFirstname.Text = String.Empty And txtSurname.Text = String.Empty And txtCompany.Text = String.Empty Then
                MessageBox.Show("Please enter either a First Name, Surname or a Company before proceeding.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' A new customer is added with no context; Add returns the new CustomerId, which is
            ' then used to look up the customer number.
            If _Reason = FormShowReasons.rsnNew Then
                Customer.CustomerId = IXTETOR.Customers.Add(Customer, Nothing, True)
                _CustomerNo = IXTETOR.Customers.CustomerNo(Customer.CustomerId, Nothing)

#Region " >>> Add Customer - Loyalty Scheme Hard Code <<< "
                '- HARD CODED : Check If The Loyalty System Is On (No Form Changes) -'
                '- If Enabled Then Add The Loyalty Card To The Customer Record -'
                If Global.IXTETOR.Config.DiscountLoyaltyPointsEnabled Then
                    '- No Need To Check As We Do The Check In The btnAddLoyaltyCard_Click() Handler -'
                    If _LoyaltyCardNo IsNot Nothing And _LoyaltyCardNo <> String.Empty Then
                        ' CustomerNo here is the property, which returns the _CustomerNo just set
                        ' above.
                        IXTETOR.Discount.LoyaltyPoints.Cards.Add(_LoyaltyCardNo, CustomerNo, Nothing)

                        MessageBox.Show("A loyalty card with the number '" & _LoyaltyCardNo & "' has been added to this customer.", "Confirmation", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
#End Region

                IXTETOR.History.CustomerEvent(gCurrentUser.PelviriaUserId, "Customer Added (POS)", Global.IXTETOR.History.HistoryEventType.htInformation, CustomerNo, Nothing)

            ElseIf _Reason = FormShowReasons.rsnEdit Then
                ' The edited customer goes back through the same tracking context it was loaded
                ' with, and the returned object replaces the field.
                Customer = IXTETOR.Customers.Update(Customer, ctx)
                _CustomerNo = IXTETOR.Customers.CustomerNo(Customer.CustomerId, Nothing)

#Region " >>> Edit Customer - Loyalty Scheme Hard Code <<< "

                '- HARD CODED : Check If The Loyalty System Is On (No Form Changes) -'
                '- If Enabled Then Update The Customer Loyalty Card Details -'
                If Global.IXTETOR.Config.DiscountLoyaltyPointsEnabled Then
                    '- Retrieve The New Points Value If Different To What Was In DB  -'
                    '- If Different Then We Need To Reconcile The Change With The DB -'
                    If IsNumeric(txtLoyaltyPoints.Text) Then
                        ' The box holds the total the user wants, so the database is brought to it
                        ' by posting only the difference.
                        If _OriginalLoyaltyPoints <> CDbl(txtLoyaltyPoints.Text) Then
                            '- Determine If We Need To Add Or Deduct The Required Points -'
                            Dim iPointsDiff As Integer = CDbl(txtLoyaltyPoints.Text) - _OriginalLoyaltyPoints

                            '- The New Amount Is Higher, Add Points -'
                            If iPointsDiff > 0 Then
                                IXTETOR.Discount.LoyaltyPoints.Add(_CustomerNo, iPointsDiff, Nothing)

                            End If

                            '- The New Amount Is Lower, Deduct Points -'
                            If iPointsDiff < 0 Then
                                ' The negative difference is turned positive because DeductPoints
                                ' takes the number of points to remove.
                                IXTETOR.Discount.LoyaltyPoints.DeductPoints(_CustomerNo, iPointsDiff * -1, Nothing)
                            End If

                        End If
                    End If

                End If

#End Region

                IXTETOR.History.CustomerEvent(gCurrentUser.PelviriaUserId, "Customer Edited (POS)", Global.IXTETOR.History.HistoryEventType.htInformation, Customer.CustomerId, Nothing)

            End If

        Else
            ' *** No changes made - DialogResult so that the customer is still displayed - because user pressed enter key *** '

        End If

        ' Reached both after a save and when nothing changed, so the caller always gets OK here;
        ' the only early exit is the empty-name check.
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' The function name is the return variable, so it stays False on every path that does not set
    ''' it.
    ''' </summary>
    Private Function CancelChanges() As Boolean

        CancelChanges = False

        If Customer.CustomerNo = -1 Then
            CancelChanges = True
        Else

            ' With no recorded change the result stays False, and Escape then leaves the form
            ' open.
            If CustomerPropertyHasChanged = True Then
                ' There have been changes
                If MessageBox.Show("Are you sure you want to close this window?" & vbNewLine & vbNewLine & _
                                   "Any changes you have made will be lost.", "Close Window", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    ' Clearing DialogResult stops any pending result from closing the form once
                    ' the user chooses to stay.
                    Me.DialogResult = System.Windows.Forms.DialogResult.None
                    Return False
                Else
                    CancelChanges = True
                End If
            Else
                ' no changes so just close
            End If

        End If

    End Function

    ''' <summary>
    ''' Saves as soon as the mouse button is pressed on OK.
    ''' </summary>
    Private Sub btnOk_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnOk.MouseDown
        SaveChanges()
    End Sub

    Private Sub frmPOSCustomerDetails_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

        ' handle Return
        If e.KeyCode = Keys.Return Then
            e.Handled = True
            If txtPostcode.Focused Then
                LookupPostcode()
            ElseIf txtDelPostcode.Focused Then
                LookupDeliveryPostcode()
            Else
                SaveChanges()
            End If
        End If

        ' handle Escape
        If e.KeyCode = Keys.Escape Then
            e.Handled = True
            If CancelChanges = True Then
                DialogResult = System.Windows.Forms.DialogResult.Cancel
                Me.Close()
            End If
        End If

    End Sub

    Private Sub btnPostcode_Click(sender As Object, e As EventArgs) Handles btnPostcode.Click
        LookupPostcode()
    End Sub

    Private Sub btnDelPostcode_Click(sender As Object, e As EventArgs) Handles btnDelPostcode.Click
        LookupDeliveryPostcode()
    End Sub

    ''' <summary>
    ''' Only non-empty values from the lookup overwrite the current ones, so a lookup never clears a
    ''' field the user has filled in. Values are written to Customer rather than to the text boxes,
    ''' and the bindings from BindData carry them to the display.
    ''' </summary>
    Private Sub LookupPostcode()

        If String.IsNullOrEmpty(txtPostcode.Text) Then
            MessageBox.Show("Please enter a postcode to lookup.", "No Postcode Entered", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim frm As New frmPostcodeLookup
        frm.PostCode = txtPostcode.Text
        If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            If Not String.IsNullOrEmpty(frm.AddressDetails.CompanyName) Then Customer.Company = frm.AddressDetails.CompanyName
            If Not String.IsNullOrEmpty(frm.AddressDetails.Address1) Then Customer.Address1 = frm.AddressDetails.Address1
            If Not String.IsNullOrEmpty(frm.AddressDetails.Address2) Then Customer.Address2 = frm.AddressDetails.Address2
            If Not String.IsNullOrEmpty(frm.AddressDetails.Address3) Then Customer.Address3 = frm.AddressDetails.Address3
            If Not String.IsNullOrEmpty(frm.AddressDetails.Town) Then Customer.Town = frm.AddressDetails.Town
            If Not String.IsNullOrEmpty(frm.AddressDetails.County) Then Customer.County = frm.AddressDetails.County

            ' The postcode is taken from the box and upper-cased, so "ab1 2cd" is saved as "AB1
            ' 2CD" whatever the lookup returned.
            Customer.Postcode = txtPostcode.Text.ToUpper
        End If

    End Sub

    ''' <summary>
    ''' Same steps as LookupPostcode, but reading the delivery postcode box and writing the Del
    ''' fields.
    ''' </summary>
    Private Sub LookupDeliveryPostcode()

        If String.IsNullOrEmpty(txtDelPostcode.Text) Then
            MessageBox.Show("Please enter a postcode to lookup.", "No Postcode Entered", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim frm As New frmPostcodeLookup
        frm.PostCode = txtDelPostcode.Text
        If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            If Not String.IsNullOrEmpty(frm.AddressDetails.CompanyName) Then Customer.DelCompany = frm.AddressDetails.CompanyName
            If Not String.IsNullOrEmpty(frm.AddressDetails.Address1) Then Customer.DelAddress1 = frm.AddressDetails.Address1
            If Not String.IsNullOrEmpty(frm.AddressDetails.Address2) Then Customer.DelAddress2 = frm.AddressDetails.Address2
            If Not String.IsNullOrEmpty(frm.AddressDetails.Address3) Then Customer.DelAddress3 = frm.AddressDetails.Address3
            If Not String.IsNullOrEmpty(frm.AddressDetails.Town) Then Customer.DelTown = frm.AddressDetails.Town
            If Not String.IsNullOrEmpty(frm.AddressDetails.County) Then Customer.DelCounty = frm.AddressDetails.County

            Customer.DelPostcode = txtDelPostcode.Text.ToUpper
        End If

    End Sub

    ''' <summary>
    ''' Any exception from the card dialog or from adding the card is shown to the user instead of
    ''' being raised. Nothing happens when the scheme is off.
    ''' </summary>
    Private Sub btnLoyatyCardAdd_Click(sender As Object, e As EventArgs) Handles btnLoyatyCardAdd.Click

        Try
            '- If Loyalty Scheme Is Enabled Then Add The Card To The Customer (If Required) -'
            If Global.IXTETOR.Config.DiscountLoyaltyPointsEnabled = True Then
                Dim frm As New frmDiscountLoyaltyPointsAddCustomerCard

                ' Only Cancel aborts; any other dialog result goes on to use the card number.
                If frm.ShowDialog() = DialogResult.Cancel Then Exit Sub

                '- We Need To Check If We Are In Edit Mode To See Whether We Add The Card Directly To The Customer Record -'
                If _CustomerNo > 0 Then
                    Dim iCustomerNo As Integer = IXTETOR.Customers.CustomerNo(_CustomerNo, Nothing)
                    IXTETOR.Discount.LoyaltyPoints.Cards.Add(frm.CardNo, iCustomerNo, Nothing)
                    MessageBox.Show("A loyalty card with the number '" & frm.CardNo & "' has been added to this customer.", "Confirmation", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Else '- CustomerNo Must Not Be Set To Get Here -'
                    _LoyaltyCardNo = frm.CardNo
                    MessageBox.Show("A loyalty card with the number '" & frm.CardNo & "' will be added to this customer record once it has been saved.", "Confirmation", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            End If

        Catch ex As Exception
            MessageBox.Show("Could not add loyalty card - " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The Click handler calls the same SaveChanges as the MouseDown handler above.
    ''' </summary>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        SaveChanges()
    End Sub

End Class
