<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddNewSubItemTypeDialogue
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddNewSubItemTypeDialogue))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.txtAddNewSubItemType = New System.Windows.Forms.TextBox()
        Me.lblSubItemType = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox10 = New System.Windows.Forms.PictureBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtTradeMargin = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtRetailMargin = New System.Windows.Forms.TextBox()
        Me.txtTradeMarkup = New System.Windows.Forms.TextBox()
        Me.txtRetailMarkup = New System.Windows.Forms.TextBox()
        Me.lblCategoryName = New System.Windows.Forms.Label()
        Me.PelviriaHelpButton1 = New AquilaControls.PelviriaHelpButton()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(351, 278)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 3
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'txtAddNewSubItemType
        '
        Me.txtAddNewSubItemType.Location = New System.Drawing.Point(129, 159)
        Me.txtAddNewSubItemType.Name = "txtAddNewSubItemType"
        Me.txtAddNewSubItemType.Size = New System.Drawing.Size(356, 20)
        Me.txtAddNewSubItemType.TabIndex = 0
        '
        'lblSubItemType
        '
        Me.lblSubItemType.AutoSize = True
        Me.lblSubItemType.Location = New System.Drawing.Point(25, 162)
        Me.lblSubItemType.Name = "lblSubItemType"
        Me.lblSubItemType.Size = New System.Drawing.Size(98, 13)
        Me.lblSubItemType.TabIndex = 2
        Me.lblSubItemType.Text = "Subcategory Name"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.PelviriaHelpButton1)
        Me.Panel1.Controls.Add(Me.PictureBox10)
        Me.Panel1.Controls.Add(Me.Label33)
        Me.Panel1.Controls.Add(Me.Label34)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(509, 100)
        Me.Panel1.TabIndex = 4
        '
        'PictureBox10
        '
        Me.PictureBox10.Image = CType(resources.GetObject("PictureBox10.Image"), System.Drawing.Image)
        Me.PictureBox10.Location = New System.Drawing.Point(28, 13)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox10.TabIndex = 14
        Me.PictureBox10.TabStop = False
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(108, 30)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(373, 58)
        Me.Label33.TabIndex = 13
        Me.Label33.Text = "Enter a name for your new product subcategory." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "You can also set the default margins that will b" &
    "e applied to new products that you subsequently add to this subcategory.  "
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(108, 13)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(181, 13)
        Me.Label34.TabIndex = 12
        Me.Label34.Text = "Add New Product Subcategory"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(278, 243)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(121, 13)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "Default Retail Markup %"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(25, 243)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(117, 13)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Default Retail Margin %"
        '
        'txtTradeMargin
        '
        Me.txtTradeMargin.BackColor = System.Drawing.SystemColors.Window
        Me.txtTradeMargin.Location = New System.Drawing.Point(156, 200)
        Me.txtTradeMargin.Name = "txtTradeMargin"
        Me.txtTradeMargin.Size = New System.Drawing.Size(77, 20)
        Me.txtTradeMargin.TabIndex = 1
        Me.txtTradeMargin.Text = "0"
        Me.txtTradeMargin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(278, 203)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(122, 13)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Default Trade Markup %"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(25, 203)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(118, 13)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Default Trade Margin %"
        '
        'txtRetailMargin
        '
        Me.txtRetailMargin.BackColor = System.Drawing.SystemColors.Window
        Me.txtRetailMargin.Location = New System.Drawing.Point(156, 240)
        Me.txtRetailMargin.Name = "txtRetailMargin"
        Me.txtRetailMargin.Size = New System.Drawing.Size(77, 20)
        Me.txtRetailMargin.TabIndex = 2
        Me.txtRetailMargin.Text = "0"
        Me.txtRetailMargin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTradeMarkup
        '
        Me.txtTradeMarkup.BackColor = System.Drawing.SystemColors.Window
        Me.txtTradeMarkup.Location = New System.Drawing.Point(407, 200)
        Me.txtTradeMarkup.Name = "txtTradeMarkup"
        Me.txtTradeMarkup.Size = New System.Drawing.Size(77, 20)
        Me.txtTradeMarkup.TabIndex = 4
        Me.txtTradeMarkup.Text = "0"
        Me.txtTradeMarkup.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtRetailMarkup
        '
        Me.txtRetailMarkup.BackColor = System.Drawing.SystemColors.Window
        Me.txtRetailMarkup.Location = New System.Drawing.Point(408, 240)
        Me.txtRetailMarkup.Name = "txtRetailMarkup"
        Me.txtRetailMarkup.Size = New System.Drawing.Size(77, 20)
        Me.txtRetailMarkup.TabIndex = 5
        Me.txtRetailMarkup.Text = "0"
        Me.txtRetailMarkup.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCategoryName
        '
        Me.lblCategoryName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCategoryName.Location = New System.Drawing.Point(25, 117)
        Me.lblCategoryName.Name = "lblCategoryName"
        Me.lblCategoryName.Size = New System.Drawing.Size(460, 39)
        Me.lblCategoryName.TabIndex = 20
        Me.lblCategoryName.Text = "This subcategory will be added under the category."
        '
        'PelviriaHelpButton1
        '
        Me.PelviriaHelpButton1.HelpTopicUrl = "https://www.helpdesk.example/Help/creating_product_categories_and_subcategories"
        Me.PelviriaHelpButton1.Image = CType(resources.GetObject("PelviriaHelpButton1.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton1.Location = New System.Drawing.Point(488, 7)
        Me.PelviriaHelpButton1.Name = "PelviriaHelpButton1"
        Me.PelviriaHelpButton1.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton1.TabIndex = 15
        Me.PelviriaHelpButton1.TabStop = False
        '
        'frmAddNewSubItemTypeDialogue
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(509, 319)
        Me.Controls.Add(Me.lblCategoryName)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtTradeMargin)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtRetailMargin)
        Me.Controls.Add(Me.txtTradeMarkup)
        Me.Controls.Add(Me.txtRetailMarkup)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblSubItemType)
        Me.Controls.Add(Me.txtAddNewSubItemType)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddNewSubItemTypeDialogue"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add New Product Subcategory"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents txtAddNewSubItemType As System.Windows.Forms.TextBox
    Friend WithEvents lblSubItemType As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox10 As System.Windows.Forms.PictureBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtTradeMargin As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtRetailMargin As System.Windows.Forms.TextBox
    Friend WithEvents txtTradeMarkup As System.Windows.Forms.TextBox
    Friend WithEvents txtRetailMarkup As System.Windows.Forms.TextBox
    Friend WithEvents lblCategoryName As System.Windows.Forms.Label
    Friend WithEvents PelviriaHelpButton1 As AquilaControls.PelviriaHelpButton

End Class
