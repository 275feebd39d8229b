Namespace Accounts
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AccountsForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AccountsForm))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbAddAccount = New System.Windows.Forms.ToolStripButton()
        Me.tsbEditAccount = New System.Windows.Forms.ToolStripButton()
        Me.tsbDeleteAccount = New System.Windows.Forms.ToolStripButton()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.PelviriaHelpButton1 = New AquilaControls.PelviriaHelpButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbReconcile = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbAddAccount, Me.tsbEditAccount, Me.tsbDeleteAccount, Me.ToolStripSeparator1, Me.tsbReconcile})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(551, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbAddAccount
        '
        Me.tsbAddAccount.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAddAccount.Image = CType(resources.GetObject("tsbAddAccount.Image"), System.Drawing.Image)
        Me.tsbAddAccount.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAddAccount.Name = "tsbAddAccount"
        Me.tsbAddAccount.Size = New System.Drawing.Size(23, 22)
        Me.tsbAddAccount.Text = "Add New Account"
        Me.tsbAddAccount.ToolTipText = "Add New Account"
        '
        'tsbEditAccount
        '
        Me.tsbEditAccount.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbEditAccount.Image = CType(resources.GetObject("tsbEditAccount.Image"), System.Drawing.Image)
        Me.tsbEditAccount.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEditAccount.Name = "tsbEditAccount"
        Me.tsbEditAccount.Size = New System.Drawing.Size(23, 22)
        Me.tsbEditAccount.Text = "Edit Account"
        '
        'tsbDeleteAccount
        '
        Me.tsbDeleteAccount.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDeleteAccount.Image = CType(resources.GetObject("tsbDeleteAccount.Image"), System.Drawing.Image)
        Me.tsbDeleteAccount.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDeleteAccount.Name = "tsbDeleteAccount"
        Me.tsbDeleteAccount.Size = New System.Drawing.Size(23, 22)
        Me.tsbDeleteAccount.Text = "Delete Account"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 25)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(551, 321)
        Me.DataGridView1.TabIndex = 2
        '
        'PelviriaHelpButton1
        '
        Me.PelviriaHelpButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PelviriaHelpButton1.HelpTopicUrl = "https://help.vendor.example/Help/finance_accounts"
        Me.PelviriaHelpButton1.Image = CType(resources.GetObject("PelviriaHelpButton1.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton1.Location = New System.Drawing.Point(529, 3)
        Me.PelviriaHelpButton1.Name = "PelviriaHelpButton1"
        Me.PelviriaHelpButton1.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton1.TabIndex = 3
        Me.PelviriaHelpButton1.TabStop = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbReconcile
        '
        Me.tsbReconcile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbReconcile.Image = CType(resources.GetObject("tsbReconcile.Image"), System.Drawing.Image)
        Me.tsbReconcile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbReconcile.Name = "tsbReconcile"
        Me.tsbReconcile.Size = New System.Drawing.Size(23, 22)
        Me.tsbReconcile.Text = "ToolStripButton1"
        Me.tsbReconcile.ToolTipText = "Start a new reconciliation for the selected account..."
        '
        'AccountsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(551, 346)
        Me.Controls.Add(Me.PelviriaHelpButton1)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(399, 216)
        Me.Name = "AccountsForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Accounts"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbAddAccount As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbEditAccount As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbDeleteAccount As System.Windows.Forms.ToolStripButton
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents PelviriaHelpButton1 As AquilaControls.PelviriaHelpButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbReconcile As System.Windows.Forms.ToolStripButton
End Class
End Namespace
