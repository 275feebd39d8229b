Namespace POS
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DiscountsForm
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DiscountsForm))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.LinetItemsGroupBox = New System.Windows.Forms.GroupBox()
        Me.txtItemPrice = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtItemPercent = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtSalePercent = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtSaleTotal = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtOrderFixedDiscount = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtOrderPercentageDiscount = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.LinetItemsGroupBox.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCancel.Location = New System.Drawing.Point(109, 16)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 64)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.TabStop = False
        Me.btnCancel.Text = "Esc"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.BackColor = System.Drawing.SystemColors.Control
        Me.btnOk.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnOk.Image = CType(resources.GetObject("btnOk.Image"), System.Drawing.Image)
        Me.btnOk.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOk.Location = New System.Drawing.Point(13, 16)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 64)
        Me.btnOk.TabIndex = 9
        Me.btnOk.TabStop = False
        Me.btnOk.Text = "Enter"
        Me.btnOk.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'LinetItemsGroupBox
        '
        Me.LinetItemsGroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinetItemsGroupBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.LinetItemsGroupBox.Controls.Add(Me.txtItemPrice)
        Me.LinetItemsGroupBox.Controls.Add(Me.Label1)
        Me.LinetItemsGroupBox.Controls.Add(Me.txtItemPercent)
        Me.LinetItemsGroupBox.Controls.Add(Me.Label4)
        Me.LinetItemsGroupBox.Controls.Add(Me.txtSalePercent)
        Me.LinetItemsGroupBox.Controls.Add(Me.Label3)
        Me.LinetItemsGroupBox.Controls.Add(Me.Label6)
        Me.LinetItemsGroupBox.Controls.Add(Me.Label5)
        Me.LinetItemsGroupBox.Controls.Add(Me.txtSaleTotal)
        Me.LinetItemsGroupBox.Controls.Add(Me.Label2)
        Me.LinetItemsGroupBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.LinetItemsGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinetItemsGroupBox.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.LinetItemsGroupBox.Location = New System.Drawing.Point(8, 8)
        Me.LinetItemsGroupBox.Name = "LinetItemsGroupBox"
        Me.LinetItemsGroupBox.Size = New System.Drawing.Size(815, 161)
        Me.LinetItemsGroupBox.TabIndex = 18
        Me.LinetItemsGroupBox.TabStop = False
        Me.LinetItemsGroupBox.Text = "Change Line Item Price"
        '
        'txtItemPrice
        '
        Me.txtItemPrice.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtItemPrice.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.txtItemPrice.Location = New System.Drawing.Point(263, 42)
        Me.txtItemPrice.Name = "txtItemPrice"
        Me.txtItemPrice.Size = New System.Drawing.Size(128, 35)
        Me.txtItemPrice.TabIndex = 13
        Me.txtItemPrice.Text = "0.0"
        Me.txtItemPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label1.Location = New System.Drawing.Point(23, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(253, 32)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Change item price to"
        '
        'txtItemPercent
        '
        Me.txtItemPercent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtItemPercent.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.txtItemPercent.Location = New System.Drawing.Point(674, 42)
        Me.txtItemPercent.Name = "txtItemPercent"
        Me.txtItemPercent.Size = New System.Drawing.Size(75, 35)
        Me.txtItemPercent.TabIndex = 13
        Me.txtItemPercent.Text = "0.0"
        Me.txtItemPercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.Label4.Location = New System.Drawing.Point(755, 44)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(37, 32)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "%"
        '
        'txtSalePercent
        '
        Me.txtSalePercent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSalePercent.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.txtSalePercent.Location = New System.Drawing.Point(674, 98)
        Me.txtSalePercent.Name = "txtSalePercent"
        Me.txtSalePercent.Size = New System.Drawing.Size(75, 35)
        Me.txtSalePercent.TabIndex = 13
        Me.txtSalePercent.Text = "0.0"
        Me.txtSalePercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.Label3.Location = New System.Drawing.Point(427, 44)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(241, 32)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Reduce item price by"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.Label6.Location = New System.Drawing.Point(755, 100)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(37, 32)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "%"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.Label5.Location = New System.Drawing.Point(427, 100)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(241, 32)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Reduce item total by"
        '
        'txtSaleTotal
        '
        Me.txtSaleTotal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSaleTotal.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.txtSaleTotal.Location = New System.Drawing.Point(263, 98)
        Me.txtSaleTotal.Name = "txtSaleTotal"
        Me.txtSaleTotal.Size = New System.Drawing.Size(128, 35)
        Me.txtSaleTotal.TabIndex = 13
        Me.txtSaleTotal.Text = "0.0"
        Me.txtSaleTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.Label2.Location = New System.Drawing.Point(23, 100)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(241, 32)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Change item total to"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.btnCancel)
        Me.GroupBox3.Controls.Add(Me.btnOk)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.Location = New System.Drawing.Point(626, 359)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(197, 88)
        Me.GroupBox3.TabIndex = 19
        Me.GroupBox3.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.txtOrderFixedDiscount)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.txtOrderPercentageDiscount)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(8, 197)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(815, 147)
        Me.GroupBox1.TabIndex = 20
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Change Order Total"
        '
        'txtOrderFixedDiscount
        '
        Me.txtOrderFixedDiscount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtOrderFixedDiscount.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.txtOrderFixedDiscount.Location = New System.Drawing.Point(673, 38)
        Me.txtOrderFixedDiscount.Name = "txtOrderFixedDiscount"
        Me.txtOrderFixedDiscount.Size = New System.Drawing.Size(75, 35)
        Me.txtOrderFixedDiscount.TabIndex = 17
        Me.txtOrderFixedDiscount.Text = "0.0"
        Me.txtOrderFixedDiscount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.Label12.Location = New System.Drawing.Point(275, 40)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(392, 32)
        Me.Label12.TabIndex = 16
        Me.Label12.Text = "Knock fixed amount off order total"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtOrderPercentageDiscount
        '
        Me.txtOrderPercentageDiscount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtOrderPercentageDiscount.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.txtOrderPercentageDiscount.Location = New System.Drawing.Point(673, 86)
        Me.txtOrderPercentageDiscount.Name = "txtOrderPercentageDiscount"
        Me.txtOrderPercentageDiscount.Size = New System.Drawing.Size(75, 35)
        Me.txtOrderPercentageDiscount.TabIndex = 13
        Me.txtOrderPercentageDiscount.Text = "0.0"
        Me.txtOrderPercentageDiscount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.Label8.Location = New System.Drawing.Point(754, 88)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(37, 32)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "%"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.Label9.Location = New System.Drawing.Point(233, 88)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(434, 32)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "Discount entire order by a percentage"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'DiscountsForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(833, 455)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.LinetItemsGroupBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DiscountsForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Discounts"
        Me.LinetItemsGroupBox.ResumeLayout(False)
        Me.LinetItemsGroupBox.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents LinetItemsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtItemPrice As System.Windows.Forms.TextBox
    Friend WithEvents txtSaleTotal As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSalePercent As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtItemPercent As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtOrderPercentageDiscount As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents txtOrderFixedDiscount As TextBox
    Friend WithEvents Label12 As Label
End Class
End Namespace
