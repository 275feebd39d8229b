<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPOSCardPaymentChoice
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPOSCardPaymentChoice))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnOther = New AquilaControls.ButtonEx()
        Me.btnPaymentSense = New AquilaControls.ButtonEx()
        Me.btnCancel = New AquilaControls.ButtonEx()
        Me.SuspendLayout()
        '
        'btnOther
        '
        Me.btnOther.BackColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.btnOther.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOther.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnOther.Image = CType(resources.GetObject("btnOther.Image"), System.Drawing.Image)
        Me.btnOther.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOther.Location = New System.Drawing.Point(12, 112)
        Me.btnOther.Name = "btnOther"
        Me.btnOther.Size = New System.Drawing.Size(289, 72)
        Me.btnOther.TabIndex = 26
        Me.btnOther.TabStop = False
        Me.btnOther.Text = "Manual Card Payment Method"
        Me.btnOther.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnOther, "Click this button if you will be processing" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the card payment via other means s" & _
        "uch as " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "a PDQ machine or payment terminal  that is " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "not connected to " & _
        "Pelviria.")
        Me.btnOther.UseVisualStyleBackColor = False
        '
        'btnPaymentSense
        '
        Me.btnPaymentSense.BackColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.btnPaymentSense.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnPaymentSense.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnPaymentSense.Image = CType(resources.GetObject("btnPaymentSense.Image"), System.Drawing.Image)
        Me.btnPaymentSense.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPaymentSense.Location = New System.Drawing.Point(12, 12)
        Me.btnPaymentSense.Name = "btnPaymentSense"
        Me.btnPaymentSense.Size = New System.Drawing.Size(289, 72)
        Me.btnPaymentSense.TabIndex = 26
        Me.btnPaymentSense.TabStop = False
        Me.btnPaymentSense.Text = "PaymentSense Card Machine"
        Me.btnPaymentSense.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnPaymentSense, "Click to process a card payment or refund using " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the chip and pin pinpad.")
        Me.btnPaymentSense.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCancel.Location = New System.Drawing.Point(226, 214)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 64)
        Me.btnCancel.TabIndex = 28
        Me.btnCancel.TabStop = False
        Me.btnCancel.Text = "Esc"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'frmPOSCardPaymentChoice
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(313, 289)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOther)
        Me.Controls.Add(Me.btnPaymentSense)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPOSCardPaymentChoice"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Choose Card Payment Method"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOther As AquilaControls.ButtonEx
    Friend WithEvents btnCancel As AquilaControls.ButtonEx
    Friend WithEvents btnPaymentSense As AquilaControls.ButtonEx
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
