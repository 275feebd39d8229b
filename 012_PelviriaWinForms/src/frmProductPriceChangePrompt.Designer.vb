<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProductPriceChangePrompt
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
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.btnThisOrderOnly = New System.Windows.Forms.Button()
        Me.btnUpdateProduct = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(12, 12)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(336, 40)
        Me.lblMessage.TabIndex = 0
        Me.lblMessage.Text = "The price of this product has changed. Save the new price on the product, or use it for this order only?"
        '
        'btnThisOrderOnly
        '
        Me.btnThisOrderOnly.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnThisOrderOnly.Location = New System.Drawing.Point(130, 60)
        Me.btnThisOrderOnly.Name = "btnThisOrderOnly"
        Me.btnThisOrderOnly.Size = New System.Drawing.Size(105, 23)
        Me.btnThisOrderOnly.TabIndex = 2
        Me.btnThisOrderOnly.Text = "This &Order Only"
        Me.btnThisOrderOnly.UseVisualStyleBackColor = True
        '
        'btnUpdateProduct
        '
        Me.btnUpdateProduct.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnUpdateProduct.Location = New System.Drawing.Point(243, 60)
        Me.btnUpdateProduct.Name = "btnUpdateProduct"
        Me.btnUpdateProduct.Size = New System.Drawing.Size(105, 23)
        Me.btnUpdateProduct.TabIndex = 1
        Me.btnUpdateProduct.Text = "&Update Product"
        Me.btnUpdateProduct.UseVisualStyleBackColor = True
        '
        'frmProductPriceChangePrompt
        '
        Me.AcceptButton = Me.btnUpdateProduct
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(360, 95)
        Me.Controls.Add(Me.btnUpdateProduct)
        Me.Controls.Add(Me.btnThisOrderOnly)
        Me.Controls.Add(Me.lblMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProductPriceChangePrompt"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Product Price Changed"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMessage As Label
    Friend WithEvents btnThisOrderOnly As Button
    Friend WithEvents btnUpdateProduct As Button
End Class
