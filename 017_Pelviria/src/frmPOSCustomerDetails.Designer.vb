<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPOSCustomerDetails
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPOSCustomerDetails))
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnPostcode = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtDepartment = New System.Windows.Forms.TextBox()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.txtFirstname = New System.Windows.Forms.TextBox()
        Me.txtSurname = New System.Windows.Forms.TextBox()
        Me.txtCompany = New System.Windows.Forms.TextBox()
        Me.txtJobTitle = New System.Windows.Forms.TextBox()
        Me.txtAddress1 = New System.Windows.Forms.TextBox()
        Me.txtAddress2 = New System.Windows.Forms.TextBox()
        Me.txtAddress3 = New System.Windows.Forms.TextBox()
        Me.txtCounty = New System.Windows.Forms.TextBox()
        Me.txtTown = New System.Windows.Forms.TextBox()
        Me.txtPostcode = New System.Windows.Forms.TextBox()
        Me.txtWorkTel = New System.Windows.Forms.TextBox()
        Me.txtHomeTel = New System.Windows.Forms.TextBox()
        Me.txtMobileTel = New System.Windows.Forms.TextBox()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnDelPostcode = New System.Windows.Forms.Button()
        Me.txtDelDepartment = New System.Windows.Forms.TextBox()
        Me.txtDelTitle = New System.Windows.Forms.TextBox()
        Me.txtDelFirstname = New System.Windows.Forms.TextBox()
        Me.txtDelSurname = New System.Windows.Forms.TextBox()
        Me.txtDelCompany = New System.Windows.Forms.TextBox()
        Me.txtDelJobTitle = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtDelTel = New System.Windows.Forms.TextBox()
        Me.txtDelAddress1 = New System.Windows.Forms.TextBox()
        Me.txtDelAddress2 = New System.Windows.Forms.TextBox()
        Me.txtDelEmail = New System.Windows.Forms.TextBox()
        Me.txtDelAddress3 = New System.Windows.Forms.TextBox()
        Me.txtDelCounty = New System.Windows.Forms.TextBox()
        Me.txtDelTown = New System.Windows.Forms.TextBox()
        Me.txtDelPostcode = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.gbLoyaltyScheme = New System.Windows.Forms.GroupBox()
        Me.btnLoyatyCardAdd = New System.Windows.Forms.Button()
        Me.lblLoyaltyPointsValue = New System.Windows.Forms.Label()
        Me.txtLoyaltyPoints = New System.Windows.Forms.TextBox()
        Me.lblPointsValue = New System.Windows.Forms.Label()
        Me.lblPointsEarned = New System.Windows.Forms.Label()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.gbLoyaltyScheme.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.btnPostcode)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.txtDepartment)
        Me.GroupBox2.Controls.Add(Me.txtTitle)
        Me.GroupBox2.Controls.Add(Me.txtFirstname)
        Me.GroupBox2.Controls.Add(Me.txtSurname)
        Me.GroupBox2.Controls.Add(Me.txtCompany)
        Me.GroupBox2.Controls.Add(Me.txtJobTitle)
        Me.GroupBox2.Controls.Add(Me.txtAddress1)
        Me.GroupBox2.Controls.Add(Me.txtAddress2)
        Me.GroupBox2.Controls.Add(Me.txtAddress3)
        Me.GroupBox2.Controls.Add(Me.txtCounty)
        Me.GroupBox2.Controls.Add(Me.txtTown)
        Me.GroupBox2.Controls.Add(Me.txtPostcode)
        Me.GroupBox2.Controls.Add(Me.txtWorkTel)
        Me.GroupBox2.Controls.Add(Me.txtHomeTel)
        Me.GroupBox2.Controls.Add(Me.txtMobileTel)
        Me.GroupBox2.Controls.Add(Me.txtEmail)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.Label25)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(6, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(888, 255)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Customer Details"
        '
        'btnPostcode
        '
        Me.btnPostcode.Image = My.Resources.Resources.mail2_view
        Me.btnPostcode.Location = New System.Drawing.Point(555, 179)
        Me.btnPostcode.Name = "btnPostcode"
        Me.btnPostcode.Size = New System.Drawing.Size(35, 27)
        Me.btnPostcode.TabIndex = 12
        Me.btnPostcode.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(609, 115)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(102, 23)
        Me.Label17.TabIndex = 1
        Me.Label17.Text = "Work Tel."
        '
        'txtDepartment
        '
        Me.txtDepartment.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtDepartment.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDepartment.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDepartment.Location = New System.Drawing.Point(397, 65)
        Me.txtDepartment.Name = "txtDepartment"
        Me.txtDepartment.Size = New System.Drawing.Size(152, 27)
        Me.txtDepartment.TabIndex = 4
        '
        'txtTitle
        '
        Me.txtTitle.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTitle.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTitle.Location = New System.Drawing.Point(120, 32)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(144, 27)
        Me.txtTitle.TabIndex = 0
        '
        'txtFirstname
        '
        Me.txtFirstname.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtFirstname.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFirstname.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFirstname.Location = New System.Drawing.Point(397, 32)
        Me.txtFirstname.Name = "txtFirstname"
        Me.txtFirstname.Size = New System.Drawing.Size(152, 27)
        Me.txtFirstname.TabIndex = 1
        '
        'txtSurname
        '
        Me.txtSurname.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtSurname.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSurname.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSurname.Location = New System.Drawing.Point(711, 32)
        Me.txtSurname.Name = "txtSurname"
        Me.txtSurname.Size = New System.Drawing.Size(160, 27)
        Me.txtSurname.TabIndex = 2
        '
        'txtCompany
        '
        Me.txtCompany.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtCompany.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCompany.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCompany.Location = New System.Drawing.Point(711, 65)
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Size = New System.Drawing.Size(160, 27)
        Me.txtCompany.TabIndex = 5
        '
        'txtJobTitle
        '
        Me.txtJobTitle.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtJobTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtJobTitle.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtJobTitle.Location = New System.Drawing.Point(120, 65)
        Me.txtJobTitle.Name = "txtJobTitle"
        Me.txtJobTitle.Size = New System.Drawing.Size(144, 27)
        Me.txtJobTitle.TabIndex = 3
        '
        'txtAddress1
        '
        Me.txtAddress1.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtAddress1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAddress1.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAddress1.Location = New System.Drawing.Point(120, 115)
        Me.txtAddress1.Name = "txtAddress1"
        Me.txtAddress1.Size = New System.Drawing.Size(144, 27)
        Me.txtAddress1.TabIndex = 6
        '
        'txtAddress2
        '
        Me.txtAddress2.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtAddress2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAddress2.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAddress2.Location = New System.Drawing.Point(120, 147)
        Me.txtAddress2.Name = "txtAddress2"
        Me.txtAddress2.Size = New System.Drawing.Size(144, 27)
        Me.txtAddress2.TabIndex = 7
        '
        'txtAddress3
        '
        Me.txtAddress3.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtAddress3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAddress3.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAddress3.Location = New System.Drawing.Point(120, 179)
        Me.txtAddress3.Name = "txtAddress3"
        Me.txtAddress3.Size = New System.Drawing.Size(144, 27)
        Me.txtAddress3.TabIndex = 8
        '
        'txtCounty
        '
        Me.txtCounty.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtCounty.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCounty.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCounty.Location = New System.Drawing.Point(397, 147)
        Me.txtCounty.Name = "txtCounty"
        Me.txtCounty.Size = New System.Drawing.Size(152, 27)
        Me.txtCounty.TabIndex = 10
        '
        'txtTown
        '
        Me.txtTown.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtTown.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTown.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTown.Location = New System.Drawing.Point(397, 115)
        Me.txtTown.Name = "txtTown"
        Me.txtTown.Size = New System.Drawing.Size(152, 27)
        Me.txtTown.TabIndex = 9
        '
        'txtPostcode
        '
        Me.txtPostcode.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtPostcode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPostcode.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPostcode.Location = New System.Drawing.Point(397, 179)
        Me.txtPostcode.Name = "txtPostcode"
        Me.txtPostcode.Size = New System.Drawing.Size(152, 27)
        Me.txtPostcode.TabIndex = 11
        '
        'txtWorkTel
        '
        Me.txtWorkTel.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtWorkTel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtWorkTel.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWorkTel.Location = New System.Drawing.Point(711, 115)
        Me.txtWorkTel.Name = "txtWorkTel"
        Me.txtWorkTel.Size = New System.Drawing.Size(160, 27)
        Me.txtWorkTel.TabIndex = 13
        '
        'txtHomeTel
        '
        Me.txtHomeTel.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtHomeTel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtHomeTel.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHomeTel.Location = New System.Drawing.Point(711, 147)
        Me.txtHomeTel.Name = "txtHomeTel"
        Me.txtHomeTel.Size = New System.Drawing.Size(160, 27)
        Me.txtHomeTel.TabIndex = 14
        '
        'txtMobileTel
        '
        Me.txtMobileTel.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtMobileTel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMobileTel.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMobileTel.Location = New System.Drawing.Point(711, 179)
        Me.txtMobileTel.Name = "txtMobileTel"
        Me.txtMobileTel.Size = New System.Drawing.Size(160, 27)
        Me.txtMobileTel.TabIndex = 15
        '
        'txtEmail
        '
        Me.txtEmail.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtEmail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEmail.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmail.Location = New System.Drawing.Point(711, 211)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(160, 27)
        Me.txtEmail.TabIndex = 16
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(24, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 23)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Title"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(287, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 23)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Firstname"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(609, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 23)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Surname"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(24, 65)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 23)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Job Title"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(287, 65)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(112, 23)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Department"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(609, 65)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 23)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Company Name"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(24, 115)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(90, 23)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Address 1"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(24, 147)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(90, 23)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Address 2"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(24, 179)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(90, 23)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Address 3"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(287, 147)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 23)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "County"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(287, 115)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(80, 23)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Town"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(287, 179)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(98, 23)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "Postcode"
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(609, 147)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(102, 23)
        Me.Label16.TabIndex = 1
        Me.Label16.Text = "Home Tel."
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(609, 179)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(102, 23)
        Me.Label18.TabIndex = 1
        Me.Label18.Text = "Mobile Tel."
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(609, 211)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(96, 23)
        Me.Label25.TabIndex = 1
        Me.Label25.Text = "Email"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.btnDelPostcode)
        Me.GroupBox3.Controls.Add(Me.txtDelDepartment)
        Me.GroupBox3.Controls.Add(Me.txtDelTitle)
        Me.GroupBox3.Controls.Add(Me.txtDelFirstname)
        Me.GroupBox3.Controls.Add(Me.txtDelSurname)
        Me.GroupBox3.Controls.Add(Me.txtDelCompany)
        Me.GroupBox3.Controls.Add(Me.txtDelJobTitle)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.Label26)
        Me.GroupBox3.Controls.Add(Me.Label27)
        Me.GroupBox3.Controls.Add(Me.Label28)
        Me.GroupBox3.Controls.Add(Me.Label29)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.txtDelTel)
        Me.GroupBox3.Controls.Add(Me.txtDelAddress1)
        Me.GroupBox3.Controls.Add(Me.txtDelAddress2)
        Me.GroupBox3.Controls.Add(Me.txtDelEmail)
        Me.GroupBox3.Controls.Add(Me.txtDelAddress3)
        Me.GroupBox3.Controls.Add(Me.txtDelCounty)
        Me.GroupBox3.Controls.Add(Me.txtDelTown)
        Me.GroupBox3.Controls.Add(Me.txtDelPostcode)
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.Label20)
        Me.GroupBox3.Controls.Add(Me.Label21)
        Me.GroupBox3.Controls.Add(Me.Label22)
        Me.GroupBox3.Controls.Add(Me.Label23)
        Me.GroupBox3.Controls.Add(Me.Label24)
        Me.GroupBox3.Controls.Add(Me.Label30)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(6, 277)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(888, 230)
        Me.GroupBox3.TabIndex = 17
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Delivery Details"
        '
        'btnDelPostcode
        '
        Me.btnDelPostcode.Image = My.Resources.Resources.mail2_view
        Me.btnDelPostcode.Location = New System.Drawing.Point(555, 178)
        Me.btnDelPostcode.Name = "btnDelPostcode"
        Me.btnDelPostcode.Size = New System.Drawing.Size(35, 27)
        Me.btnDelPostcode.TabIndex = 12
        Me.btnDelPostcode.UseVisualStyleBackColor = True
        '
        'txtDelDepartment
        '
        Me.txtDelDepartment.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtDelDepartment.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDelDepartment.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDelDepartment.Location = New System.Drawing.Point(397, 63)
        Me.txtDelDepartment.Name = "txtDelDepartment"
        Me.txtDelDepartment.Size = New System.Drawing.Size(152, 27)
        Me.txtDelDepartment.TabIndex = 4
        '
        'txtDelTitle
        '
        Me.txtDelTitle.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtDelTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDelTitle.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDelTitle.Location = New System.Drawing.Point(120, 30)
        Me.txtDelTitle.Name = "txtDelTitle"
        Me.txtDelTitle.Size = New System.Drawing.Size(144, 27)
        Me.txtDelTitle.TabIndex = 0
        '
        'txtDelFirstname
        '
        Me.txtDelFirstname.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtDelFirstname.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDelFirstname.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDelFirstname.Location = New System.Drawing.Point(397, 30)
        Me.txtDelFirstname.Name = "txtDelFirstname"
        Me.txtDelFirstname.Size = New System.Drawing.Size(152, 27)
        Me.txtDelFirstname.TabIndex = 1
        '
        'txtDelSurname
        '
        Me.txtDelSurname.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtDelSurname.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDelSurname.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDelSurname.Location = New System.Drawing.Point(712, 30)
        Me.txtDelSurname.Name = "txtDelSurname"
        Me.txtDelSurname.Size = New System.Drawing.Size(160, 27)
        Me.txtDelSurname.TabIndex = 2
        '
        'txtDelCompany
        '
        Me.txtDelCompany.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtDelCompany.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDelCompany.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDelCompany.Location = New System.Drawing.Point(712, 63)
        Me.txtDelCompany.Name = "txtDelCompany"
        Me.txtDelCompany.Size = New System.Drawing.Size(160, 27)
        Me.txtDelCompany.TabIndex = 5
        '
        'txtDelJobTitle
        '
        Me.txtDelJobTitle.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtDelJobTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDelJobTitle.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDelJobTitle.Location = New System.Drawing.Point(120, 63)
        Me.txtDelJobTitle.Name = "txtDelJobTitle"
        Me.txtDelJobTitle.Size = New System.Drawing.Size(144, 27)
        Me.txtDelJobTitle.TabIndex = 3
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(24, 30)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(80, 23)
        Me.Label14.TabIndex = 29
        Me.Label14.Text = "Title"
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(287, 30)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(98, 23)
        Me.Label15.TabIndex = 32
        Me.Label15.Text = "Firstname"
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(609, 30)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(88, 23)
        Me.Label26.TabIndex = 31
        Me.Label26.Text = "Surname"
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(24, 63)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(80, 23)
        Me.Label27.TabIndex = 30
        Me.Label27.Text = "Job Title"
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(287, 63)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(112, 23)
        Me.Label28.TabIndex = 34
        Me.Label28.Text = "Department"
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(609, 63)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(88, 23)
        Me.Label29.TabIndex = 33
        Me.Label29.Text = "Company Name"
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(609, 114)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(102, 23)
        Me.Label13.TabIndex = 26
        Me.Label13.Text = "Tel."
        '
        'txtDelTel
        '
        Me.txtDelTel.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtDelTel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDelTel.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDelTel.Location = New System.Drawing.Point(712, 114)
        Me.txtDelTel.Name = "txtDelTel"
        Me.txtDelTel.Size = New System.Drawing.Size(160, 27)
        Me.txtDelTel.TabIndex = 13
        '
        'txtDelAddress1
        '
        Me.txtDelAddress1.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtDelAddress1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDelAddress1.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDelAddress1.Location = New System.Drawing.Point(120, 114)
        Me.txtDelAddress1.Name = "txtDelAddress1"
        Me.txtDelAddress1.Size = New System.Drawing.Size(144, 27)
        Me.txtDelAddress1.TabIndex = 6
        '
        'txtDelAddress2
        '
        Me.txtDelAddress2.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtDelAddress2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDelAddress2.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDelAddress2.Location = New System.Drawing.Point(120, 146)
        Me.txtDelAddress2.Name = "txtDelAddress2"
        Me.txtDelAddress2.Size = New System.Drawing.Size(144, 27)
        Me.txtDelAddress2.TabIndex = 7
        '
        'txtDelEmail
        '
        Me.txtDelEmail.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtDelEmail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDelEmail.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDelEmail.Location = New System.Drawing.Point(712, 178)
        Me.txtDelEmail.Name = "txtDelEmail"
        Me.txtDelEmail.Size = New System.Drawing.Size(160, 27)
        Me.txtDelEmail.TabIndex = 14
        '
        'txtDelAddress3
        '
        Me.txtDelAddress3.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtDelAddress3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDelAddress3.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDelAddress3.Location = New System.Drawing.Point(120, 178)
        Me.txtDelAddress3.Name = "txtDelAddress3"
        Me.txtDelAddress3.Size = New System.Drawing.Size(144, 27)
        Me.txtDelAddress3.TabIndex = 8
        '
        'txtDelCounty
        '
        Me.txtDelCounty.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtDelCounty.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDelCounty.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDelCounty.Location = New System.Drawing.Point(397, 146)
        Me.txtDelCounty.Name = "txtDelCounty"
        Me.txtDelCounty.Size = New System.Drawing.Size(152, 27)
        Me.txtDelCounty.TabIndex = 10
        '
        'txtDelTown
        '
        Me.txtDelTown.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtDelTown.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDelTown.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDelTown.Location = New System.Drawing.Point(397, 114)
        Me.txtDelTown.Name = "txtDelTown"
        Me.txtDelTown.Size = New System.Drawing.Size(152, 27)
        Me.txtDelTown.TabIndex = 9
        '
        'txtDelPostcode
        '
        Me.txtDelPostcode.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtDelPostcode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDelPostcode.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDelPostcode.Location = New System.Drawing.Point(397, 178)
        Me.txtDelPostcode.Name = "txtDelPostcode"
        Me.txtDelPostcode.Size = New System.Drawing.Size(152, 27)
        Me.txtDelPostcode.TabIndex = 11
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(24, 114)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(90, 23)
        Me.Label19.TabIndex = 1
        Me.Label19.Text = "Address 1"
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(24, 146)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(90, 23)
        Me.Label20.TabIndex = 1
        Me.Label20.Text = "Address 2"
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(24, 178)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(90, 23)
        Me.Label21.TabIndex = 1
        Me.Label21.Text = "Address 3"
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(287, 146)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(80, 23)
        Me.Label22.TabIndex = 1
        Me.Label22.Text = "County"
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(287, 114)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(80, 23)
        Me.Label23.TabIndex = 1
        Me.Label23.Text = "Town"
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(287, 178)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(98, 23)
        Me.Label24.TabIndex = 1
        Me.Label24.Text = "Postcode"
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(609, 178)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(96, 23)
        Me.Label30.TabIndex = 1
        Me.Label30.Text = "Email"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.btnCancel)
        Me.GroupBox1.Controls.Add(Me.btnOk)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(702, 513)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(192, 88)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCancel.Location = New System.Drawing.Point(104, 16)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 64)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.TabStop = False
        Me.btnCancel.Text = "Esc"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCancel.UseMnemonic = False
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.BackColor = System.Drawing.SystemColors.Control
        Me.btnOk.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnOk.Image = CType(resources.GetObject("btnOk.Image"), System.Drawing.Image)
        Me.btnOk.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOk.Location = New System.Drawing.Point(16, 16)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 64)
        Me.btnOk.TabIndex = 0
        Me.btnOk.TabStop = False
        Me.btnOk.Text = "Enter"
        Me.btnOk.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'gbLoyaltyScheme
        '
        Me.gbLoyaltyScheme.Controls.Add(Me.btnLoyatyCardAdd)
        Me.gbLoyaltyScheme.Controls.Add(Me.lblLoyaltyPointsValue)
        Me.gbLoyaltyScheme.Controls.Add(Me.txtLoyaltyPoints)
        Me.gbLoyaltyScheme.Controls.Add(Me.lblPointsValue)
        Me.gbLoyaltyScheme.Controls.Add(Me.lblPointsEarned)
        Me.gbLoyaltyScheme.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbLoyaltyScheme.Location = New System.Drawing.Point(6, 513)
        Me.gbLoyaltyScheme.Name = "gbLoyaltyScheme"
        Me.gbLoyaltyScheme.Size = New System.Drawing.Size(678, 88)
        Me.gbLoyaltyScheme.TabIndex = 19
        Me.gbLoyaltyScheme.TabStop = False
        Me.gbLoyaltyScheme.Text = "Loyalty Scheme"
        '
        'btnLoyatyCardAdd
        '
        Me.btnLoyatyCardAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLoyatyCardAdd.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnLoyatyCardAdd.Image = CType(resources.GetObject("btnLoyatyCardAdd.Image"), System.Drawing.Image)
        Me.btnLoyatyCardAdd.Location = New System.Drawing.Point(324, 16)
        Me.btnLoyatyCardAdd.Name = "btnLoyatyCardAdd"
        Me.btnLoyatyCardAdd.Size = New System.Drawing.Size(75, 64)
        Me.btnLoyatyCardAdd.TabIndex = 1
        Me.btnLoyatyCardAdd.Text = "Add Card"
        Me.btnLoyatyCardAdd.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnLoyatyCardAdd.UseVisualStyleBackColor = True
        '
        'lblLoyaltyPointsValue
        '
        Me.lblLoyaltyPointsValue.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoyaltyPointsValue.Location = New System.Drawing.Point(174, 58)
        Me.lblLoyaltyPointsValue.Name = "lblLoyaltyPointsValue"
        Me.lblLoyaltyPointsValue.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblLoyaltyPointsValue.Size = New System.Drawing.Size(132, 23)
        Me.lblLoyaltyPointsValue.TabIndex = 33
        Me.lblLoyaltyPointsValue.Text = "0.00"
        '
        'txtLoyaltyPoints
        '
        Me.txtLoyaltyPoints.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtLoyaltyPoints.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLoyaltyPoints.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLoyaltyPoints.Location = New System.Drawing.Point(162, 21)
        Me.txtLoyaltyPoints.Name = "txtLoyaltyPoints"
        Me.txtLoyaltyPoints.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.txtLoyaltyPoints.Size = New System.Drawing.Size(144, 27)
        Me.txtLoyaltyPoints.TabIndex = 0
        '
        'lblPointsValue
        '
        Me.lblPointsValue.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPointsValue.Location = New System.Drawing.Point(24, 57)
        Me.lblPointsValue.Name = "lblPointsValue"
        Me.lblPointsValue.Size = New System.Drawing.Size(132, 23)
        Me.lblPointsValue.TabIndex = 31
        Me.lblPointsValue.Text = "Points Value"
        '
        'lblPointsEarned
        '
        Me.lblPointsEarned.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPointsEarned.Location = New System.Drawing.Point(24, 25)
        Me.lblPointsEarned.Name = "lblPointsEarned"
        Me.lblPointsEarned.Size = New System.Drawing.Size(132, 23)
        Me.lblPointsEarned.TabIndex = 30
        Me.lblPointsEarned.Text = "Points Earned"
        '
        'frmPOSCustomerDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(906, 609)
        Me.Controls.Add(Me.gbLoyaltyScheme)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPOSCustomerDetails"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "View / Edit Customer"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.gbLoyaltyScheme.ResumeLayout(False)
        Me.gbLoyaltyScheme.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtDelAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents txtDelAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents txtDelAddress3 As System.Windows.Forms.TextBox
    Friend WithEvents txtDelCounty As System.Windows.Forms.TextBox
    Friend WithEvents txtDelTown As System.Windows.Forms.TextBox
    Friend WithEvents txtDelPostcode As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txtDepartment As System.Windows.Forms.TextBox
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents txtFirstname As System.Windows.Forms.TextBox
    Friend WithEvents txtSurname As System.Windows.Forms.TextBox
    Friend WithEvents txtCompany As System.Windows.Forms.TextBox
    Friend WithEvents txtJobTitle As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress3 As System.Windows.Forms.TextBox
    Friend WithEvents txtCounty As System.Windows.Forms.TextBox
    Friend WithEvents txtTown As System.Windows.Forms.TextBox
    Friend WithEvents txtPostcode As System.Windows.Forms.TextBox
    Friend WithEvents txtWorkTel As System.Windows.Forms.TextBox
    Friend WithEvents txtHomeTel As System.Windows.Forms.TextBox
    Friend WithEvents txtMobileTel As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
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
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtDelTel As System.Windows.Forms.TextBox
    Friend WithEvents txtDelDepartment As System.Windows.Forms.TextBox
    Friend WithEvents txtDelTitle As System.Windows.Forms.TextBox
    Friend WithEvents txtDelFirstname As System.Windows.Forms.TextBox
    Friend WithEvents txtDelSurname As System.Windows.Forms.TextBox
    Friend WithEvents txtDelCompany As System.Windows.Forms.TextBox
    Friend WithEvents txtDelJobTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txtDelEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents btnDelPostcode As System.Windows.Forms.Button
    Friend WithEvents btnPostcode As System.Windows.Forms.Button
    Friend WithEvents gbLoyaltyScheme As System.Windows.Forms.GroupBox
    Friend WithEvents lblLoyaltyPointsValue As System.Windows.Forms.Label
    Friend WithEvents txtLoyaltyPoints As System.Windows.Forms.TextBox
    Friend WithEvents lblPointsValue As System.Windows.Forms.Label
    Friend WithEvents lblPointsEarned As System.Windows.Forms.Label
    Friend WithEvents btnLoyatyCardAdd As System.Windows.Forms.Button
End Class
