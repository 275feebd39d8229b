<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCustomerDetails
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCustomerDetails))
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txtFax = New System.Windows.Forms.TextBox()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtFirstName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSurname = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtAddress3 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtAddress1 = New System.Windows.Forms.TextBox()
        Me.txtAddress2 = New System.Windows.Forms.TextBox()
        Me.txtCounty = New System.Windows.Forms.TextBox()
        Me.txtTown = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtPostcode = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtCompany = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtJobTitle = New System.Windows.Forms.TextBox()
        Me.txtDepartment = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtTel1 = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtTel2 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtTel3 = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txtOtherTel = New System.Windows.Forms.TextBox()
        Me.txtCountry = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txtDelTitle = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtDelFirstName = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtDelSurname = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtDelAddress3 = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtDelAddress1 = New System.Windows.Forms.TextBox()
        Me.txtDelAddress2 = New System.Windows.Forms.TextBox()
        Me.txtDelCounty = New System.Windows.Forms.TextBox()
        Me.txtDelTown = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtDelPostcode = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtDelCompany = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtDelJobTitle = New System.Windows.Forms.TextBox()
        Me.txtDelDepartment = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txtDelTelephone = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txtDelEmail = New System.Windows.Forms.TextBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.conn = New System.Data.SqlClient.SqlConnection()
        Me.txtNotes = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpCustomerDetails = New System.Windows.Forms.TabPage()
        Me.btnPostCode = New System.Windows.Forms.Button()
        Me.ddlType = New System.Windows.Forms.ComboBox()
        Me.btnTelOther = New System.Windows.Forms.Button()
        Me.ddlRelationship = New System.Windows.Forms.ComboBox()
        Me.btnTelMobile = New System.Windows.Forms.Button()
        Me.btnTelHome = New System.Windows.Forms.Button()
        Me.btnEmail = New System.Windows.Forms.Button()
        Me.btnTelWork = New System.Windows.Forms.Button()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.cbSubscribeNewsletter = New System.Windows.Forms.CheckBox()
        Me.tpDeliveryDetails = New System.Windows.Forms.TabPage()
        Me.btnCopyToDelivery = New System.Windows.Forms.Button()
        Me.btnDeliveryPostcode = New System.Windows.Forms.Button()
        Me.btnDelEmail = New System.Windows.Forms.Button()
        Me.btnDelTelephone = New System.Windows.Forms.Button()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.txtDelCountry = New System.Windows.Forms.TextBox()
        Me.tpAccount = New System.Windows.Forms.TabPage()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.ddlPaymentTerms = New System.Windows.Forms.ComboBox()
        Me.txtAvailableBalance = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.txtCreditLimit = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.cbTradeAccount = New System.Windows.Forms.CheckBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.tpLoyalty = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtLoyaltyPoints = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.lblLoyaltyPointsValue = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.gbLoyaltyCards = New System.Windows.Forms.GroupBox()
        Me.btnLoyaltyCardRemove = New System.Windows.Forms.Button()
        Me.btnLoyaltyCardAdd = New System.Windows.Forms.Button()
        Me.lvLoyaltyCards = New System.Windows.Forms.ListView()
        Me.tpHistory = New System.Windows.Forms.TabPage()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PelviriaHelpButton1 = New AquilaControls.PelviriaHelpButton()
        Me.TabControl1.SuspendLayout()
        Me.tpCustomerDetails.SuspendLayout()
        Me.tpDeliveryDetails.SuspendLayout()
        Me.tpAccount.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.tpLoyalty.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.gbLoyaltyCards.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(259, 235)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(72, 23)
        Me.Label31.TabIndex = 2
        Me.Label31.Text = "Fax"
        '
        'txtFax
        '
        Me.txtFax.Location = New System.Drawing.Point(331, 235)
        Me.txtFax.MaxLength = 50
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(136, 20)
        Me.txtFax.TabIndex = 23
        '
        'txtTitle
        '
        Me.txtTitle.Location = New System.Drawing.Point(85, 19)
        Me.txtTitle.MaxLength = 50
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(56, 20)
        Me.txtTitle.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(13, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "First Name"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(13, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 23)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Title"
        '
        'txtFirstName
        '
        Me.txtFirstName.Location = New System.Drawing.Point(85, 43)
        Me.txtFirstName.MaxLength = 50
        Me.txtFirstName.Name = "txtFirstName"
        Me.txtFirstName.Size = New System.Drawing.Size(136, 20)
        Me.txtFirstName.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(13, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 23)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Surname"
        '
        'txtSurname
        '
        Me.txtSurname.Location = New System.Drawing.Point(85, 67)
        Me.txtSurname.MaxLength = 50
        Me.txtSurname.Name = "txtSurname"
        Me.txtSurname.Size = New System.Drawing.Size(136, 20)
        Me.txtSurname.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(259, 67)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 23)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Address 3"
        '
        'txtAddress3
        '
        Me.txtAddress3.Location = New System.Drawing.Point(331, 67)
        Me.txtAddress3.MaxLength = 50
        Me.txtAddress3.Name = "txtAddress3"
        Me.txtAddress3.Size = New System.Drawing.Size(136, 20)
        Me.txtAddress3.TabIndex = 16
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(259, 19)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 23)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Address 1"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(259, 43)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(72, 23)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Address 2"
        '
        'txtAddress1
        '
        Me.txtAddress1.Location = New System.Drawing.Point(331, 19)
        Me.txtAddress1.MaxLength = 50
        Me.txtAddress1.Name = "txtAddress1"
        Me.txtAddress1.Size = New System.Drawing.Size(136, 20)
        Me.txtAddress1.TabIndex = 14
        '
        'txtAddress2
        '
        Me.txtAddress2.Location = New System.Drawing.Point(331, 43)
        Me.txtAddress2.MaxLength = 50
        Me.txtAddress2.Name = "txtAddress2"
        Me.txtAddress2.Size = New System.Drawing.Size(136, 20)
        Me.txtAddress2.TabIndex = 15
        '
        'txtCounty
        '
        Me.txtCounty.Location = New System.Drawing.Point(331, 115)
        Me.txtCounty.MaxLength = 50
        Me.txtCounty.Name = "txtCounty"
        Me.txtCounty.Size = New System.Drawing.Size(136, 20)
        Me.txtCounty.TabIndex = 18
        '
        'txtTown
        '
        Me.txtTown.Location = New System.Drawing.Point(331, 91)
        Me.txtTown.MaxLength = 50
        Me.txtTown.Name = "txtTown"
        Me.txtTown.Size = New System.Drawing.Size(136, 20)
        Me.txtTown.TabIndex = 17
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(259, 115)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 23)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "County"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(259, 91)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 23)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Town"
        '
        'txtPostcode
        '
        Me.txtPostcode.Location = New System.Drawing.Point(331, 139)
        Me.txtPostcode.MaxLength = 50
        Me.txtPostcode.Name = "txtPostcode"
        Me.txtPostcode.Size = New System.Drawing.Size(136, 20)
        Me.txtPostcode.TabIndex = 19
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(259, 139)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(72, 23)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Postcode"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(13, 163)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(72, 23)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Company"
        '
        'txtCompany
        '
        Me.txtCompany.Location = New System.Drawing.Point(85, 163)
        Me.txtCompany.MaxLength = 50
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Size = New System.Drawing.Size(136, 20)
        Me.txtCompany.TabIndex = 5
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(13, 115)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(72, 23)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Job Title"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(13, 139)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(72, 23)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Department"
        '
        'txtJobTitle
        '
        Me.txtJobTitle.Location = New System.Drawing.Point(85, 115)
        Me.txtJobTitle.MaxLength = 50
        Me.txtJobTitle.Name = "txtJobTitle"
        Me.txtJobTitle.Size = New System.Drawing.Size(136, 20)
        Me.txtJobTitle.TabIndex = 3
        '
        'txtDepartment
        '
        Me.txtDepartment.Location = New System.Drawing.Point(85, 139)
        Me.txtDepartment.MaxLength = 50
        Me.txtDepartment.Name = "txtDepartment"
        Me.txtDepartment.Size = New System.Drawing.Size(136, 20)
        Me.txtDepartment.TabIndex = 4
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(13, 211)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(72, 23)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Work Tel"
        '
        'txtTel1
        '
        Me.txtTel1.Location = New System.Drawing.Point(85, 211)
        Me.txtTel1.MaxLength = 50
        Me.txtTel1.Name = "txtTel1"
        Me.txtTel1.Size = New System.Drawing.Size(136, 20)
        Me.txtTel1.TabIndex = 6
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(259, 211)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(72, 23)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "eMail"
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(331, 211)
        Me.txtEmail.MaxLength = 50
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(136, 20)
        Me.txtEmail.TabIndex = 21
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(13, 235)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(72, 23)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Home Tel"
        '
        'txtTel2
        '
        Me.txtTel2.Location = New System.Drawing.Point(85, 235)
        Me.txtTel2.MaxLength = 50
        Me.txtTel2.Name = "txtTel2"
        Me.txtTel2.Size = New System.Drawing.Size(136, 20)
        Me.txtTel2.TabIndex = 8
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(13, 259)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(72, 23)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "Mobile"
        '
        'txtTel3
        '
        Me.txtTel3.Location = New System.Drawing.Point(85, 259)
        Me.txtTel3.MaxLength = 50
        Me.txtTel3.Name = "txtTel3"
        Me.txtTel3.Size = New System.Drawing.Size(136, 20)
        Me.txtTel3.TabIndex = 10
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(13, 283)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(72, 23)
        Me.Label32.TabIndex = 0
        Me.Label32.Text = "Other Tel"
        '
        'txtOtherTel
        '
        Me.txtOtherTel.Location = New System.Drawing.Point(85, 283)
        Me.txtOtherTel.MaxLength = 50
        Me.txtOtherTel.Name = "txtOtherTel"
        Me.txtOtherTel.Size = New System.Drawing.Size(136, 20)
        Me.txtOtherTel.TabIndex = 12
        '
        'txtCountry
        '
        Me.txtCountry.Location = New System.Drawing.Point(331, 163)
        Me.txtCountry.MaxLength = 50
        Me.txtCountry.Name = "txtCountry"
        Me.txtCountry.Size = New System.Drawing.Size(136, 20)
        Me.txtCountry.TabIndex = 20
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(259, 163)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(72, 23)
        Me.Label33.TabIndex = 0
        Me.Label33.Text = "Country"
        '
        'txtDelTitle
        '
        Me.txtDelTitle.Location = New System.Drawing.Point(85, 19)
        Me.txtDelTitle.MaxLength = 50
        Me.txtDelTitle.Name = "txtDelTitle"
        Me.txtDelTitle.Size = New System.Drawing.Size(56, 20)
        Me.txtDelTitle.TabIndex = 0
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(13, 43)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(72, 23)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "First Name"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(13, 19)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(40, 23)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "Title"
        '
        'txtDelFirstName
        '
        Me.txtDelFirstName.Location = New System.Drawing.Point(85, 43)
        Me.txtDelFirstName.MaxLength = 50
        Me.txtDelFirstName.Name = "txtDelFirstName"
        Me.txtDelFirstName.Size = New System.Drawing.Size(136, 20)
        Me.txtDelFirstName.TabIndex = 1
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(13, 67)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(72, 23)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "Surname"
        '
        'txtDelSurname
        '
        Me.txtDelSurname.Location = New System.Drawing.Point(85, 67)
        Me.txtDelSurname.MaxLength = 50
        Me.txtDelSurname.Name = "txtDelSurname"
        Me.txtDelSurname.Size = New System.Drawing.Size(136, 20)
        Me.txtDelSurname.TabIndex = 2
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(259, 67)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(72, 23)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "Address 3"
        '
        'txtDelAddress3
        '
        Me.txtDelAddress3.Location = New System.Drawing.Point(331, 67)
        Me.txtDelAddress3.MaxLength = 50
        Me.txtDelAddress3.Name = "txtDelAddress3"
        Me.txtDelAddress3.Size = New System.Drawing.Size(136, 20)
        Me.txtDelAddress3.TabIndex = 10
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(259, 19)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(72, 23)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Address 1"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(259, 43)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(72, 23)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "Address 2"
        '
        'txtDelAddress1
        '
        Me.txtDelAddress1.Location = New System.Drawing.Point(331, 19)
        Me.txtDelAddress1.MaxLength = 50
        Me.txtDelAddress1.Name = "txtDelAddress1"
        Me.txtDelAddress1.Size = New System.Drawing.Size(136, 20)
        Me.txtDelAddress1.TabIndex = 8
        '
        'txtDelAddress2
        '
        Me.txtDelAddress2.Location = New System.Drawing.Point(331, 43)
        Me.txtDelAddress2.MaxLength = 50
        Me.txtDelAddress2.Name = "txtDelAddress2"
        Me.txtDelAddress2.Size = New System.Drawing.Size(136, 20)
        Me.txtDelAddress2.TabIndex = 9
        '
        'txtDelCounty
        '
        Me.txtDelCounty.Location = New System.Drawing.Point(331, 115)
        Me.txtDelCounty.MaxLength = 50
        Me.txtDelCounty.Name = "txtDelCounty"
        Me.txtDelCounty.Size = New System.Drawing.Size(136, 20)
        Me.txtDelCounty.TabIndex = 12
        '
        'txtDelTown
        '
        Me.txtDelTown.Location = New System.Drawing.Point(331, 91)
        Me.txtDelTown.MaxLength = 50
        Me.txtDelTown.Name = "txtDelTown"
        Me.txtDelTown.Size = New System.Drawing.Size(136, 20)
        Me.txtDelTown.TabIndex = 11
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(259, 115)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(72, 23)
        Me.Label23.TabIndex = 0
        Me.Label23.Text = "County"
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(259, 91)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(72, 23)
        Me.Label24.TabIndex = 0
        Me.Label24.Text = "Town"
        '
        'txtDelPostcode
        '
        Me.txtDelPostcode.Location = New System.Drawing.Point(331, 139)
        Me.txtDelPostcode.MaxLength = 50
        Me.txtDelPostcode.Name = "txtDelPostcode"
        Me.txtDelPostcode.Size = New System.Drawing.Size(136, 20)
        Me.txtDelPostcode.TabIndex = 13
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(259, 139)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(72, 23)
        Me.Label25.TabIndex = 0
        Me.Label25.Text = "Postcode"
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(13, 163)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(72, 23)
        Me.Label26.TabIndex = 0
        Me.Label26.Text = "Company"
        '
        'txtDelCompany
        '
        Me.txtDelCompany.Location = New System.Drawing.Point(85, 163)
        Me.txtDelCompany.MaxLength = 50
        Me.txtDelCompany.Name = "txtDelCompany"
        Me.txtDelCompany.Size = New System.Drawing.Size(136, 20)
        Me.txtDelCompany.TabIndex = 5
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(13, 115)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(72, 23)
        Me.Label27.TabIndex = 0
        Me.Label27.Text = "Job Title"
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(13, 139)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(72, 23)
        Me.Label28.TabIndex = 0
        Me.Label28.Text = "Department"
        '
        'txtDelJobTitle
        '
        Me.txtDelJobTitle.Location = New System.Drawing.Point(85, 115)
        Me.txtDelJobTitle.MaxLength = 50
        Me.txtDelJobTitle.Name = "txtDelJobTitle"
        Me.txtDelJobTitle.Size = New System.Drawing.Size(136, 20)
        Me.txtDelJobTitle.TabIndex = 3
        '
        'txtDelDepartment
        '
        Me.txtDelDepartment.Location = New System.Drawing.Point(85, 139)
        Me.txtDelDepartment.MaxLength = 50
        Me.txtDelDepartment.Name = "txtDelDepartment"
        Me.txtDelDepartment.Size = New System.Drawing.Size(136, 20)
        Me.txtDelDepartment.TabIndex = 4
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(13, 211)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(72, 23)
        Me.Label29.TabIndex = 0
        Me.Label29.Text = "Telephone"
        '
        'txtDelTelephone
        '
        Me.txtDelTelephone.Location = New System.Drawing.Point(85, 211)
        Me.txtDelTelephone.MaxLength = 50
        Me.txtDelTelephone.Name = "txtDelTelephone"
        Me.txtDelTelephone.Size = New System.Drawing.Size(136, 20)
        Me.txtDelTelephone.TabIndex = 6
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(259, 211)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(72, 23)
        Me.Label30.TabIndex = 0
        Me.Label30.Text = "eMail"
        '
        'txtDelEmail
        '
        Me.txtDelEmail.Location = New System.Drawing.Point(331, 211)
        Me.txtDelEmail.MaxLength = 50
        Me.txtDelEmail.Name = "txtDelEmail"
        Me.txtDelEmail.Size = New System.Drawing.Size(136, 20)
        Me.txtDelEmail.TabIndex = 15
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(441, 407)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(361, 407)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 3
        Me.btnOk.Text = "&Ok"
        '
        'conn
        '
        Me.conn.FireInfoMessageEventOnUserErrors = False
        '
        'txtNotes
        '
        Me.txtNotes.Location = New System.Drawing.Point(16, 16)
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotes.Size = New System.Drawing.Size(466, 330)
        Me.txtNotes.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpCustomerDetails)
        Me.TabControl1.Controls.Add(Me.tpDeliveryDetails)
        Me.TabControl1.Controls.Add(Me.tpAccount)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.tpLoyalty)
        Me.TabControl1.Controls.Add(Me.tpHistory)
        Me.TabControl1.ImageList = Me.ImageList1
        Me.TabControl1.Location = New System.Drawing.Point(8, 6)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(508, 392)
        Me.TabControl1.TabIndex = 5
        '
        'tpCustomerDetails
        '
        Me.tpCustomerDetails.BackColor = System.Drawing.SystemColors.Control
        Me.tpCustomerDetails.Controls.Add(Me.btnPostCode)
        Me.tpCustomerDetails.Controls.Add(Me.ddlType)
        Me.tpCustomerDetails.Controls.Add(Me.btnTelOther)
        Me.tpCustomerDetails.Controls.Add(Me.ddlRelationship)
        Me.tpCustomerDetails.Controls.Add(Me.btnTelMobile)
        Me.tpCustomerDetails.Controls.Add(Me.btnTelHome)
        Me.tpCustomerDetails.Controls.Add(Me.btnEmail)
        Me.tpCustomerDetails.Controls.Add(Me.btnTelWork)
        Me.tpCustomerDetails.Controls.Add(Me.Label40)
        Me.tpCustomerDetails.Controls.Add(Me.Label39)
        Me.tpCustomerDetails.Controls.Add(Me.cbSubscribeNewsletter)
        Me.tpCustomerDetails.Controls.Add(Me.Label31)
        Me.tpCustomerDetails.Controls.Add(Me.Label2)
        Me.tpCustomerDetails.Controls.Add(Me.txtFax)
        Me.tpCustomerDetails.Controls.Add(Me.txtTitle)
        Me.tpCustomerDetails.Controls.Add(Me.Label1)
        Me.tpCustomerDetails.Controls.Add(Me.Label33)
        Me.tpCustomerDetails.Controls.Add(Me.txtCountry)
        Me.tpCustomerDetails.Controls.Add(Me.txtFirstName)
        Me.tpCustomerDetails.Controls.Add(Me.txtOtherTel)
        Me.tpCustomerDetails.Controls.Add(Me.Label3)
        Me.tpCustomerDetails.Controls.Add(Me.Label32)
        Me.tpCustomerDetails.Controls.Add(Me.txtSurname)
        Me.tpCustomerDetails.Controls.Add(Me.txtTel3)
        Me.tpCustomerDetails.Controls.Add(Me.Label4)
        Me.tpCustomerDetails.Controls.Add(Me.Label16)
        Me.tpCustomerDetails.Controls.Add(Me.txtAddress3)
        Me.tpCustomerDetails.Controls.Add(Me.txtTel2)
        Me.tpCustomerDetails.Controls.Add(Me.Label5)
        Me.tpCustomerDetails.Controls.Add(Me.Label15)
        Me.tpCustomerDetails.Controls.Add(Me.Label6)
        Me.tpCustomerDetails.Controls.Add(Me.txtEmail)
        Me.tpCustomerDetails.Controls.Add(Me.txtAddress1)
        Me.tpCustomerDetails.Controls.Add(Me.Label14)
        Me.tpCustomerDetails.Controls.Add(Me.txtAddress2)
        Me.tpCustomerDetails.Controls.Add(Me.txtTel1)
        Me.tpCustomerDetails.Controls.Add(Me.txtCounty)
        Me.tpCustomerDetails.Controls.Add(Me.Label13)
        Me.tpCustomerDetails.Controls.Add(Me.txtTown)
        Me.tpCustomerDetails.Controls.Add(Me.txtDepartment)
        Me.tpCustomerDetails.Controls.Add(Me.Label7)
        Me.tpCustomerDetails.Controls.Add(Me.txtJobTitle)
        Me.tpCustomerDetails.Controls.Add(Me.Label8)
        Me.tpCustomerDetails.Controls.Add(Me.Label12)
        Me.tpCustomerDetails.Controls.Add(Me.txtPostcode)
        Me.tpCustomerDetails.Controls.Add(Me.Label11)
        Me.tpCustomerDetails.Controls.Add(Me.Label9)
        Me.tpCustomerDetails.Controls.Add(Me.txtCompany)
        Me.tpCustomerDetails.Controls.Add(Me.Label10)
        Me.tpCustomerDetails.Location = New System.Drawing.Point(4, 23)
        Me.tpCustomerDetails.Name = "tpCustomerDetails"
        Me.tpCustomerDetails.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCustomerDetails.Size = New System.Drawing.Size(500, 365)
        Me.tpCustomerDetails.TabIndex = 0
        Me.tpCustomerDetails.Text = "Customer Details"
        '
        'btnPostCode
        '
        Me.btnPostCode.Enabled = False
        Me.btnPostCode.Image = My.Resources.mail2_view
        Me.btnPostCode.Location = New System.Drawing.Point(472, 139)
        Me.btnPostCode.Name = "btnPostCode"
        Me.btnPostCode.Size = New System.Drawing.Size(24, 22)
        Me.btnPostCode.TabIndex = 27
        Me.ToolTip1.SetToolTip(Me.btnPostCode, "Enter a postcode and click to lookup address details...")
        Me.btnPostCode.UseVisualStyleBackColor = True
        '
        'ddlType
        '
        Me.ddlType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlType.FormattingEnabled = True
        Me.ddlType.Location = New System.Drawing.Point(331, 329)
        Me.ddlType.Name = "ddlType"
        Me.ddlType.Size = New System.Drawing.Size(136, 21)
        Me.ddlType.TabIndex = 26
        '
        'btnTelOther
        '
        Me.btnTelOther.Image = My.Resources.telephone
        Me.btnTelOther.Location = New System.Drawing.Point(226, 282)
        Me.btnTelOther.Name = "btnTelOther"
        Me.btnTelOther.Size = New System.Drawing.Size(24, 22)
        Me.btnTelOther.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.btnTelOther, "Click to dial customers 'other' telephone number...")
        Me.btnTelOther.UseVisualStyleBackColor = True
        '
        'ddlRelationship
        '
        Me.ddlRelationship.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlRelationship.FormattingEnabled = True
        Me.ddlRelationship.Location = New System.Drawing.Point(85, 329)
        Me.ddlRelationship.Name = "ddlRelationship"
        Me.ddlRelationship.Size = New System.Drawing.Size(136, 21)
        Me.ddlRelationship.TabIndex = 25
        '
        'btnTelMobile
        '
        Me.btnTelMobile.Image = My.Resources.telephone
        Me.btnTelMobile.Location = New System.Drawing.Point(226, 258)
        Me.btnTelMobile.Name = "btnTelMobile"
        Me.btnTelMobile.Size = New System.Drawing.Size(24, 22)
        Me.btnTelMobile.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.btnTelMobile, "Click to dial customers mobile telephone number...")
        Me.btnTelMobile.UseVisualStyleBackColor = True
        '
        'btnTelHome
        '
        Me.btnTelHome.Image = My.Resources.telephone
        Me.btnTelHome.Location = New System.Drawing.Point(226, 234)
        Me.btnTelHome.Name = "btnTelHome"
        Me.btnTelHome.Size = New System.Drawing.Size(24, 22)
        Me.btnTelHome.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.btnTelHome, "Click to dial customers home telephone number...")
        Me.btnTelHome.UseVisualStyleBackColor = True
        '
        'btnEmail
        '
        Me.btnEmail.Image = My.Resources.mail
        Me.btnEmail.Location = New System.Drawing.Point(472, 210)
        Me.btnEmail.Name = "btnEmail"
        Me.btnEmail.Size = New System.Drawing.Size(24, 22)
        Me.btnEmail.TabIndex = 22
        Me.ToolTip1.SetToolTip(Me.btnEmail, "Click to send the customer an email...")
        Me.btnEmail.UseVisualStyleBackColor = True
        '
        'btnTelWork
        '
        Me.btnTelWork.Image = My.Resources.telephone
        Me.btnTelWork.Location = New System.Drawing.Point(226, 210)
        Me.btnTelWork.Name = "btnTelWork"
        Me.btnTelWork.Size = New System.Drawing.Size(24, 22)
        Me.btnTelWork.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.btnTelWork, "Click to dial customers work telephone number...")
        Me.btnTelWork.UseVisualStyleBackColor = True
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(259, 332)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(66, 18)
        Me.Label40.TabIndex = 0
        Me.Label40.Text = "Type"
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(13, 332)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(72, 18)
        Me.Label39.TabIndex = 0
        Me.Label39.Text = "Relationship"
        '
        'cbSubscribeNewsletter
        '
        Me.cbSubscribeNewsletter.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbSubscribeNewsletter.Location = New System.Drawing.Point(262, 282)
        Me.cbSubscribeNewsletter.Name = "cbSubscribeNewsletter"
        Me.cbSubscribeNewsletter.Size = New System.Drawing.Size(205, 26)
        Me.cbSubscribeNewsletter.TabIndex = 24
        Me.cbSubscribeNewsletter.Text = "Subscribe to Newsletter"
        Me.cbSubscribeNewsletter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbSubscribeNewsletter.UseVisualStyleBackColor = True
        '
        'tpDeliveryDetails
        '
        Me.tpDeliveryDetails.BackColor = System.Drawing.SystemColors.Control
        Me.tpDeliveryDetails.Controls.Add(Me.btnCopyToDelivery)
        Me.tpDeliveryDetails.Controls.Add(Me.btnDeliveryPostcode)
        Me.tpDeliveryDetails.Controls.Add(Me.btnDelEmail)
        Me.tpDeliveryDetails.Controls.Add(Me.btnDelTelephone)
        Me.tpDeliveryDetails.Controls.Add(Me.txtDelTitle)
        Me.tpDeliveryDetails.Controls.Add(Me.Label17)
        Me.tpDeliveryDetails.Controls.Add(Me.txtDelEmail)
        Me.tpDeliveryDetails.Controls.Add(Me.Label18)
        Me.tpDeliveryDetails.Controls.Add(Me.Label30)
        Me.tpDeliveryDetails.Controls.Add(Me.txtDelFirstName)
        Me.tpDeliveryDetails.Controls.Add(Me.txtDelTelephone)
        Me.tpDeliveryDetails.Controls.Add(Me.Label19)
        Me.tpDeliveryDetails.Controls.Add(Me.Label29)
        Me.tpDeliveryDetails.Controls.Add(Me.txtDelSurname)
        Me.tpDeliveryDetails.Controls.Add(Me.txtDelDepartment)
        Me.tpDeliveryDetails.Controls.Add(Me.Label20)
        Me.tpDeliveryDetails.Controls.Add(Me.txtDelJobTitle)
        Me.tpDeliveryDetails.Controls.Add(Me.txtDelAddress3)
        Me.tpDeliveryDetails.Controls.Add(Me.Label28)
        Me.tpDeliveryDetails.Controls.Add(Me.Label21)
        Me.tpDeliveryDetails.Controls.Add(Me.Label27)
        Me.tpDeliveryDetails.Controls.Add(Me.Label22)
        Me.tpDeliveryDetails.Controls.Add(Me.txtDelCompany)
        Me.tpDeliveryDetails.Controls.Add(Me.txtDelAddress1)
        Me.tpDeliveryDetails.Controls.Add(Me.Label26)
        Me.tpDeliveryDetails.Controls.Add(Me.txtDelAddress2)
        Me.tpDeliveryDetails.Controls.Add(Me.Label41)
        Me.tpDeliveryDetails.Controls.Add(Me.Label25)
        Me.tpDeliveryDetails.Controls.Add(Me.txtDelCounty)
        Me.tpDeliveryDetails.Controls.Add(Me.txtDelCountry)
        Me.tpDeliveryDetails.Controls.Add(Me.txtDelPostcode)
        Me.tpDeliveryDetails.Controls.Add(Me.txtDelTown)
        Me.tpDeliveryDetails.Controls.Add(Me.Label24)
        Me.tpDeliveryDetails.Controls.Add(Me.Label23)
        Me.tpDeliveryDetails.Location = New System.Drawing.Point(4, 23)
        Me.tpDeliveryDetails.Name = "tpDeliveryDetails"
        Me.tpDeliveryDetails.Padding = New System.Windows.Forms.Padding(3)
        Me.tpDeliveryDetails.Size = New System.Drawing.Size(500, 365)
        Me.tpDeliveryDetails.TabIndex = 1
        Me.tpDeliveryDetails.Text = "Delivery Address"
        '
        'btnCopyToDelivery
        '
        Me.btnCopyToDelivery.Image = CType(resources.GetObject("btnCopyToDelivery.Image"), System.Drawing.Image)
        Me.btnCopyToDelivery.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCopyToDelivery.Location = New System.Drawing.Point(16, 277)
        Me.btnCopyToDelivery.Name = "btnCopyToDelivery"
        Me.btnCopyToDelivery.Size = New System.Drawing.Size(234, 30)
        Me.btnCopyToDelivery.TabIndex = 29
        Me.btnCopyToDelivery.Text = "Copy From Customer Details"
        Me.ToolTip1.SetToolTip(Me.btnCopyToDelivery, "Click to copy delivery address details from customer details tab.")
        Me.btnCopyToDelivery.UseVisualStyleBackColor = True
        '
        'btnDeliveryPostcode
        '
        Me.btnDeliveryPostcode.Enabled = False
        Me.btnDeliveryPostcode.Image = My.Resources.mail2_view
        Me.btnDeliveryPostcode.Location = New System.Drawing.Point(472, 137)
        Me.btnDeliveryPostcode.Name = "btnDeliveryPostcode"
        Me.btnDeliveryPostcode.Size = New System.Drawing.Size(24, 22)
        Me.btnDeliveryPostcode.TabIndex = 28
        Me.ToolTip1.SetToolTip(Me.btnDeliveryPostcode, "Enter a postcode and click to lookup address details...")
        Me.btnDeliveryPostcode.UseVisualStyleBackColor = True
        '
        'btnDelEmail
        '
        Me.btnDelEmail.Image = My.Resources.mail
        Me.btnDelEmail.Location = New System.Drawing.Point(472, 210)
        Me.btnDelEmail.Name = "btnDelEmail"
        Me.btnDelEmail.Size = New System.Drawing.Size(24, 22)
        Me.btnDelEmail.TabIndex = 16
        Me.ToolTip1.SetToolTip(Me.btnDelEmail, "Click to send the customer an email...")
        Me.btnDelEmail.UseVisualStyleBackColor = True
        '
        'btnDelTelephone
        '
        Me.btnDelTelephone.Image = My.Resources.telephone
        Me.btnDelTelephone.Location = New System.Drawing.Point(226, 210)
        Me.btnDelTelephone.Name = "btnDelTelephone"
        Me.btnDelTelephone.Size = New System.Drawing.Size(24, 22)
        Me.btnDelTelephone.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.btnDelTelephone, "Click to dial customers delivery telephone number...")
        Me.btnDelTelephone.UseVisualStyleBackColor = True
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(259, 163)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(72, 23)
        Me.Label41.TabIndex = 0
        Me.Label41.Text = "Country"
        '
        'txtDelCountry
        '
        Me.txtDelCountry.Location = New System.Drawing.Point(331, 163)
        Me.txtDelCountry.MaxLength = 50
        Me.txtDelCountry.Name = "txtDelCountry"
        Me.txtDelCountry.Size = New System.Drawing.Size(136, 20)
        Me.txtDelCountry.TabIndex = 14
        '
        'tpAccount
        '
        Me.tpAccount.Controls.Add(Me.Label36)
        Me.tpAccount.Controls.Add(Me.ddlPaymentTerms)
        Me.tpAccount.Controls.Add(Me.txtAvailableBalance)
        Me.tpAccount.Controls.Add(Me.Label38)
        Me.tpAccount.Controls.Add(Me.txtCreditLimit)
        Me.tpAccount.Controls.Add(Me.Label35)
        Me.tpAccount.Controls.Add(Me.cbTradeAccount)
        Me.tpAccount.Location = New System.Drawing.Point(4, 23)
        Me.tpAccount.Name = "tpAccount"
        Me.tpAccount.Padding = New System.Windows.Forms.Padding(3)
        Me.tpAccount.Size = New System.Drawing.Size(500, 365)
        Me.tpAccount.TabIndex = 3
        Me.tpAccount.Text = "Account"
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(6, 21)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(190, 26)
        Me.Label36.TabIndex = 24
        Me.Label36.Text = "Default Payment Terms"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ddlPaymentTerms
        '
        Me.ddlPaymentTerms.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlPaymentTerms.FormattingEnabled = True
        Me.ddlPaymentTerms.Location = New System.Drawing.Point(202, 25)
        Me.ddlPaymentTerms.Name = "ddlPaymentTerms"
        Me.ddlPaymentTerms.Size = New System.Drawing.Size(200, 21)
        Me.ddlPaymentTerms.TabIndex = 23
        '
        'txtAvailableBalance
        '
        Me.txtAvailableBalance.Location = New System.Drawing.Point(202, 78)
        Me.txtAvailableBalance.Name = "txtAvailableBalance"
        Me.txtAvailableBalance.ReadOnly = True
        Me.txtAvailableBalance.Size = New System.Drawing.Size(200, 20)
        Me.txtAvailableBalance.TabIndex = 25
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(9, 74)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(187, 26)
        Me.Label38.TabIndex = 21
        Me.Label38.Text = "Available Balance"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCreditLimit
        '
        Me.txtCreditLimit.Location = New System.Drawing.Point(202, 52)
        Me.txtCreditLimit.MaxLength = 10
        Me.txtCreditLimit.Name = "txtCreditLimit"
        Me.txtCreditLimit.Size = New System.Drawing.Size(200, 20)
        Me.txtCreditLimit.TabIndex = 24
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(9, 48)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(187, 26)
        Me.Label35.TabIndex = 21
        Me.Label35.Text = "Credit Limit"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbTradeAccount
        '
        Me.cbTradeAccount.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbTradeAccount.Location = New System.Drawing.Point(202, 104)
        Me.cbTradeAccount.Name = "cbTradeAccount"
        Me.cbTradeAccount.Size = New System.Drawing.Size(200, 26)
        Me.cbTradeAccount.TabIndex = 26
        Me.cbTradeAccount.Text = "Trade Account"
        Me.cbTradeAccount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbTradeAccount.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage3.Controls.Add(Me.txtNotes)
        Me.TabPage3.Location = New System.Drawing.Point(4, 23)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(500, 365)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Notes"
        '
        'tpLoyalty
        '
        Me.tpLoyalty.BackColor = System.Drawing.SystemColors.Control
        Me.tpLoyalty.Controls.Add(Me.GroupBox1)
        Me.tpLoyalty.Controls.Add(Me.gbLoyaltyCards)
        Me.tpLoyalty.Location = New System.Drawing.Point(4, 23)
        Me.tpLoyalty.Name = "tpLoyalty"
        Me.tpLoyalty.Padding = New System.Windows.Forms.Padding(3)
        Me.tpLoyalty.Size = New System.Drawing.Size(500, 365)
        Me.tpLoyalty.TabIndex = 4
        Me.tpLoyalty.Text = "Loyalty Cards"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtLoyaltyPoints)
        Me.GroupBox1.Controls.Add(Me.Label42)
        Me.GroupBox1.Controls.Add(Me.lblLoyaltyPointsValue)
        Me.GroupBox1.Controls.Add(Me.Label43)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(488, 56)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Loyalty Points"
        '
        'txtLoyaltyPoints
        '
        Me.txtLoyaltyPoints.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLoyaltyPoints.Enabled = False
        Me.txtLoyaltyPoints.Location = New System.Drawing.Point(139, 22)
        Me.txtLoyaltyPoints.Name = "txtLoyaltyPoints"
        Me.txtLoyaltyPoints.Size = New System.Drawing.Size(63, 20)
        Me.txtLoyaltyPoints.TabIndex = 3
        Me.txtLoyaltyPoints.Text = "0"
        Me.txtLoyaltyPoints.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(6, 18)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(127, 26)
        Me.Label42.TabIndex = 0
        Me.Label42.Text = "Points Earned"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLoyaltyPointsValue
        '
        Me.lblLoyaltyPointsValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLoyaltyPointsValue.Location = New System.Drawing.Point(372, 18)
        Me.lblLoyaltyPointsValue.Name = "lblLoyaltyPointsValue"
        Me.lblLoyaltyPointsValue.Size = New System.Drawing.Size(60, 26)
        Me.lblLoyaltyPointsValue.TabIndex = 4
        Me.lblLoyaltyPointsValue.Text = "0.00"
        Me.lblLoyaltyPointsValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(208, 18)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(158, 26)
        Me.Label43.TabIndex = 1
        Me.Label43.Text = "Redemption Value"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gbLoyaltyCards
        '
        Me.gbLoyaltyCards.Controls.Add(Me.btnLoyaltyCardRemove)
        Me.gbLoyaltyCards.Controls.Add(Me.btnLoyaltyCardAdd)
        Me.gbLoyaltyCards.Controls.Add(Me.lvLoyaltyCards)
        Me.gbLoyaltyCards.Location = New System.Drawing.Point(6, 73)
        Me.gbLoyaltyCards.Name = "gbLoyaltyCards"
        Me.gbLoyaltyCards.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.gbLoyaltyCards.Size = New System.Drawing.Size(488, 286)
        Me.gbLoyaltyCards.TabIndex = 5
        Me.gbLoyaltyCards.TabStop = False
        Me.gbLoyaltyCards.Text = "Customer Discount Reference No."
        '
        'btnLoyaltyCardRemove
        '
        Me.btnLoyaltyCardRemove.Location = New System.Drawing.Point(407, 48)
        Me.btnLoyaltyCardRemove.Name = "btnLoyaltyCardRemove"
        Me.btnLoyaltyCardRemove.Size = New System.Drawing.Size(75, 23)
        Me.btnLoyaltyCardRemove.TabIndex = 2
        Me.btnLoyaltyCardRemove.Text = "Remove"
        Me.btnLoyaltyCardRemove.UseVisualStyleBackColor = True
        '
        'btnLoyaltyCardAdd
        '
        Me.btnLoyaltyCardAdd.Location = New System.Drawing.Point(407, 19)
        Me.btnLoyaltyCardAdd.Name = "btnLoyaltyCardAdd"
        Me.btnLoyaltyCardAdd.Size = New System.Drawing.Size(75, 23)
        Me.btnLoyaltyCardAdd.TabIndex = 1
        Me.btnLoyaltyCardAdd.Text = "Add"
        Me.btnLoyaltyCardAdd.UseVisualStyleBackColor = True
        '
        'lvLoyaltyCards
        '
        Me.lvLoyaltyCards.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvLoyaltyCards.GridLines = True
        Me.lvLoyaltyCards.Location = New System.Drawing.Point(6, 19)
        Me.lvLoyaltyCards.Name = "lvLoyaltyCards"
        Me.lvLoyaltyCards.Size = New System.Drawing.Size(395, 261)
        Me.lvLoyaltyCards.TabIndex = 0
        Me.lvLoyaltyCards.UseCompatibleStateImageBehavior = False
        Me.lvLoyaltyCards.View = System.Windows.Forms.View.List
        '
        'tpHistory
        '
        Me.tpHistory.BackColor = System.Drawing.SystemColors.Control
        Me.tpHistory.Location = New System.Drawing.Point(4, 23)
        Me.tpHistory.Name = "tpHistory"
        Me.tpHistory.Padding = New System.Windows.Forms.Padding(3)
        Me.tpHistory.Size = New System.Drawing.Size(500, 365)
        Me.tpHistory.TabIndex = 5
        Me.tpHistory.Text = "Product History"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "sign_warning.png")
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'PelviriaHelpButton1
        '
        Me.PelviriaHelpButton1.HelpTopicUrl = "http://www.vendor.example/Help/customers"
        Me.PelviriaHelpButton1.Image = CType(resources.GetObject("PelviriaHelpButton1.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton1.Location = New System.Drawing.Point(505, 3)
        Me.PelviriaHelpButton1.Name = "PelviriaHelpButton1"
        Me.PelviriaHelpButton1.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton1.TabIndex = 6
        Me.PelviriaHelpButton1.TabStop = False
        '
        'frmCustomerDetails
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(525, 437)
        Me.Controls.Add(Me.PelviriaHelpButton1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCustomerDetails"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Customer Details"
        Me.TabControl1.ResumeLayout(False)
        Me.tpCustomerDetails.ResumeLayout(False)
        Me.tpCustomerDetails.PerformLayout()
        Me.tpDeliveryDetails.ResumeLayout(False)
        Me.tpDeliveryDetails.PerformLayout()
        Me.tpAccount.ResumeLayout(False)
        Me.tpAccount.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.tpLoyalty.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.gbLoyaltyCards.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents txtFirstName As System.Windows.Forms.TextBox
    Friend WithEvents txtSurname As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress3 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents txtCounty As System.Windows.Forms.TextBox
    Friend WithEvents txtTown As System.Windows.Forms.TextBox
    Friend WithEvents txtPostcode As System.Windows.Forms.TextBox
    Friend WithEvents txtCompany As System.Windows.Forms.TextBox
    Friend WithEvents txtJobTitle As System.Windows.Forms.TextBox
    Friend WithEvents txtDepartment As System.Windows.Forms.TextBox
    Friend WithEvents txtTel1 As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtTel2 As System.Windows.Forms.TextBox
    Friend WithEvents txtTel3 As System.Windows.Forms.TextBox
    Friend WithEvents txtDelTitle As System.Windows.Forms.TextBox
    Friend WithEvents txtDelFirstName As System.Windows.Forms.TextBox
    Friend WithEvents txtDelSurname As System.Windows.Forms.TextBox
    Friend WithEvents txtDelAddress3 As System.Windows.Forms.TextBox
    Friend WithEvents txtDelAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents txtDelAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents txtDelCounty As System.Windows.Forms.TextBox
    Friend WithEvents txtDelTown As System.Windows.Forms.TextBox
    Friend WithEvents txtDelPostcode As System.Windows.Forms.TextBox
    Friend WithEvents txtDelCompany As System.Windows.Forms.TextBox
    Friend WithEvents txtDelJobTitle As System.Windows.Forms.TextBox
    Friend WithEvents txtDelDepartment As System.Windows.Forms.TextBox
    Friend WithEvents txtDelTelephone As System.Windows.Forms.TextBox
    Friend WithEvents txtDelEmail As System.Windows.Forms.TextBox
    Friend WithEvents conn As System.Data.SqlClient.SqlConnection
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents txtFax As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents txtOtherTel As System.Windows.Forms.TextBox
    Friend WithEvents txtCountry As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpCustomerDetails As System.Windows.Forms.TabPage
    Friend WithEvents tpDeliveryDetails As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents tpAccount As System.Windows.Forms.TabPage
    Friend WithEvents txtCreditLimit As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents cbTradeAccount As System.Windows.Forms.CheckBox
    Friend WithEvents cbSubscribeNewsletter As System.Windows.Forms.CheckBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents ddlPaymentTerms As System.Windows.Forms.ComboBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents txtAvailableBalance As System.Windows.Forms.TextBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents btnTelWork As System.Windows.Forms.Button
    Friend WithEvents btnTelOther As System.Windows.Forms.Button
    Friend WithEvents btnTelMobile As System.Windows.Forms.Button
    Friend WithEvents btnTelHome As System.Windows.Forms.Button
    Friend WithEvents btnEmail As System.Windows.Forms.Button
    Friend WithEvents btnDelEmail As System.Windows.Forms.Button
    Friend WithEvents btnDelTelephone As System.Windows.Forms.Button
    Friend WithEvents ddlType As System.Windows.Forms.ComboBox
    Friend WithEvents ddlRelationship As System.Windows.Forms.ComboBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents txtDelCountry As System.Windows.Forms.TextBox
    Friend WithEvents btnPostCode As System.Windows.Forms.Button
    Friend WithEvents btnDeliveryPostcode As System.Windows.Forms.Button
    Friend WithEvents tpLoyalty As System.Windows.Forms.TabPage
    Friend WithEvents gbLoyaltyCards As System.Windows.Forms.GroupBox
    Friend WithEvents lvLoyaltyCards As System.Windows.Forms.ListView
    Friend WithEvents lblLoyaltyPointsValue As System.Windows.Forms.Label
    Friend WithEvents txtLoyaltyPoints As System.Windows.Forms.TextBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents btnLoyaltyCardRemove As System.Windows.Forms.Button
    Friend WithEvents btnLoyaltyCardAdd As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCopyToDelivery As System.Windows.Forms.Button
    Friend WithEvents tpHistory As TabPage
    Friend WithEvents PelviriaHelpButton1 As AquilaControls.PelviriaHelpButton
    Friend WithEvents txtNotes As TextBox
End Class
