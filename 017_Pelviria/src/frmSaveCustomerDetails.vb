''' <summary>
''' Confirms saving a customer's changed details. When the customer has orders or quotes, the
''' user may tick cbApplyToOtherOrdersAndQuotes to copy the details onto them too.
''' </summary>
Public Class frmSaveCustomerDetails
    Inherits System.Windows.Forms.Form

    Public Property CustomerHasOrders As Boolean

    Friend WithEvents lblMessage As New Label With {.AutoSize = True, .MaximumSize = New Size(380, 0), .Text = "Save the changes to this customer's details?"}
    Friend WithEvents cbApplyToOtherOrdersAndQuotes As New CheckBox With {.AutoSize = True, .Text = "Also update the customer details on this customer's orders and quotes"}
    Friend WithEvents btnOK As New Button With {.Text = "Save", .DialogResult = DialogResult.OK}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Save Customer Details"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        AcceptButton = btnOK
        CancelButton = btnCancel
        Dim buttons As New FlowLayoutPanel With {.AutoSize = True}
        buttons.Controls.AddRange({btnOK, btnCancel})
        Dim layout As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .AutoSize = True, .Padding = New Padding(8)}
        layout.Controls.AddRange({lblMessage, cbApplyToOtherOrdersAndQuotes, buttons})
        Controls.Add(layout)
    End Sub

    Private Sub frmSaveCustomerDetails_Load(sender As Object, e As EventArgs) Handles Me.Load
        cbApplyToOtherOrdersAndQuotes.Visible = CustomerHasOrders
        cbApplyToOtherOrdersAndQuotes.Checked = False
    End Sub

End Class

''' <summary>The same confirmation for an inactive customer (one created from an order).</summary>
Public Class frmSaveCustomerDetailsFromOrder
    Inherits frmSaveCustomerDetails

    Public Sub New()
        lblMessage.Text = "This customer is not active (it was entered on an order). Save the changes to its details?"
    End Sub

End Class
