Namespace Security
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserDetailsForm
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

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtUsername As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserDetailsForm))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.txtUsername = New System.Windows.Forms.TextBox()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnResetPassword = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnResetColumns = New System.Windows.Forms.Button()
        Me.btnResetDialogueHidement = New System.Windows.Forms.Button()
        Me.cbShowColumnPermissions = New System.Windows.Forms.CheckBox()
        Me.cbSelectAll = New System.Windows.Forms.CheckBox()
        Me.lvPermissions = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.cbReceiveAllEmail = New System.Windows.Forms.CheckBox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.PelviriaHelpButton1 = New AquilaControls.PelviriaHelpButton()
        Me.tcMain = New System.Windows.Forms.TabControl()
        Me.tpPelviriaLogin = New System.Windows.Forms.TabPage()
        Me.tpPermissions = New System.Windows.Forms.TabPage()
        Me.tpPelviriaWebsiteAccount = New System.Windows.Forms.TabPage()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblAccountHeader = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.txtCloudEmailAddress = New System.Windows.Forms.TextBox()
        Me.lblCloudEmailAddress = New System.Windows.Forms.Label()
        Me.cbAllowCloudAccess = New System.Windows.Forms.CheckBox()
        Me.tpMisc = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcMain.SuspendLayout()
        Me.tpPelviriaLogin.SuspendLayout()
        Me.tpPermissions.SuspendLayout()
        Me.tpPelviriaWebsiteAccount.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpMisc.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.CausesValidation = False
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(345, 9)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(264, 9)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 6
        Me.btnOk.Text = "&Ok"
        '
        'txtUsername
        '
        Me.txtUsername.Location = New System.Drawing.Point(93, 26)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.Size = New System.Drawing.Size(287, 23)
        Me.txtUsername.TabIndex = 1
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(93, 141)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(287, 23)
        Me.txtEmail.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(21, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 23)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Username"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(21, 141)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 23)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Email"
        '
        'btnResetPassword
        '
        Me.btnResetPassword.Location = New System.Drawing.Point(93, 78)
        Me.btnResetPassword.Name = "btnResetPassword"
        Me.btnResetPassword.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.btnResetPassword.Size = New System.Drawing.Size(287, 23)
        Me.btnResetPassword.TabIndex = 3
        Me.btnResetPassword.Text = "&Change Password"
        Me.ToolTip1.SetToolTip(Me.btnResetPassword, "Click to reset the users password...")
        Me.btnResetPassword.UseVisualStyleBackColor = True
        '
        'btnResetColumns
        '
        Me.btnResetColumns.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnResetColumns.Location = New System.Drawing.Point(230, 197)
        Me.btnResetColumns.Name = "btnResetColumns"
        Me.btnResetColumns.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.btnResetColumns.Size = New System.Drawing.Size(178, 23)
        Me.btnResetColumns.TabIndex = 3
        Me.btnResetColumns.Text = "&Reset Permissions to Defaults"
        Me.ToolTip1.SetToolTip(Me.btnResetColumns, "Click to reset permissions to default settings...")
        Me.btnResetColumns.UseVisualStyleBackColor = True
        '
        'btnResetDialogueHidement
        '
        Me.btnResetDialogueHidement.Location = New System.Drawing.Point(46, 101)
        Me.btnResetDialogueHidement.Name = "btnResetDialogueHidement"
        Me.btnResetDialogueHidement.Size = New System.Drawing.Size(325, 27)
        Me.btnResetDialogueHidement.TabIndex = 10
        Me.btnResetDialogueHidement.Text = "Reset users hidden message boxes so that they all show again"
        Me.ToolTip1.SetToolTip(Me.btnResetDialogueHidement, "If the user has chosen 'Don't ask me this again' on any message boxes, clicking t" &
        "his button will reset those choices so that the message boxes will appear again." &
        "..")
        Me.btnResetDialogueHidement.UseVisualStyleBackColor = True
        '
        'cbShowColumnPermissions
        '
        Me.cbShowColumnPermissions.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbShowColumnPermissions.AutoSize = True
        Me.cbShowColumnPermissions.Location = New System.Drawing.Point(241, 170)
        Me.cbShowColumnPermissions.Name = "cbShowColumnPermissions"
        Me.cbShowColumnPermissions.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cbShowColumnPermissions.Size = New System.Drawing.Size(167, 19)
        Me.cbShowColumnPermissions.TabIndex = 2
        Me.cbShowColumnPermissions.Text = "Show Column Permissions"
        Me.cbShowColumnPermissions.UseVisualStyleBackColor = True
        '
        'cbSelectAll
        '
        Me.cbSelectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbSelectAll.AutoSize = True
        Me.cbSelectAll.Location = New System.Drawing.Point(8, 170)
        Me.cbSelectAll.Name = "cbSelectAll"
        Me.cbSelectAll.Size = New System.Drawing.Size(74, 19)
        Me.cbSelectAll.TabIndex = 1
        Me.cbSelectAll.Text = "Select All"
        Me.cbSelectAll.UseVisualStyleBackColor = True
        '
        'lvPermissions
        '
        Me.lvPermissions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lvPermissions.CheckBoxes = True
        Me.lvPermissions.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvPermissions.FullRowSelect = True
        Me.lvPermissions.HideSelection = False
        Me.lvPermissions.Location = New System.Drawing.Point(6, 6)
        Me.lvPermissions.MultiSelect = False
        Me.lvPermissions.Name = "lvPermissions"
        Me.lvPermissions.Size = New System.Drawing.Size(402, 160)
        Me.lvPermissions.TabIndex = 0
        Me.lvPermissions.UseCompatibleStateImageBehavior = False
        Me.lvPermissions.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 223
        '
        'lblPassword
        '
        Me.lblPassword.Location = New System.Drawing.Point(21, 52)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(64, 23)
        Me.lblPassword.TabIndex = 5
        Me.lblPassword.Text = "Password"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(93, 52)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(287, 23)
        Me.txtPassword.TabIndex = 2
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'cbReceiveAllEmail
        '
        Me.cbReceiveAllEmail.AutoSize = True
        Me.cbReceiveAllEmail.Location = New System.Drawing.Point(93, 167)
        Me.cbReceiveAllEmail.Name = "cbReceiveAllEmail"
        Me.cbReceiveAllEmail.Size = New System.Drawing.Size(231, 19)
        Me.cbReceiveAllEmail.TabIndex = 5
        Me.cbReceiveAllEmail.Text = "Receive email copy of all internal notes"
        Me.cbReceiveAllEmail.UseVisualStyleBackColor = True
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'PelviriaHelpButton1
        '
        Me.PelviriaHelpButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PelviriaHelpButton1.HelpTopicUrl = "https://help.vendor.example/Help/security_users"
        Me.PelviriaHelpButton1.Image = CType(resources.GetObject("PelviriaHelpButton1.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton1.Location = New System.Drawing.Point(4, 9)
        Me.PelviriaHelpButton1.Name = "PelviriaHelpButton1"
        Me.PelviriaHelpButton1.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton1.TabIndex = 10
        Me.PelviriaHelpButton1.TabStop = False
        '
        'tcMain
        '
        Me.tcMain.Controls.Add(Me.tpPelviriaLogin)
        Me.tcMain.Controls.Add(Me.tpPermissions)
        Me.tcMain.Controls.Add(Me.tpPelviriaWebsiteAccount)
        Me.tcMain.Controls.Add(Me.tpMisc)
        Me.tcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcMain.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tcMain.Location = New System.Drawing.Point(0, 0)
        Me.tcMain.Name = "tcMain"
        Me.tcMain.SelectedIndex = 0
        Me.tcMain.Size = New System.Drawing.Size(424, 254)
        Me.tcMain.TabIndex = 11
        '
        'tpPelviriaLogin
        '
        Me.tpPelviriaLogin.BackColor = System.Drawing.SystemColors.Control
        Me.tpPelviriaLogin.Controls.Add(Me.Label2)
        Me.tpPelviriaLogin.Controls.Add(Me.lblPassword)
        Me.tpPelviriaLogin.Controls.Add(Me.txtUsername)
        Me.tpPelviriaLogin.Controls.Add(Me.txtEmail)
        Me.tpPelviriaLogin.Controls.Add(Me.cbReceiveAllEmail)
        Me.tpPelviriaLogin.Controls.Add(Me.txtPassword)
        Me.tpPelviriaLogin.Controls.Add(Me.Label1)
        Me.tpPelviriaLogin.Controls.Add(Me.btnResetPassword)
        Me.tpPelviriaLogin.Location = New System.Drawing.Point(4, 24)
        Me.tpPelviriaLogin.Name = "tpPelviriaLogin"
        Me.tpPelviriaLogin.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPelviriaLogin.Size = New System.Drawing.Size(416, 226)
        Me.tpPelviriaLogin.TabIndex = 0
        Me.tpPelviriaLogin.Text = "Pelviria Login"
        '
        'tpPermissions
        '
        Me.tpPermissions.BackColor = System.Drawing.SystemColors.Control
        Me.tpPermissions.Controls.Add(Me.cbShowColumnPermissions)
        Me.tpPermissions.Controls.Add(Me.cbSelectAll)
        Me.tpPermissions.Controls.Add(Me.btnResetColumns)
        Me.tpPermissions.Controls.Add(Me.lvPermissions)
        Me.tpPermissions.Location = New System.Drawing.Point(4, 24)
        Me.tpPermissions.Name = "tpPermissions"
        Me.tpPermissions.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPermissions.Size = New System.Drawing.Size(416, 226)
        Me.tpPermissions.TabIndex = 1
        Me.tpPermissions.Text = "Permissions"
        '
        'tpPelviriaWebsiteAccount
        '
        Me.tpPelviriaWebsiteAccount.BackColor = System.Drawing.SystemColors.Control
        Me.tpPelviriaWebsiteAccount.Controls.Add(Me.Label4)
        Me.tpPelviriaWebsiteAccount.Controls.Add(Me.lblAccountHeader)
        Me.tpPelviriaWebsiteAccount.Controls.Add(Me.PictureBox1)
        Me.tpPelviriaWebsiteAccount.Controls.Add(Me.txtCloudEmailAddress)
        Me.tpPelviriaWebsiteAccount.Controls.Add(Me.lblCloudEmailAddress)
        Me.tpPelviriaWebsiteAccount.Controls.Add(Me.cbAllowCloudAccess)
        Me.tpPelviriaWebsiteAccount.Location = New System.Drawing.Point(4, 24)
        Me.tpPelviriaWebsiteAccount.Name = "tpPelviriaWebsiteAccount"
        Me.tpPelviriaWebsiteAccount.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPelviriaWebsiteAccount.Size = New System.Drawing.Size(416, 226)
        Me.tpPelviriaWebsiteAccount.TabIndex = 2
        Me.tpPelviriaWebsiteAccount.Text = "Pelviria Website Account"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(87, 37)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(321, 101)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = resources.GetString("Label4.Text")
        '
        'lblAccountHeader
        '
        Me.lblAccountHeader.AutoSize = True
        Me.lblAccountHeader.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccountHeader.Location = New System.Drawing.Point(87, 15)
        Me.lblAccountHeader.Name = "lblAccountHeader"
        Me.lblAccountHeader.Size = New System.Drawing.Size(220, 15)
        Me.lblAccountHeader.TabIndex = 4
        Me.lblAccountHeader.Text = "Associate Pelviria Website User Account"
        '
        'PictureBox1
        '
        Me.PictureBox1.ErrorImage = Nothing
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.InitialImage = Nothing
        Me.PictureBox1.Location = New System.Drawing.Point(8, 15)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(72, 60)
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'txtCloudEmailAddress
        '
        Me.txtCloudEmailAddress.Enabled = False
        Me.txtCloudEmailAddress.Location = New System.Drawing.Point(52, 186)
        Me.txtCloudEmailAddress.Name = "txtCloudEmailAddress"
        Me.txtCloudEmailAddress.Size = New System.Drawing.Size(334, 23)
        Me.txtCloudEmailAddress.TabIndex = 2
        '
        'lblCloudEmailAddress
        '
        Me.lblCloudEmailAddress.AutoSize = True
        Me.lblCloudEmailAddress.Enabled = False
        Me.lblCloudEmailAddress.Location = New System.Drawing.Point(49, 170)
        Me.lblCloudEmailAddress.Name = "lblCloudEmailAddress"
        Me.lblCloudEmailAddress.Size = New System.Drawing.Size(236, 15)
        Me.lblCloudEmailAddress.TabIndex = 1
        Me.lblCloudEmailAddress.Text = "Users Pelviria Website Account email address"
        '
        'cbAllowCloudAccess
        '
        Me.cbAllowCloudAccess.AutoSize = True
        Me.cbAllowCloudAccess.Location = New System.Drawing.Point(17, 145)
        Me.cbAllowCloudAccess.Name = "cbAllowCloudAccess"
        Me.cbAllowCloudAccess.Size = New System.Drawing.Size(340, 19)
        Me.cbAllowCloudAccess.TabIndex = 0
        Me.cbAllowCloudAccess.Text = "Associate this Pelviria Website Account with this Pelviria Server"
        Me.cbAllowCloudAccess.UseVisualStyleBackColor = True
        '
        'tpMisc
        '
        Me.tpMisc.BackColor = System.Drawing.SystemColors.Control
        Me.tpMisc.Controls.Add(Me.btnResetDialogueHidement)
        Me.tpMisc.Location = New System.Drawing.Point(4, 24)
        Me.tpMisc.Name = "tpMisc"
        Me.tpMisc.Padding = New System.Windows.Forms.Padding(3)
        Me.tpMisc.Size = New System.Drawing.Size(416, 226)
        Me.tpMisc.TabIndex = 3
        Me.tpMisc.Text = "Misc"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.PelviriaHelpButton1)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(0, 254)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(424, 37)
        Me.Panel1.TabIndex = 12
        '
        'UserDetailsForm
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(424, 291)
        Me.Controls.Add(Me.tcMain)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(440, 330)
        Me.Name = "UserDetailsForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmUserDetails"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcMain.ResumeLayout(False)
        Me.tpPelviriaLogin.ResumeLayout(False)
        Me.tpPelviriaLogin.PerformLayout()
        Me.tpPermissions.ResumeLayout(False)
        Me.tpPermissions.PerformLayout()
        Me.tpPelviriaWebsiteAccount.ResumeLayout(False)
        Me.tpPelviriaWebsiteAccount.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpMisc.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnResetPassword As Button
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents lvPermissions As ListView
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents txtPassword As TextBox
    Friend WithEvents lblPassword As Label
    Friend WithEvents cbSelectAll As CheckBox
    Friend WithEvents cbReceiveAllEmail As CheckBox
    Friend WithEvents ErrorProvider1 As ErrorProvider
    Friend WithEvents cbShowColumnPermissions As CheckBox
    Friend WithEvents btnResetColumns As Button
    Friend WithEvents PelviriaHelpButton1 As AquilaControls.PelviriaHelpButton
    Friend WithEvents tcMain As TabControl
    Friend WithEvents tpPelviriaLogin As TabPage
    Friend WithEvents tpPermissions As TabPage
    Friend WithEvents tpPelviriaWebsiteAccount As TabPage
    Friend WithEvents Panel1 As Panel
    Friend WithEvents cbAllowCloudAccess As CheckBox
    Friend WithEvents txtCloudEmailAddress As TextBox
    Friend WithEvents lblCloudEmailAddress As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents lblAccountHeader As Label
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents tpMisc As TabPage
    Friend WithEvents btnResetDialogueHidement As Button
End Class
End Namespace
