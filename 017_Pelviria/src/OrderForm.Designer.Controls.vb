Partial Class OrderForm
    Inherits Pelviria.Classes.DpiAwareForm

    ''' <summary>
    ''' Every field here is WithEvents, so a Handles clause naming one of them is attached to
    ''' whatever object the field holds at the time. Assigning a new object moves those handlers to
    ''' it, and while the field is Nothing its handlers get no events.
    ''' </summary>
    Friend WithEvents cbInvoiced As System.Windows.Forms.CheckBox
    Friend WithEvents cbPaid As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtComments As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents pnFooter As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblSubTotalTag As System.Windows.Forms.Label
    Friend WithEvents lblVATTag As System.Windows.Forms.Label
    Friend WithEvents lblTotalTag As System.Windows.Forms.Label
    Friend WithEvents lblSubTotal As System.Windows.Forms.Label
    Friend WithEvents lblVAT As System.Windows.Forms.Label
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents pnItems As System.Windows.Forms.Panel
    Friend WithEvents pnOrder As System.Windows.Forms.Panel
    ''' <summary>
    ''' DataView1 is a data object, not a control. Because it is WithEvents, a Handles clause can
    ''' still subscribe to its ListChanged event.
    ''' </summary>
    Friend WithEvents DataView1 As System.Data.DataView
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents pnCustomer As System.Windows.Forms.Panel
    Friend WithEvents lnkCustomerEmail As System.Windows.Forms.LinkLabel
    Friend WithEvents lblCustomer As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtSKU As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btnAddBySKU As System.Windows.Forms.Button
    Friend WithEvents lblProfit As System.Windows.Forms.Label
    Friend WithEvents lblProfitLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' TabControl1 is typed as the nested TabControl_NoFlicker rather than the standard TabControl,
    ''' so code that creates it must construct that type.
    ''' </summary>
    Friend WithEvents TabControl1 As Pelviria.OrderForm.TabControl_NoFlicker
    Friend WithEvents tpInternalNotes As System.Windows.Forms.TabPage
    Friend WithEvents txtInternalNotes As System.Windows.Forms.TextBox
    Friend WithEvents dgvPayments As System.Windows.Forms.DataGridView
    Friend WithEvents RepeatOrdersLabel As System.Windows.Forms.Label
    Friend WithEvents ddlTaxCalculationMode As System.Windows.Forms.ComboBox
    Friend WithEvents lblTaxCalculationMode As System.Windows.Forms.Label
    ''' <summary>
    ''' These two use the short names TextBox and Label. They mean the Windows Forms types only
    ''' while System.Windows.Forms is imported by the file or the project.
    ''' </summary>
    Friend WithEvents txtCustomerRef As TextBox
    Friend WithEvents Label16 As Label
End Class
