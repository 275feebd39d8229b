<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChangeOrderQuoteNumber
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChangeOrderQuoteNumber))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.txtNewNextCustomerNumber = New System.Windows.Forms.TextBox()
        Me.lblNewNextCustomerNumber = New System.Windows.Forms.Label()
        Me.txtExistingNextCustomerNumber = New System.Windows.Forms.TextBox()
        Me.lblExistingNextCustomerNumber = New System.Windows.Forms.Label()
        Me.lblFirstCustomer = New System.Windows.Forms.Label()
        Me.lblExistingCustomer = New System.Windows.Forms.Label()
        Me.PelviriaHelpButton1 = New AquilaControls.PelviriaHelpButton()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(390, 237)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(309, 237)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "&OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(66, 66)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'txtNewNextCustomerNumber
        '
        Me.txtNewNextCustomerNumber.Location = New System.Drawing.Point(285, 169)
        Me.txtNewNextCustomerNumber.Name = "txtNewNextCustomerNumber"
        Me.txtNewNextCustomerNumber.Size = New System.Drawing.Size(132, 20)
        Me.txtNewNextCustomerNumber.TabIndex = 3
        '
        'lblNewNextCustomerNumber
        '
        Me.lblNewNextCustomerNumber.Location = New System.Drawing.Point(29, 172)
        Me.lblNewNextCustomerNumber.Name = "lblNewNextCustomerNumber"
        Me.lblNewNextCustomerNumber.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblNewNextCustomerNumber.Size = New System.Drawing.Size(247, 13)
        Me.lblNewNextCustomerNumber.TabIndex = 4
        Me.lblNewNextCustomerNumber.Text = "Change the next order number to be"
        '
        'txtExistingNextCustomerNumber
        '
        Me.txtExistingNextCustomerNumber.Location = New System.Drawing.Point(285, 133)
        Me.txtExistingNextCustomerNumber.Name = "txtExistingNextCustomerNumber"
        Me.txtExistingNextCustomerNumber.ReadOnly = True
        Me.txtExistingNextCustomerNumber.Size = New System.Drawing.Size(132, 20)
        Me.txtExistingNextCustomerNumber.TabIndex = 3
        '
        'lblExistingNextCustomerNumber
        '
        Me.lblExistingNextCustomerNumber.Location = New System.Drawing.Point(29, 136)
        Me.lblExistingNextCustomerNumber.Name = "lblExistingNextCustomerNumber"
        Me.lblExistingNextCustomerNumber.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblExistingNextCustomerNumber.Size = New System.Drawing.Size(247, 13)
        Me.lblExistingNextCustomerNumber.TabIndex = 4
        Me.lblExistingNextCustomerNumber.Text = "Next order number that Pelviria intends to use"
        '
        'lblFirstCustomer
        '
        Me.lblFirstCustomer.Location = New System.Drawing.Point(85, 13)
        Me.lblFirstCustomer.Name = "lblFirstCustomer"
        Me.lblFirstCustomer.Size = New System.Drawing.Size(368, 100)
        Me.lblFirstCustomer.TabIndex = 5
        Me.lblFirstCustomer.Text = resources.GetString("lblFirstCustomer.Text")
        '
        'lblExistingCustomer
        '
        Me.lblExistingCustomer.Location = New System.Drawing.Point(85, 13)
        Me.lblExistingCustomer.Name = "lblExistingCustomer"
        Me.lblExistingCustomer.Size = New System.Drawing.Size(368, 88)
        Me.lblExistingCustomer.TabIndex = 6
        Me.lblExistingCustomer.Text = "When you raise a new order in Pelviria, an order number is automatically generated " & _
    "for it." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "If you would like" & _
    " to change the next order number in the sequence you can do so below."
        '
        'PelviriaHelpButton1
        '
        Me.PelviriaHelpButton1.HelpTopicUrl = "https://help.vendor.example/Help/options_orders_and_quotes_advanced"
        Me.PelviriaHelpButton1.Image = CType(resources.GetObject("PelviriaHelpButton1.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton1.Location = New System.Drawing.Point(457, 5)
        Me.PelviriaHelpButton1.Name = "PelviriaHelpButton1"
        Me.PelviriaHelpButton1.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton1.TabIndex = 7
        Me.PelviriaHelpButton1.TabStop = False
        '
        'frmChangeOrderQuoteNumber
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(477, 272)
        Me.Controls.Add(Me.PelviriaHelpButton1)
        Me.Controls.Add(Me.lblExistingNextCustomerNumber)
        Me.Controls.Add(Me.lblNewNextCustomerNumber)
        Me.Controls.Add(Me.txtExistingNextCustomerNumber)
        Me.Controls.Add(Me.txtNewNextCustomerNumber)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblExistingCustomer)
        Me.Controls.Add(Me.lblFirstCustomer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmChangeOrderQuoteNumber"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Change Next Order or Quote Number"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents txtNewNextCustomerNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblNewNextCustomerNumber As System.Windows.Forms.Label
    Friend WithEvents txtExistingNextCustomerNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblExistingNextCustomerNumber As System.Windows.Forms.Label
    Friend WithEvents lblFirstCustomer As System.Windows.Forms.Label
    Friend WithEvents lblExistingCustomer As System.Windows.Forms.Label
    Friend WithEvents PelviriaHelpButton1 As AquilaControls.PelviriaHelpButton
End Class
