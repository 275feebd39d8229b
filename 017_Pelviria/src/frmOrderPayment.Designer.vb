<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOrderPayment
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOrderPayment))
        Me.lblToPayTotal = New System.Windows.Forms.Label
        Me.lblCash = New System.Windows.Forms.Label
        Me.lblCard = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblCheque = New System.Windows.Forms.Label
        Me.txtCash = New System.Windows.Forms.TextBox
        Me.txtCard = New System.Windows.Forms.TextBox
        Me.txtCheque = New System.Windows.Forms.TextBox
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.grpToPay = New System.Windows.Forms.GroupBox
        Me.lblChangeTotal = New System.Windows.Forms.Label
        Me.grpChange = New System.Windows.Forms.GroupBox
        Me.grpPayTypes = New System.Windows.Forms.GroupBox
        Me.lblOther = New System.Windows.Forms.Label
        Me.txtOther = New System.Windows.Forms.TextBox
        Me.lblDepositPaid = New System.Windows.Forms.Label
        Me.lblBalance = New System.Windows.Forms.Label
        Me.lblDepositPaidAmount = New System.Windows.Forms.Label
        Me.lblBalanceAmount = New System.Windows.Forms.Label
        Me.lblTotal = New System.Windows.Forms.Label
        Me.lblTotalAmount = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.grpToPay.SuspendLayout()
        Me.grpChange.SuspendLayout()
        Me.grpPayTypes.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblToPayTotal
        '
        Me.lblToPayTotal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblToPayTotal.BackColor = System.Drawing.SystemColors.Control
        Me.lblToPayTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToPayTotal.Location = New System.Drawing.Point(6, 16)
        Me.lblToPayTotal.Name = "lblToPayTotal"
        Me.lblToPayTotal.Size = New System.Drawing.Size(143, 30)
        Me.lblToPayTotal.TabIndex = 0
        Me.lblToPayTotal.Text = "£0.00"
        Me.lblToPayTotal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCash
        '
        Me.lblCash.AutoSize = True
        Me.lblCash.Location = New System.Drawing.Point(73, 22)
        Me.lblCash.Name = "lblCash"
        Me.lblCash.Size = New System.Drawing.Size(31, 13)
        Me.lblCash.TabIndex = 2
        Me.lblCash.Text = "Cash"
        '
        'lblCard
        '
        Me.lblCard.AutoSize = True
        Me.lblCard.Location = New System.Drawing.Point(73, 48)
        Me.lblCard.Name = "lblCard"
        Me.lblCard.Size = New System.Drawing.Size(29, 13)
        Me.lblCard.TabIndex = 3
        Me.lblCard.Text = "Card"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 164)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(33, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Other"
        '
        'lblCheque
        '
        Me.lblCheque.AutoSize = True
        Me.lblCheque.Location = New System.Drawing.Point(73, 74)
        Me.lblCheque.Name = "lblCheque"
        Me.lblCheque.Size = New System.Drawing.Size(44, 13)
        Me.lblCheque.TabIndex = 5
        Me.lblCheque.Text = "Cheque"
        '
        'txtCash
        '
        Me.txtCash.BackColor = System.Drawing.SystemColors.Window
        Me.txtCash.Location = New System.Drawing.Point(116, 19)
        Me.txtCash.Name = "txtCash"
        Me.txtCash.ReadOnly = True
        Me.txtCash.Size = New System.Drawing.Size(146, 20)
        Me.txtCash.TabIndex = 9
        Me.txtCash.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCard
        '
        Me.txtCard.BackColor = System.Drawing.SystemColors.Window
        Me.txtCard.Location = New System.Drawing.Point(116, 45)
        Me.txtCard.Name = "txtCard"
        Me.txtCard.ReadOnly = True
        Me.txtCard.Size = New System.Drawing.Size(146, 20)
        Me.txtCard.TabIndex = 10
        Me.txtCard.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCheque
        '
        Me.txtCheque.BackColor = System.Drawing.SystemColors.Window
        Me.txtCheque.Location = New System.Drawing.Point(116, 71)
        Me.txtCheque.Name = "txtCheque"
        Me.txtCheque.ReadOnly = True
        Me.txtCheque.Size = New System.Drawing.Size(146, 20)
        Me.txtCheque.TabIndex = 11
        Me.txtCheque.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(46, 161)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(202, 20)
        Me.TextBox4.TabIndex = 12
        '
        'grpToPay
        '
        Me.grpToPay.Controls.Add(Me.lblToPayTotal)
        Me.grpToPay.Location = New System.Drawing.Point(12, 106)
        Me.grpToPay.Name = "grpToPay"
        Me.grpToPay.Size = New System.Drawing.Size(155, 51)
        Me.grpToPay.TabIndex = 13
        Me.grpToPay.TabStop = False
        Me.grpToPay.Text = "To Pay"
        '
        'lblChangeTotal
        '
        Me.lblChangeTotal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblChangeTotal.BackColor = System.Drawing.SystemColors.Control
        Me.lblChangeTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChangeTotal.Location = New System.Drawing.Point(6, 16)
        Me.lblChangeTotal.Name = "lblChangeTotal"
        Me.lblChangeTotal.Size = New System.Drawing.Size(143, 30)
        Me.lblChangeTotal.TabIndex = 0
        Me.lblChangeTotal.Text = "£0.00"
        Me.lblChangeTotal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpChange
        '
        Me.grpChange.Controls.Add(Me.lblChangeTotal)
        Me.grpChange.Location = New System.Drawing.Point(184, 105)
        Me.grpChange.Name = "grpChange"
        Me.grpChange.Size = New System.Drawing.Size(155, 51)
        Me.grpChange.TabIndex = 14
        Me.grpChange.TabStop = False
        Me.grpChange.Text = "Change"
        '
        'grpPayTypes
        '
        Me.grpPayTypes.Controls.Add(Me.lblOther)
        Me.grpPayTypes.Controls.Add(Me.txtOther)
        Me.grpPayTypes.Controls.Add(Me.lblCash)
        Me.grpPayTypes.Controls.Add(Me.TextBox4)
        Me.grpPayTypes.Controls.Add(Me.lblCard)
        Me.grpPayTypes.Controls.Add(Me.txtCheque)
        Me.grpPayTypes.Controls.Add(Me.lblCheque)
        Me.grpPayTypes.Controls.Add(Me.txtCard)
        Me.grpPayTypes.Controls.Add(Me.Label5)
        Me.grpPayTypes.Controls.Add(Me.txtCash)
        Me.grpPayTypes.Location = New System.Drawing.Point(12, 163)
        Me.grpPayTypes.Name = "grpPayTypes"
        Me.grpPayTypes.Size = New System.Drawing.Size(327, 132)
        Me.grpPayTypes.TabIndex = 15
        Me.grpPayTypes.TabStop = False
        '
        'lblOther
        '
        Me.lblOther.AutoSize = True
        Me.lblOther.Location = New System.Drawing.Point(73, 101)
        Me.lblOther.Name = "lblOther"
        Me.lblOther.Size = New System.Drawing.Size(33, 13)
        Me.lblOther.TabIndex = 14
        Me.lblOther.Text = "Other"
        '
        'txtOther
        '
        Me.txtOther.BackColor = System.Drawing.SystemColors.Window
        Me.txtOther.Location = New System.Drawing.Point(116, 98)
        Me.txtOther.Name = "txtOther"
        Me.txtOther.ReadOnly = True
        Me.txtOther.Size = New System.Drawing.Size(146, 20)
        Me.txtOther.TabIndex = 13
        Me.txtOther.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDepositPaid
        '
        Me.lblDepositPaid.AutoSize = True
        Me.lblDepositPaid.Location = New System.Drawing.Point(17, 41)
        Me.lblDepositPaid.Name = "lblDepositPaid"
        Me.lblDepositPaid.Size = New System.Drawing.Size(67, 13)
        Me.lblDepositPaid.TabIndex = 16
        Me.lblDepositPaid.Text = "Deposit Paid"
        '
        'lblBalance
        '
        Me.lblBalance.AutoSize = True
        Me.lblBalance.Location = New System.Drawing.Point(17, 62)
        Me.lblBalance.Name = "lblBalance"
        Me.lblBalance.Size = New System.Drawing.Size(46, 13)
        Me.lblBalance.TabIndex = 17
        Me.lblBalance.Text = "Balance"
        '
        'lblDepositPaidAmount
        '
        Me.lblDepositPaidAmount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDepositPaidAmount.ForeColor = System.Drawing.Color.LightSeaGreen
        Me.lblDepositPaidAmount.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblDepositPaidAmount.Location = New System.Drawing.Point(81, 41)
        Me.lblDepositPaidAmount.Name = "lblDepositPaidAmount"
        Me.lblDepositPaidAmount.Size = New System.Drawing.Size(71, 13)
        Me.lblDepositPaidAmount.TabIndex = 18
        Me.lblDepositPaidAmount.Text = "£0.00"
        Me.lblDepositPaidAmount.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBalanceAmount
        '
        Me.lblBalanceAmount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBalanceAmount.ForeColor = System.Drawing.Color.Red
        Me.lblBalanceAmount.Location = New System.Drawing.Point(84, 62)
        Me.lblBalanceAmount.Name = "lblBalanceAmount"
        Me.lblBalanceAmount.Size = New System.Drawing.Size(68, 13)
        Me.lblBalanceAmount.TabIndex = 19
        Me.lblBalanceAmount.Text = "£0.00"
        Me.lblBalanceAmount.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTotal
        '
        Me.lblTotal.AutoSize = True
        Me.lblTotal.Location = New System.Drawing.Point(17, 19)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(31, 13)
        Me.lblTotal.TabIndex = 20
        Me.lblTotal.Text = "Total"
        '
        'lblTotalAmount
        '
        Me.lblTotalAmount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTotalAmount.ForeColor = System.Drawing.Color.Green
        Me.lblTotalAmount.Location = New System.Drawing.Point(84, 19)
        Me.lblTotalAmount.Name = "lblTotalAmount"
        Me.lblTotalAmount.Size = New System.Drawing.Size(68, 13)
        Me.lblTotalAmount.TabIndex = 21
        Me.lblTotalAmount.Text = "£0.00"
        Me.lblTotalAmount.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(184, 308)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 22
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(265, 308)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 23
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblTotalAmount)
        Me.GroupBox1.Controls.Add(Me.lblDepositPaidAmount)
        Me.GroupBox1.Controls.Add(Me.lblTotal)
        Me.GroupBox1.Controls.Add(Me.lblBalance)
        Me.GroupBox1.Controls.Add(Me.lblBalanceAmount)
        Me.GroupBox1.Controls.Add(Me.lblDepositPaid)
        Me.GroupBox1.Location = New System.Drawing.Point(184, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(156, 87)
        Me.GroupBox1.TabIndex = 24
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Totals"
        '
        'frmOrderPayment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(351, 339)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.grpChange)
        Me.Controls.Add(Me.grpToPay)
        Me.Controls.Add(Me.grpPayTypes)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmOrderPayment"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Take Payment"
        Me.grpToPay.ResumeLayout(False)
        Me.grpChange.ResumeLayout(False)
        Me.grpPayTypes.ResumeLayout(False)
        Me.grpPayTypes.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblToPayTotal As System.Windows.Forms.Label
    Friend WithEvents lblCash As System.Windows.Forms.Label
    Friend WithEvents lblCard As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblCheque As System.Windows.Forms.Label
    Friend WithEvents txtCash As System.Windows.Forms.TextBox
    Friend WithEvents txtCard As System.Windows.Forms.TextBox
    Friend WithEvents txtCheque As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents grpToPay As System.Windows.Forms.GroupBox
    Friend WithEvents lblChangeTotal As System.Windows.Forms.Label
    Friend WithEvents grpChange As System.Windows.Forms.GroupBox
    Friend WithEvents grpPayTypes As System.Windows.Forms.GroupBox
    Friend WithEvents lblDepositPaid As System.Windows.Forms.Label
    Friend WithEvents lblBalance As System.Windows.Forms.Label
    Friend WithEvents lblDepositPaidAmount As System.Windows.Forms.Label
    Friend WithEvents lblBalanceAmount As System.Windows.Forms.Label
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents lblTotalAmount As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblOther As System.Windows.Forms.Label
    Friend WithEvents txtOther As System.Windows.Forms.TextBox
End Class
