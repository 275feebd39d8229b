' A Windows Forms dialog that creates or edits one supplier record. On load it opens a tracking
' data context and fills the payment-terms list. It then either loads the supplier keyed by
' SupplierNo or builds a new one with defaults, and binds the detail controls to that single
' Supplier object, so edits flow straight into it. On OK it requires a unique, non-blank name and
' may rename the supplier's document folder before it updates or adds the record. Callers must set
' reason and SupplierNo before the form loads; the two history tabs create their report views on
' first entry and key them to SupplierNo.
Imports System.ComponentModel
Imports IXTETOR
Imports IXTETOR.db
Imports IXTETOR.Exceptions
Imports Pelviria.Pro.WPF.Views.Reports.ProductReporting
Imports Pelviria.Pro.WPF.Views.ViewFactory
Imports Pelviria.Shared.View
Imports Pelviria.User
Imports Unity
Imports IoC = Pelviria.Pro.WPF.IoC

Public Class frmSupplierDetails
    Private ProductReportView As ProductSalesReportView
    Private PurchasesReportView As PurchasesReportView

    ''' <summary>
    ''' Why the form was opened. Load treats any value other than rsnEdit as a new supplier, while
    ''' btnOk_Click tests rsnNew explicitly.
    ''' </summary>
    Shadows Enum FormCreateReason
        rsnEdit
        rsnNew
    End Enum

    ''' <summary>
    ''' For an edit this is the key of the supplier to load. For a new supplier it stays 0 until
    ''' Suppliers.Add returns the new key, so the caller can read it after DialogResult.OK.
    ''' </summary>
    Dim _SupplierNo As Integer
    Dim _Reason As FormCreateReason


    Public Property reason() As FormCreateReason
        Get
            Return _Reason
        End Get
        Set(ByVal value As FormCreateReason)
            _Reason = value
        End Set
    End Property

    Public Property SupplierNo() As Integer
        Get
            Return _SupplierNo
        End Get
        Set(ByVal value As Integer)
            _SupplierNo = value
        End Set
    End Property


    ''' <summary>
    ''' The single object every bound control reads and writes; it must be assigned before the
    ''' bindings are added in Load.
    ''' </summary>
    Dim Supplier As Supplier = Nothing
    ''' <summary>
    ''' Created in Load with tracking; editing loads and updates through it, while adding a new
    ''' supplier passes Nothing instead.
    ''' </summary>
    Dim Ctx As PelviriaEntities = Nothing

    Dim PaymentTerms As List(Of PaymentTerm) = Nothing

    ''' <summary>
    ''' Name as first loaded, compared with the bound Supplier.Name to decide whether to recheck
    ''' uniqueness and rename the folder; it stays empty for a new supplier.
    ''' </summary>
    Dim OriginalSupplierName As String = String.Empty
    Private _userSettings As IUserSettings

    Private Sub InitialiseEdit()
        Supplier = Suppliers.Supplier(SupplierNo, Ctx)
        OriginalSupplierName = Supplier.Name
        Me.Text = "Edit Supplier - " & Supplier.Name
    End Sub

    Private Sub InitialiseNew()
        Supplier = New Supplier
        'Set defaults
        Supplier.CreditAccount = False
        Supplier.PaymentTermsId = 1
        Me.Text = "New Supplier"

    End Sub

    Private Sub frmSupplierDetails_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' The context and settings must exist before InitialiseEdit reads the supplier and before
        ' HandleSupplierNameChange reads DmsRootPath.
        Ctx = RenvaTraConnector.ContextWithTracking(Nothing)
        _userSettings = IoC.Container.Resolve(Of IUserSettings)()

        ' The combo is filled before the bindings so the SelectedValue binding has items to match
        ' against the supplier's PaymentTermsId.
        PopulatePaymentTerms()

        If Me.reason = FormCreateReason.rsnEdit Then
            InitialiseEdit()
        Else
            InitialiseNew()
        End If

        'Conventional Bindings
        txtSupplierName.DataBindings.Add(New Binding(PropName(Function() txtSupplierName.Text), Supplier, PropName(Function() Supplier.Name)))
        ' Each Binding ties a control property to the Supplier property of the same name, with
        ' both names produced by PropName from the lambdas rather than typed as strings.
        txtAddress1.DataBindings.Add(New Binding(PropName(Function() txtAddress1.Text), Supplier, PropName(Function() Supplier.Address1)))
        txtAddress2.DataBindings.Add(New Binding(PropName(Function() txtAddress2.Text), Supplier, PropName(Function() Supplier.Address2)))
        txtAddress3.DataBindings.Add(New Binding(PropName(Function() txtAddress3.Text), Supplier, PropName(Function() Supplier.Address3)))
        txtTown.DataBindings.Add(New Binding(PropName(Function() txtTown.Text), Supplier, PropName(Function() Supplier.Town)))
        txtCounty.DataBindings.Add(New Binding(PropName(Function() txtCounty.Text), Supplier, PropName(Function() Supplier.County)))
        txtPostcode.DataBindings.Add(New Binding(PropName(Function() txtPostcode.Text), Supplier, PropName(Function() Supplier.Postcode)))
        txtCountry.DataBindings.Add(New Binding(PropName(Function() txtCountry.Text), Supplier, PropName(Function() Supplier.Country)))
        txtTelephone.DataBindings.Add(New Binding(PropName(Function() txtTelephone.Text), Supplier, PropName(Function() Supplier.TelNo)))
        txtFax.DataBindings.Add(New Binding(PropName(Function() txtFax.Text), Supplier, PropName(Function() Supplier.FaxNo)))
        txtWebsite.DataBindings.Add(New Binding(PropName(Function() txtWebsite.Text), Supplier, PropName(Function() Supplier.WebAddress)))
        txtContactName.DataBindings.Add(New Binding(PropName(Function() txtContactName.Text), Supplier, PropName(Function() Supplier.ContactName)))
        txtContactTelephone.DataBindings.Add(New Binding(PropName(Function() txtContactTelephone.Text), Supplier, PropName(Function() Supplier.ContactTel)))
        txtContactFax.DataBindings.Add(New Binding(PropName(Function() txtContactFax.Text), Supplier, PropName(Function() Supplier.ContactFax)))
        txtContactEmail.DataBindings.Add(New Binding(PropName(Function() txtContactEmail.Text), Supplier, PropName(Function() Supplier.ContactEmail)))

        txtAccountNo.DataBindings.Add(New Binding(PropName(Function() txtAccountNo.Text), Supplier, PropName(Function() Supplier.AccountNo)))

        ' Formatting is enabled on this binding and the next so values convert between the
        ' control's text or selection and the non-string PaymentTermsId and CreditLimit.
        ddlPaymentTerms.DataBindings.Add(New Binding(PropName(Function() ddlPaymentTerms.SelectedValue), Supplier, PropName(Function() Supplier.PaymentTermsId), True))
        txtCreditLimit.DataBindings.Add(New Binding(PropName(Function() txtCreditLimit.Text), Supplier, PropName(Function() Supplier.CreditLimit), True))
        txtNotes.DataBindings.Add(New Binding(PropName(Function() txtNotes.Text), Supplier, PropName(Function() Supplier.Notes)))
    End Sub

    Private Sub PopulatePaymentTerms()

        PaymentTerms = IXTETOR.Payments.Terms.List(Nothing)
        ddlPaymentTerms.ValueMember = PropName(Function() PaymentTerms(0).PaymentTermsId) ' "PaymentTermsId"
        ddlPaymentTerms.DisplayMember = PropName(Function() PaymentTerms(0).Description) ' "Description"
        ddlPaymentTerms.DataSource = PaymentTerms

        ' Starts on the first term; the binding added later in Load then moves the selection to
        ' the supplier's own term.
        ddlPaymentTerms.SelectedIndex = 0

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' A name made only of spaces counts as blank.
        If txtSupplierName.Text.Trim = "" Then
            MessageBox.Show("Please enter a Supplier Name for this supplier", "Supplier Name", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' A new supplier is always checked; an edited one only when its name changed, so saving an
        ' unchanged name does not clash with its own record. The check ignores trailing spaces.
        If (Me.reason = FormCreateReason.rsnNew) Or ((Me.reason = FormCreateReason.rsnEdit) And (OriginalSupplierName <> Supplier.Name)) Then
            If Suppliers.Exists(txtSupplierName.Text.TrimEnd, Nothing) Then
                TabControl1.SelectedTab = tpSupplier 'Ensure the name field is visible to the user.
                txtSupplierName.Focus()
                txtSupplierName.SelectAll()
                MessageBox.Show("There is already a supplier named '" & txtSupplierName.Text.TrimEnd & "'." & vbNewLine & vbNewLine & "Supplier names must be unique.", "Supplier Name Already Exists", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        End If

        ' A False result leaves the form open with nothing saved, so the record name and folder
        ' name are not changed separately.
        If HandleSupplierNameChange() Then

            If Me.reason = FormCreateReason.rsnEdit Then 'Amend Supplier record
                ' The edit is saved through the form's tracking context and then logged as a
                ' history event for this supplier number.
                Suppliers.Update(Supplier, Ctx)
                Global.IXTETOR.History.SupplierEvent(gCurrentUser.PelviriaUserId, "Supplier Edited", Global.IXTETOR.History.HistoryEventType.htInformation, Me.SupplierNo, Nothing)
            Else
                SupplierNo = Suppliers.Add(Supplier, Nothing)
            End If

            ' OK is set only after a successful save, so the caller can trust SupplierNo.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Else
            'Changing the supplier name failed or was making an active folder on the server unreachable and
            'the user decided to abort the name change. Do nothing.
        End If
    End Sub

    ''' <summary>
    ''' Triggers a rename of the supplier folder on the server if required and applicable and
    ''' returns an indication as to whether the supplier should still be saved. Proceeding to
    ''' save the supplier is dependent on a return value of True.
    ''' </summary>
    ''' <returns>An indication as to whether the supplier should be saved or not.</returns>
    Private Function HandleSupplierNameChange() As Boolean
        Try
            ' Assigning to the function name sets the return value, so the function yields True
            ' when document management is off, the name is unchanged, or no old folder exists.
            HandleSupplierNameChange = True 'Default, will fall to here if the renaming task isn't applicable or elects to rename folder.
            If IXTETOR.Config.DocumentManagementEnabled Then

                If reason = FormCreateReason.rsnNew Then
                    HandleSupplierNameChange = True
                    Exit Function
                Else
                    If OriginalSupplierName <> Supplier.Name Then
                        Dim RootDir As String = _userSettings.DmsRootPath
                        ' RootDir is joined directly, so DmsRootPath must end with a separator.
                        ' For example, old name Acme Ltd and id 42 give RootDir & "Suppliers\Acme
                        ' Ltd - 42", if SafeFilePath leaves that name unchanged.
                        Dim SupplierFolder As String = RootDir & "Suppliers\" & IXTETOR.Helpers.SafeFilePath(OriginalSupplierName) & " - " & Supplier.SupplierId
                        If IO.Directory.Exists(SupplierFolder) Then 'Test that we have somewhere to rename.
                            If MessageBox.Show("This suppliers name has been changed and they have a folder that carries their name." & vbNewLine & vbNewLine & "Would you like to rename their folder to match their new name?" & vbNewLine & vbNewLine & "If you choose Yes (recommended) their folder will be renamed and still accessible from Pelviria." & vbNewLine & vbNewLine & "If you choose No their folder will retain the old name and will no longer be accessible from Pelviria.", "Supplier Folder Name change", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                                ' Choosing No keeps the old folder name but still lets the
                                ' supplier be saved.
                                Return True
                            End If

                            ' RenameDirectory takes only the new folder name, not a full path, so
                            ' the folder stays under Suppliers; the id suffix matches the pattern
                            ' built above.
                            Dim RenamedSupplier As String = IXTETOR.Helpers.SafeFilePath(Supplier.Name) & " - " & Supplier.SupplierId 'Hyphen with spaces either side
                            Dim Repeat As Boolean = True
                            ' The loop ends only through a return: True once the rename succeeds,
                            ' or False when the user cancels after an IOException.
                            While Repeat
                                Try
                                    FileIO.FileSystem.RenameDirectory(SupplierFolder, RenamedSupplier)
                                    Repeat = False
                                    Return True
                                Catch ex As IO.IOException
                                    If MessageBox.Show("Could not rename supplier folder. This can happen if someone has files within the folder open in another application." & vbNewLine & vbNewLine & "Close any open files and retry.", "Cannot Rename Folder", MessageBoxButtons.RetryCancel, MessageBoxIcon.Exclamation) = DialogResult.Cancel Then
                                        'The user has chosen to cancel the folder renaming process presumably because one of the folder contents is open. The caller needs to be informed so the supplier doesn't get saved - otherwise we have a potential name mix up.
                                        Return False
                                    End If
                                End Try
                            End While
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any other failure, such as building the path or renaming the folder, is reported and
            ' blocks the save.
            MessageBox.Show("Error renaming supplier folder." & vbNewLine & vbNewLine & ex.Message)
            Return False
        End Try
    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' NumberStyles.Any accepts currency symbols, thousands separators and similar formatting in
    ''' the current culture. Empty or unparsable text lands in the Catch. Setting e.Cancel keeps
    ''' focus in the box until the value is valid.
    ''' </summary>
    Private Sub txtCreditLimit_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtCreditLimit.Validating
        Try
            Dim Ld As Decimal = Decimal.Parse(txtCreditLimit.Text, Globalization.NumberStyles.Any)
            ' The upper bound is the largest value a SQL money column holds; both range checks
            ' run, but a parsed value can fail only one of them.
            If Ld > SqlTypes.SqlMoney.MaxValue.Value Then
                MessageBox.Show("Credit Limit must be less than " & SqlTypes.SqlMoney.MaxValue.ToString & ".", "Credit Limit Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
            End If
            If Ld < 0 Then
                MessageBox.Show("Credit Limit must be greater than or equal to zero.", "Credit Limit Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
            End If
        Catch ex As Exception
            MessageBox.Show("Credit Limit is not a valid amount.", "Credit Limit Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        End Try
    End Sub

    Private Sub LookupPostcode()
        ' Only null or empty text is refused here; a postcode of spaces is passed on to the lookup
        ' dialog.
        If String.IsNullOrEmpty(txtPostcode.Text) Then
            MessageBox.Show("Please enter a postcode to lookup.", "No Postcode Entered", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else

            Dim frm As New frmPostcodeLookup
            frm.PostCode = txtPostcode.Text
            ' Results are written to the Supplier object rather than the text boxes; a non-empty
            ' company name from the lookup replaces the supplier's name.
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then

                If Not String.IsNullOrEmpty(frm.AddressDetails.CompanyName) Then
                    Supplier.Name = frm.AddressDetails.CompanyName

                End If
                Supplier.Address1 = frm.AddressDetails.Address1
                Supplier.Address2 = frm.AddressDetails.Address2
                Supplier.Address3 = frm.AddressDetails.Address3
                Supplier.Town = frm.AddressDetails.Town
                Supplier.County = frm.AddressDetails.County
                ' The postcode comes back from the lookup form, so it takes whatever value that
                ' form holds after the lookup.
                Supplier.Postcode = frm.PostCode
            End If
        End If
    End Sub

    Private Sub btnPostcode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPostcode.Click
        LookupPostcode()
    End Sub

    Private Sub tpHistory_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tpHistory.Enter
        ' The view is created once and reused; each time the tab is entered it is re-keyed, so a
        ' supplier number set after the first visit is picked up.
        If ProductReportView Is Nothing Then
            Dim VF As IViewFactory = IoC.Container.Resolve(Of IViewFactory)()
            ProductReportView = VF.CreateProductSalesReportView(0, Views.Supplier)
            Me.ProductHistoryElementHost.Child = ProductReportView
        End If
        ' For a new supplier not yet saved the key is 0.
        ProductReportView.PublicViewModel.SetPrivateKey(Me._SupplierNo)
    End Sub

    Private Sub btnTelContact_Click(sender As Object, e As EventArgs) Handles btnTelContact.Click
        DialNumber(txtContactTelephone.Text)
    End Sub

    Private Sub btnTelMain_Click(sender As Object, e As EventArgs) Handles btnTelMain.Click
        DialNumber(txtTelephone.Text)
    End Sub

    ''' <summary>
    ''' Submits a HTTP GET request to the PhoneDialler service for the Telephone number given.
    ''' </summary>
    ''' <param name="Number">The number to dial.</param>
    Private Sub DialNumber(ByVal Number As String)
        Try
            ' A blank number is ignored without asking the user.
            If String.IsNullOrEmpty(Number) Then
                Exit Sub
            Else
                If MessageBox.Show("Are you sure you want to dial " & Number & "?", "Confirm Dial Supplier", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If

            Dim URLPrefix As String = IXTETOR.Config.Customers.URLPrefix
            Dim URLSuffix As String = IXTETOR.Config.Customers.URLSuffix

            ' The number is placed between the configured prefix and suffix without encoding;
            ' prefix P, number 0123 and suffix S give P0123S.
            Dim URL As String = URLPrefix & Number & URLSuffix
            Dim client As New Net.WebClient()
            ' The response body is discarded; only whether the request succeeds matters, and any
            ' failure reaches the Catch below.
            client.DownloadString(URL)

        Catch ex As Exception
            ' Errors are shown through PelviriaDlg with the full exception text from
            ' IXTETOR.Exceptions.ToString.
            PelviriaDlg.Show("Could not dial the number specified." & vbNewLine & vbNewLine & String.Format("ERROR: {0}", IXTETOR.Exceptions.ToString(ex)), "Could not dial number", MessageBoxButtons.OK, MessageBoxIcon.Error, "Phone dialler error dialogue", False, True, String.Empty, "")
        End Try
    End Sub

    Private Sub tpPurchaseHistory_Enter(sender As Object, e As EventArgs) Handles tpPurchaseHistory.Enter
        ' Follows the same pattern as the sales history tab: the view is built once and re-keyed
        ' on every entry.
        If PurchasesReportView Is Nothing Then
            Dim VF As IViewFactory = IoC.Container.Resolve(Of IViewFactory)()
            PurchasesReportView = VF.CreatePurchasesReportView(0, Views.Supplier)
            Me.PurchaseHistoryElementHost.Child = PurchasesReportView
        End If
        PurchasesReportView.PublicViewModel.SetPrivateKey(Me.SupplierNo)
    End Sub
End Class
