<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVATOptions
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
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVATOptions))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblVATRegWarning = New System.Windows.Forms.Label()
        Me.cbxDefaultVATRate = New System.Windows.Forms.ComboBox()
        Me.cbVATRegistered = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.VATCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Rate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Description = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TaxId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IsDefaultTaxCode = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.PelviriaHelpButton1 = New AquilaControls.PelviriaHelpButton()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 324)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(559, 37)
        Me.Panel1.TabIndex = 1
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(388, 6)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "&Ok"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(469, 6)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.PelviriaHelpButton1)
        Me.Panel2.Controls.Add(Me.lblVATRegWarning)
        Me.Panel2.Controls.Add(Me.cbxDefaultVATRate)
        Me.Panel2.Controls.Add(Me.cbVATRegistered)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.GroupBox1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(559, 324)
        Me.Panel2.TabIndex = 2
        '
        'lblVATRegWarning
        '
        Me.lblVATRegWarning.AutoSize = True
        Me.lblVATRegWarning.ForeColor = System.Drawing.Color.Red
        Me.lblVATRegWarning.Location = New System.Drawing.Point(187, 13)
        Me.lblVATRegWarning.Name = "lblVATRegWarning"
        Me.lblVATRegWarning.Size = New System.Drawing.Size(236, 13)
        Me.lblVATRegWarning.TabIndex = 2
        Me.lblVATRegWarning.Text = "(You have not set your {0} registration status yet)"
        Me.lblVATRegWarning.Visible = False
        '
        'cbxDefaultVATRate
        '
        Me.cbxDefaultVATRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxDefaultVATRate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbxDefaultVATRate.FormattingEnabled = True
        Me.cbxDefaultVATRate.Location = New System.Drawing.Point(311, 290)
        Me.cbxDefaultVATRate.Name = "cbxDefaultVATRate"
        Me.cbxDefaultVATRate.Size = New System.Drawing.Size(233, 21)
        Me.cbxDefaultVATRate.TabIndex = 3
        '
        'cbVATRegistered
        '
        Me.cbVATRegistered.AutoSize = True
        Me.cbVATRegistered.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbVATRegistered.Location = New System.Drawing.Point(12, 12)
        Me.cbVATRegistered.Name = "cbVATRegistered"
        Me.cbVATRegistered.Size = New System.Drawing.Size(168, 18)
        Me.cbVATRegistered.TabIndex = 1
        Me.cbVATRegistered.Text = "My company is {0} registered"
        Me.cbVATRegistered.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(209, 293)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Default {0} Rate"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.DataGridView1)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 45)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(546, 236)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "{0} Codes"
        '
        'DataGridView1
        '
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView1.AutoGenerateColumns = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.VATCode, Me.Rate, Me.Description, Me.TaxId, Me.IsDefaultTaxCode})
        Me.DataGridView1.Location = New System.Drawing.Point(7, 20)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(531, 207)
        Me.DataGridView1.TabIndex = 2
        '
        'VATCode
        '
        Me.VATCode.DataPropertyName = "Code"
        Me.VATCode.HeaderText = "{0} Code"
        Me.VATCode.MaxInputLength = 3
        Me.VATCode.Name = "Code"
        '
        'Rate
        '
        Me.Rate.DataPropertyName = "Rate"
        Me.Rate.HeaderText = "Rate"
        Me.Rate.MaxInputLength = 5
        Me.Rate.Name = "Rate"
        '
        'Description
        '
        Me.Description.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Description.DataPropertyName = "TaxDescription"
        Me.Description.HeaderText = "Description"
        Me.Description.MaxInputLength = 20
        Me.Description.Name = "Description"
        '
        'TaxId
        '
        Me.TaxId.DataPropertyName = "TaxId"
        Me.TaxId.HeaderText = "TaxId"
        Me.TaxId.Name = "TaxId"
        Me.TaxId.ReadOnly = True
        Me.TaxId.Visible = False
        '
        'IsDefaultTaxCode
        '
        Me.IsDefaultTaxCode.DataPropertyName = "IsDefaultTaxCode"
        Me.IsDefaultTaxCode.FalseValue = "0"
        Me.IsDefaultTaxCode.HeaderText = "IsDefaultTaxCode"
        Me.IsDefaultTaxCode.IndeterminateValue = "0"
        Me.IsDefaultTaxCode.Name = "IsDefaultTaxCode"
        Me.IsDefaultTaxCode.TrueValue = "1"
        Me.IsDefaultTaxCode.Visible = False
        '
        'PelviriaHelpButton1
        '
        Me.PelviriaHelpButton1.HelpTopicUrl = "http://www.productsupport.example/Help/options_vat_settings"
        Me.PelviriaHelpButton1.Image = CType(resources.GetObject("PelviriaHelpButton1.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton1.Location = New System.Drawing.Point(534, 7)
        Me.PelviriaHelpButton1.Name = "PelviriaHelpButton1"
        Me.PelviriaHelpButton1.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton1.TabIndex = 4
        Me.PelviriaHelpButton1.TabStop = False
        '
        'frmVATOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(559, 361)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmVATOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "{0} Settings"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents cbVATRegistered As System.Windows.Forms.CheckBox
    Friend WithEvents cbxDefaultVATRate As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblVATRegWarning As System.Windows.Forms.Label
    Friend WithEvents VATCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Rate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Description As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TaxId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IsDefaultTaxCode As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents PelviriaHelpButton1 As AquilaControls.PelviriaHelpButton
    Private WithEvents thiscontrol As System.Windows.Forms.TextBox

End Class
