<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTransfer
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTransfer))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtAmount = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ddlFromAccount = New System.Windows.Forms.ComboBox()
        Me.ddlToAccount = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dtTransferDate = New System.Windows.Forms.DateTimePicker()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ddlPaymentMethod = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtTransferReference = New System.Windows.Forms.TextBox()
        Me.FromAccountReconciledImage = New System.Windows.Forms.PictureBox()
        Me.ToAccountReconciledImage = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.HelpPanelCheckImage = New System.Windows.Forms.PictureBox()
        Me.ReconciledWarningPanel = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        CType(Me.FromAccountReconciledImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ToAccountReconciledImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HelpPanelCheckImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ReconciledWarningPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 69)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Transfer Amount"
        '
        'txtAmount
        '
        Me.txtAmount.Location = New System.Drawing.Point(142, 66)
        Me.txtAmount.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtAmount.Name = "txtAmount"
        Me.txtAmount.Size = New System.Drawing.Size(228, 23)
        Me.txtAmount.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 113)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 15)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "From Account"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 144)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(67, 15)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "To Account"
        '
        'ddlFromAccount
        '
        Me.ddlFromAccount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlFromAccount.FormattingEnabled = True
        Me.ddlFromAccount.Location = New System.Drawing.Point(142, 110)
        Me.ddlFromAccount.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ddlFromAccount.Name = "ddlFromAccount"
        Me.ddlFromAccount.Size = New System.Drawing.Size(228, 23)
        Me.ddlFromAccount.TabIndex = 2
        '
        'ddlToAccount
        '
        Me.ddlToAccount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlToAccount.FormattingEnabled = True
        Me.ddlToAccount.Location = New System.Drawing.Point(142, 141)
        Me.ddlToAccount.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ddlToAccount.Name = "ddlToAccount"
        Me.ddlToAccount.Size = New System.Drawing.Size(228, 23)
        Me.ddlToAccount.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(18, 25)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(75, 15)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Transfer Date"
        '
        'dtTransferDate
        '
        Me.dtTransferDate.Location = New System.Drawing.Point(142, 22)
        Me.dtTransferDate.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.dtTransferDate.Name = "dtTransferDate"
        Me.dtTransferDate.Size = New System.Drawing.Size(228, 23)
        Me.dtTransferDate.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(284, 392)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 27)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(189, 392)
        Me.btnOk.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(88, 27)
        Me.btnOk.TabIndex = 7
        Me.btnOk.Text = "&OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(18, 190)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(93, 15)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Transfer Method"
        '
        'ddlPaymentMethod
        '
        Me.ddlPaymentMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlPaymentMethod.FormattingEnabled = True
        Me.ddlPaymentMethod.Location = New System.Drawing.Point(142, 187)
        Me.ddlPaymentMethod.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ddlPaymentMethod.Name = "ddlPaymentMethod"
        Me.ddlPaymentMethod.Size = New System.Drawing.Size(228, 23)
        Me.ddlPaymentMethod.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(18, 284)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(67, 15)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Description"
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(21, 302)
        Me.txtDescription.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(349, 71)
        Me.txtDescription.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(18, 250)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(71, 15)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Transfer Ref."
        '
        'txtTransferReference
        '
        Me.txtTransferReference.Location = New System.Drawing.Point(142, 247)
        Me.txtTransferReference.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtTransferReference.Name = "txtTransferReference"
        Me.txtTransferReference.Size = New System.Drawing.Size(228, 23)
        Me.txtTransferReference.TabIndex = 5
        '
        'FromAccountReconciledImage
        '
        Me.FromAccountReconciledImage.Image = My.Resources.Resources.check_16
        Me.FromAccountReconciledImage.Location = New System.Drawing.Point(115, 112)
        Me.FromAccountReconciledImage.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.FromAccountReconciledImage.Name = "FromAccountReconciledImage"
        Me.FromAccountReconciledImage.Size = New System.Drawing.Size(24, 24)
        Me.FromAccountReconciledImage.TabIndex = 9
        Me.FromAccountReconciledImage.TabStop = False
        Me.ToolTip1.SetToolTip(Me.FromAccountReconciledImage, "Reconciled")
        Me.FromAccountReconciledImage.Visible = False
        '
        'ToAccountReconciledImage
        '
        Me.ToAccountReconciledImage.Image = My.Resources.Resources.check_16
        Me.ToAccountReconciledImage.Location = New System.Drawing.Point(115, 143)
        Me.ToAccountReconciledImage.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ToAccountReconciledImage.Name = "ToAccountReconciledImage"
        Me.ToAccountReconciledImage.Size = New System.Drawing.Size(24, 24)
        Me.ToAccountReconciledImage.TabIndex = 10
        Me.ToAccountReconciledImage.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ToAccountReconciledImage, "Reconciled")
        Me.ToAccountReconciledImage.Visible = False
        '
        'HelpPanelCheckImage
        '
        Me.HelpPanelCheckImage.Image = My.Resources.Resources.sign_warning_16
        Me.HelpPanelCheckImage.Location = New System.Drawing.Point(4, 3)
        Me.HelpPanelCheckImage.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.HelpPanelCheckImage.Name = "HelpPanelCheckImage"
        Me.HelpPanelCheckImage.Size = New System.Drawing.Size(24, 24)
        Me.HelpPanelCheckImage.TabIndex = 11
        Me.HelpPanelCheckImage.TabStop = False
        '
        'ReconciledWarningPanel
        '
        Me.ReconciledWarningPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReconciledWarningPanel.Controls.Add(Me.Label8)
        Me.ReconciledWarningPanel.Controls.Add(Me.HelpPanelCheckImage)
        Me.ReconciledWarningPanel.Location = New System.Drawing.Point(21, 382)
        Me.ReconciledWarningPanel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ReconciledWarningPanel.Name = "ReconciledWarningPanel"
        Me.ReconciledWarningPanel.Size = New System.Drawing.Size(350, 0)
        Me.ReconciledWarningPanel.TabIndex = 11
        Me.ReconciledWarningPanel.Visible = False
        '
        'Label8
        '
        Me.Label8.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.Location = New System.Drawing.Point(36, 3)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(310, 0)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "One or both of the accounts in this transfer have been reconciled and are now rea" & _
    "d-only. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "You can only edit th" & _
    "e unreconciled account and/or the Transfer Ref. or Description."
        '
        'frmTransfer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(388, 429)
        Me.Controls.Add(Me.ReconciledWarningPanel)
        Me.Controls.Add(Me.ToAccountReconciledImage)
        Me.Controls.Add(Me.FromAccountReconciledImage)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.dtTransferDate)
        Me.Controls.Add(Me.ddlPaymentMethod)
        Me.Controls.Add(Me.ddlToAccount)
        Me.Controls.Add(Me.ddlFromAccount)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtTransferReference)
        Me.Controls.Add(Me.txtAmount)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTransfer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Transfer Money"
        CType(Me.FromAccountReconciledImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ToAccountReconciledImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HelpPanelCheckImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ReconciledWarningPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtAmount As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ddlFromAccount As System.Windows.Forms.ComboBox
    Friend WithEvents ddlToAccount As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dtTransferDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ddlPaymentMethod As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtTransferReference As System.Windows.Forms.TextBox
    Friend WithEvents FromAccountReconciledImage As System.Windows.Forms.PictureBox
    Friend WithEvents ToAccountReconciledImage As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ReconciledWarningPanel As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents HelpPanelCheckImage As System.Windows.Forms.PictureBox
End Class
