<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSupplierDetails
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents tpAccount As System.Windows.Forms.TabPage
    Friend WithEvents ddlPaymentTerms As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtCreditLimit As System.Windows.Forms.TextBox
    Friend WithEvents txtAccountNo As System.Windows.Forms.TextBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents btnPostcode As System.Windows.Forms.Button
    Friend WithEvents tpHistory As System.Windows.Forms.TabPage
    Friend WithEvents PelviriaHelpButton1 As AquilaControls.PelviriaHelpButton
    Friend WithEvents btnTelMain As System.Windows.Forms.Button
    Friend WithEvents btnTelContact As System.Windows.Forms.Button
    Friend WithEvents ProductHistoryElementHost As System.Windows.Forms.Integration.ElementHost
    Friend WithEvents tpPurchaseHistory As System.Windows.Forms.TabPage
    Friend WithEvents PurchaseHistoryElementHost As System.Windows.Forms.Integration.ElementHost
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSupplierDetails))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSupplierName = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpSupplier = New System.Windows.Forms.TabPage()
        Me.btnTelMain = New System.Windows.Forms.Button()
        Me.btnPostcode = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtAddress1 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtAddress2 = New System.Windows.Forms.TextBox()
        Me.txtAddress3 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtTown = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtCounty = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtPostcode = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtCountry = New System.Windows.Forms.TextBox()
        Me.txtTelephone = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtFax = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtWebsite = New System.Windows.Forms.TextBox()
        Me.tpContact = New System.Windows.Forms.TabPage()
        Me.btnTelContact = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtContactName = New System.Windows.Forms.TextBox()
        Me.txtContactTelephone = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtContactFax = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtContactEmail = New System.Windows.Forms.TextBox()
        Me.tpAccount = New System.Windows.Forms.TabPage()
        Me.ddlPaymentTerms = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtCreditLimit = New System.Windows.Forms.TextBox()
        Me.txtAccountNo = New System.Windows.Forms.TextBox()
        Me.tpNotes = New System.Windows.Forms.TabPage()
        Me.txtNotes = New System.Windows.Forms.TextBox()
        Me.tpHistory = New System.Windows.Forms.TabPage()
        Me.ProductHistoryElementHost = New System.Windows.Forms.Integration.ElementHost()
        Me.tpPurchaseHistory = New System.Windows.Forms.TabPage()
        Me.PurchaseHistoryElementHost = New System.Windows.Forms.Integration.ElementHost()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.PelviriaHelpButton1 = New AquilaControls.PelviriaHelpButton()
        Me.TabControl1.SuspendLayout()
        Me.tpSupplier.SuspendLayout()
        Me.tpContact.SuspendLayout()
        Me.tpAccount.SuspendLayout()
        Me.tpNotes.SuspendLayout()
        Me.tpHistory.SuspendLayout()
        Me.tpPurchaseHistory.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(385, 358)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 100
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(305, 358)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 99
        Me.btnOk.Text = "&Ok"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 23)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Supplier Name"
        '
        'txtSupplierName
        '
        Me.txtSupplierName.Location = New System.Drawing.Point(128, 16)
        Me.txtSupplierName.MaxLength = 50
        Me.txtSupplierName.Name = "txtSupplierName"
        Me.txtSupplierName.Size = New System.Drawing.Size(285, 20)
        Me.txtSupplierName.TabIndex = 1
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpSupplier)
        Me.TabControl1.Controls.Add(Me.tpContact)
        Me.TabControl1.Controls.Add(Me.tpAccount)
        Me.TabControl1.Controls.Add(Me.tpNotes)
        Me.TabControl1.Controls.Add(Me.tpHistory)
        Me.TabControl1.Controls.Add(Me.tpPurchaseHistory)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(465, 351)
        Me.TabControl1.TabIndex = 4
        '
        'tpSupplier
        '
        Me.tpSupplier.BackColor = System.Drawing.SystemColors.Control
        Me.tpSupplier.Controls.Add(Me.btnTelMain)
        Me.tpSupplier.Controls.Add(Me.btnPostcode)
        Me.tpSupplier.Controls.Add(Me.Label1)
        Me.tpSupplier.Controls.Add(Me.txtSupplierName)
        Me.tpSupplier.Controls.Add(Me.Label2)
        Me.tpSupplier.Controls.Add(Me.txtAddress1)
        Me.tpSupplier.Controls.Add(Me.Label3)
        Me.tpSupplier.Controls.Add(Me.txtAddress2)
        Me.tpSupplier.Controls.Add(Me.txtAddress3)
        Me.tpSupplier.Controls.Add(Me.Label4)
        Me.tpSupplier.Controls.Add(Me.txtTown)
        Me.tpSupplier.Controls.Add(Me.Label5)
        Me.tpSupplier.Controls.Add(Me.txtCounty)
        Me.tpSupplier.Controls.Add(Me.Label6)
        Me.tpSupplier.Controls.Add(Me.Label7)
        Me.tpSupplier.Controls.Add(Me.txtPostcode)
        Me.tpSupplier.Controls.Add(Me.Label8)
        Me.tpSupplier.Controls.Add(Me.txtCountry)
        Me.tpSupplier.Controls.Add(Me.txtTelephone)
        Me.tpSupplier.Controls.Add(Me.Label9)
        Me.tpSupplier.Controls.Add(Me.Label10)
        Me.tpSupplier.Controls.Add(Me.txtFax)
        Me.tpSupplier.Controls.Add(Me.Label11)
        Me.tpSupplier.Controls.Add(Me.txtWebsite)
        Me.tpSupplier.Location = New System.Drawing.Point(4, 22)
        Me.tpSupplier.Name = "tpSupplier"
        Me.tpSupplier.Size = New System.Drawing.Size(457, 325)
        Me.tpSupplier.TabIndex = 0
        Me.tpSupplier.Text = "Supplier"
        '
        'btnTelMain
        '
        Me.btnTelMain.Image = My.Resources.telephone
        Me.btnTelMain.Location = New System.Drawing.Point(423, 232)
        Me.btnTelMain.Name = "btnTelMain"
        Me.btnTelMain.Size = New System.Drawing.Size(24, 22)
        Me.btnTelMain.TabIndex = 13
        Me.btnTelMain.UseVisualStyleBackColor = True
        '
        'btnPostcode
        '
        Me.btnPostcode.Image = My.Resources.mail2_view
        Me.btnPostcode.Location = New System.Drawing.Point(423, 166)
        Me.btnPostcode.Name = "btnPostcode"
        Me.btnPostcode.Size = New System.Drawing.Size(26, 23)
        Me.btnPostcode.TabIndex = 12
        Me.btnPostcode.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 23)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Address 1"
        '
        'txtAddress1
        '
        Me.txtAddress1.Location = New System.Drawing.Point(128, 48)
        Me.txtAddress1.MaxLength = 50
        Me.txtAddress1.Name = "txtAddress1"
        Me.txtAddress1.Size = New System.Drawing.Size(285, 20)
        Me.txtAddress1.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 23)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Address 2"
        '
        'txtAddress2
        '
        Me.txtAddress2.Location = New System.Drawing.Point(128, 72)
        Me.txtAddress2.MaxLength = 50
        Me.txtAddress2.Name = "txtAddress2"
        Me.txtAddress2.Size = New System.Drawing.Size(285, 20)
        Me.txtAddress2.TabIndex = 3
        '
        'txtAddress3
        '
        Me.txtAddress3.Location = New System.Drawing.Point(128, 96)
        Me.txtAddress3.MaxLength = 50
        Me.txtAddress3.Name = "txtAddress3"
        Me.txtAddress3.Size = New System.Drawing.Size(285, 20)
        Me.txtAddress3.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 23)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Address 3"
        '
        'txtTown
        '
        Me.txtTown.Location = New System.Drawing.Point(128, 120)
        Me.txtTown.MaxLength = 50
        Me.txtTown.Name = "txtTown"
        Me.txtTown.Size = New System.Drawing.Size(285, 20)
        Me.txtTown.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 120)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 23)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Town"
        '
        'txtCounty
        '
        Me.txtCounty.Location = New System.Drawing.Point(128, 144)
        Me.txtCounty.MaxLength = 50
        Me.txtCounty.Name = "txtCounty"
        Me.txtCounty.Size = New System.Drawing.Size(285, 20)
        Me.txtCounty.TabIndex = 6
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 144)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 23)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "County"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(16, 168)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 23)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Postcode"
        '
        'txtPostcode
        '
        Me.txtPostcode.Location = New System.Drawing.Point(128, 168)
        Me.txtPostcode.MaxLength = 10
        Me.txtPostcode.Name = "txtPostcode"
        Me.txtPostcode.Size = New System.Drawing.Size(285, 20)
        Me.txtPostcode.TabIndex = 7
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(16, 192)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(100, 23)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Country"
        '
        'txtCountry
        '
        Me.txtCountry.Location = New System.Drawing.Point(128, 192)
        Me.txtCountry.MaxLength = 50
        Me.txtCountry.Name = "txtCountry"
        Me.txtCountry.Size = New System.Drawing.Size(285, 20)
        Me.txtCountry.TabIndex = 8
        '
        'txtTelephone
        '
        Me.txtTelephone.Location = New System.Drawing.Point(128, 232)
        Me.txtTelephone.MaxLength = 20
        Me.txtTelephone.Name = "txtTelephone"
        Me.txtTelephone.Size = New System.Drawing.Size(285, 20)
        Me.txtTelephone.TabIndex = 9
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(16, 232)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(100, 23)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Main Telephone"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(16, 256)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(100, 23)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Main FAX"
        '
        'txtFax
        '
        Me.txtFax.Location = New System.Drawing.Point(128, 256)
        Me.txtFax.MaxLength = 20
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(285, 20)
        Me.txtFax.TabIndex = 10
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(16, 280)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(100, 23)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "Website"
        '
        'txtWebsite
        '
        Me.txtWebsite.Location = New System.Drawing.Point(128, 280)
        Me.txtWebsite.MaxLength = 50
        Me.txtWebsite.Name = "txtWebsite"
        Me.txtWebsite.Size = New System.Drawing.Size(285, 20)
        Me.txtWebsite.TabIndex = 11
        '
        'tpContact
        '
        Me.tpContact.BackColor = System.Drawing.SystemColors.Control
        Me.tpContact.Controls.Add(Me.btnTelContact)
        Me.tpContact.Controls.Add(Me.Label13)
        Me.tpContact.Controls.Add(Me.txtContactName)
        Me.tpContact.Controls.Add(Me.txtContactTelephone)
        Me.tpContact.Controls.Add(Me.Label14)
        Me.tpContact.Controls.Add(Me.Label15)
        Me.tpContact.Controls.Add(Me.txtContactFax)
        Me.tpContact.Controls.Add(Me.Label16)
        Me.tpContact.Controls.Add(Me.txtContactEmail)
        Me.tpContact.Location = New System.Drawing.Point(4, 22)
        Me.tpContact.Name = "tpContact"
        Me.tpContact.Size = New System.Drawing.Size(457, 325)
        Me.tpContact.TabIndex = 1
        Me.tpContact.Text = "Contact"
        '
        'btnTelContact
        '
        Me.btnTelContact.Image = My.Resources.telephone
        Me.btnTelContact.Location = New System.Drawing.Point(428, 63)
        Me.btnTelContact.Name = "btnTelContact"
        Me.btnTelContact.Size = New System.Drawing.Size(24, 22)
        Me.btnTelContact.TabIndex = 8
        Me.btnTelContact.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(16, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(100, 23)
        Me.Label13.TabIndex = 7
        Me.Label13.Text = "Contact Name"
        '
        'txtContactName
        '
        Me.txtContactName.Location = New System.Drawing.Point(128, 16)
        Me.txtContactName.MaxLength = 50
        Me.txtContactName.Name = "txtContactName"
        Me.txtContactName.Size = New System.Drawing.Size(297, 20)
        Me.txtContactName.TabIndex = 1
        '
        'txtContactTelephone
        '
        Me.txtContactTelephone.Location = New System.Drawing.Point(128, 64)
        Me.txtContactTelephone.MaxLength = 20
        Me.txtContactTelephone.Name = "txtContactTelephone"
        Me.txtContactTelephone.Size = New System.Drawing.Size(297, 20)
        Me.txtContactTelephone.TabIndex = 2
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(16, 64)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(100, 23)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = "Contact Telephone"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(16, 88)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(100, 23)
        Me.Label15.TabIndex = 5
        Me.Label15.Text = "Contact FAX"
        '
        'txtContactFax
        '
        Me.txtContactFax.Location = New System.Drawing.Point(128, 88)
        Me.txtContactFax.MaxLength = 20
        Me.txtContactFax.Name = "txtContactFax"
        Me.txtContactFax.Size = New System.Drawing.Size(297, 20)
        Me.txtContactFax.TabIndex = 3
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(16, 136)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(100, 23)
        Me.Label16.TabIndex = 6
        Me.Label16.Text = "Contact eMail"
        '
        'txtContactEmail
        '
        Me.txtContactEmail.Location = New System.Drawing.Point(128, 136)
        Me.txtContactEmail.MaxLength = 50
        Me.txtContactEmail.Multiline = True
        Me.txtContactEmail.Name = "txtContactEmail"
        Me.txtContactEmail.Size = New System.Drawing.Size(297, 20)
        Me.txtContactEmail.TabIndex = 4
        '
        'tpAccount
        '
        Me.tpAccount.BackColor = System.Drawing.SystemColors.Control
        Me.tpAccount.Controls.Add(Me.ddlPaymentTerms)
        Me.tpAccount.Controls.Add(Me.Label18)
        Me.tpAccount.Controls.Add(Me.Label17)
        Me.tpAccount.Controls.Add(Me.Label12)
        Me.tpAccount.Controls.Add(Me.txtCreditLimit)
        Me.tpAccount.Controls.Add(Me.txtAccountNo)
        Me.tpAccount.Location = New System.Drawing.Point(4, 22)
        Me.tpAccount.Name = "tpAccount"
        Me.tpAccount.Padding = New System.Windows.Forms.Padding(3)
        Me.tpAccount.Size = New System.Drawing.Size(457, 325)
        Me.tpAccount.TabIndex = 3
        Me.tpAccount.Text = "Account"
        '
        'ddlPaymentTerms
        '
        Me.ddlPaymentTerms.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlPaymentTerms.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ddlPaymentTerms.FormattingEnabled = True
        Me.ddlPaymentTerms.Location = New System.Drawing.Point(127, 62)
        Me.ddlPaymentTerms.Name = "ddlPaymentTerms"
        Me.ddlPaymentTerms.Size = New System.Drawing.Size(299, 21)
        Me.ddlPaymentTerms.TabIndex = 16
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(15, 65)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(100, 23)
        Me.Label18.TabIndex = 14
        Me.Label18.Text = "Payment Terms"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(15, 104)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(100, 23)
        Me.Label17.TabIndex = 14
        Me.Label17.Text = "Credit Limit"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(15, 21)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(100, 23)
        Me.Label12.TabIndex = 14
        Me.Label12.Text = "Account No."
        '
        'txtCreditLimit
        '
        Me.txtCreditLimit.Location = New System.Drawing.Point(127, 104)
        Me.txtCreditLimit.MaxLength = 20
        Me.txtCreditLimit.Name = "txtCreditLimit"
        Me.txtCreditLimit.Size = New System.Drawing.Size(299, 20)
        Me.txtCreditLimit.TabIndex = 17
        '
        'txtAccountNo
        '
        Me.txtAccountNo.Location = New System.Drawing.Point(127, 21)
        Me.txtAccountNo.MaxLength = 20
        Me.txtAccountNo.Name = "txtAccountNo"
        Me.txtAccountNo.Size = New System.Drawing.Size(299, 20)
        Me.txtAccountNo.TabIndex = 15
        '
        'tpNotes
        '
        Me.tpNotes.Controls.Add(Me.txtNotes)
        Me.tpNotes.Location = New System.Drawing.Point(4, 22)
        Me.tpNotes.Name = "tpNotes"
        Me.tpNotes.Size = New System.Drawing.Size(457, 325)
        Me.tpNotes.TabIndex = 2
        Me.tpNotes.Text = "Notes"
        Me.tpNotes.UseVisualStyleBackColor = True
        '
        'txtNotes
        '
        Me.txtNotes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNotes.Location = New System.Drawing.Point(0, 0)
        Me.txtNotes.MaxLength = 30000
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotes.Size = New System.Drawing.Size(457, 325)
        Me.txtNotes.TabIndex = 0
        '
        'tpHistory
        '
        Me.tpHistory.BackColor = System.Drawing.SystemColors.Control
        Me.tpHistory.Controls.Add(Me.ProductHistoryElementHost)
        Me.tpHistory.Location = New System.Drawing.Point(4, 22)
        Me.tpHistory.Name = "tpHistory"
        Me.tpHistory.Padding = New System.Windows.Forms.Padding(3)
        Me.tpHistory.Size = New System.Drawing.Size(457, 325)
        Me.tpHistory.TabIndex = 4
        Me.tpHistory.Text = "Product Sales History"
        '
        'ProductHistoryElementHost
        '
        Me.ProductHistoryElementHost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProductHistoryElementHost.Location = New System.Drawing.Point(3, 3)
        Me.ProductHistoryElementHost.Name = "ProductHistoryElementHost"
        Me.ProductHistoryElementHost.Size = New System.Drawing.Size(451, 319)
        Me.ProductHistoryElementHost.TabIndex = 0
        Me.ProductHistoryElementHost.Text = "ElementHost1"
        Me.ProductHistoryElementHost.Child = Nothing
        '
        'tpPurchaseHistory
        '
        Me.tpPurchaseHistory.BackColor = System.Drawing.SystemColors.Control
        Me.tpPurchaseHistory.Controls.Add(Me.PurchaseHistoryElementHost)
        Me.tpPurchaseHistory.Location = New System.Drawing.Point(4, 22)
        Me.tpPurchaseHistory.Name = "tpPurchaseHistory"
        Me.tpPurchaseHistory.Size = New System.Drawing.Size(457, 325)
        Me.tpPurchaseHistory.TabIndex = 5
        Me.tpPurchaseHistory.Text = "Purchase History"
        '
        'PurchaseHistoryElementHost
        '
        Me.PurchaseHistoryElementHost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PurchaseHistoryElementHost.Location = New System.Drawing.Point(0, 0)
        Me.PurchaseHistoryElementHost.Name = "PurchaseHistoryElementHost"
        Me.PurchaseHistoryElementHost.Size = New System.Drawing.Size(457, 325)
        Me.PurchaseHistoryElementHost.TabIndex = 0
        Me.PurchaseHistoryElementHost.Text = "ElementHost1"
        Me.PurchaseHistoryElementHost.Child = Nothing
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'PelviriaHelpButton1
        '
        Me.PelviriaHelpButton1.HelpTopicUrl = "https://help.vendor.example/Help/adding_suppliers"
        Me.PelviriaHelpButton1.Image = CType(resources.GetObject("PelviriaHelpButton1.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton1.Location = New System.Drawing.Point(4, 364)
        Me.PelviriaHelpButton1.Name = "PelviriaHelpButton1"
        Me.PelviriaHelpButton1.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton1.TabIndex = 101
        Me.PelviriaHelpButton1.TabStop = False
        '
        'frmSupplierDetails
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(465, 388)
        Me.Controls.Add(Me.PelviriaHelpButton1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSupplierDetails"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Supplier Details"
        Me.TabControl1.ResumeLayout(False)
        Me.tpSupplier.ResumeLayout(False)
        Me.tpSupplier.PerformLayout()
        Me.tpContact.ResumeLayout(False)
        Me.tpContact.PerformLayout()
        Me.tpAccount.ResumeLayout(False)
        Me.tpAccount.PerformLayout()
        Me.tpNotes.ResumeLayout(False)
        Me.tpNotes.PerformLayout()
        Me.tpHistory.ResumeLayout(False)
        Me.tpPurchaseHistory.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSupplierName As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpSupplier As System.Windows.Forms.TabPage
    Friend WithEvents tpContact As System.Windows.Forms.TabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress3 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtTown As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtCounty As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtPostcode As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtCountry As System.Windows.Forms.TextBox
    Friend WithEvents txtTelephone As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtFax As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtWebsite As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtContactName As System.Windows.Forms.TextBox
    Friend WithEvents txtContactTelephone As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtContactFax As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtContactEmail As System.Windows.Forms.TextBox
    Friend WithEvents tpNotes As System.Windows.Forms.TabPage
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
End Class
