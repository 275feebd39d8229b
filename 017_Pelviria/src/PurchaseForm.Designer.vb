Partial Class PurchaseForm
    Inherits Pelviria.Classes.DpiAwareForm

    Friend WithEvents cbxPurchaseTypes As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents tpInternalNotes As System.Windows.Forms.TabPage
    Friend WithEvents txtInternalNotes As System.Windows.Forms.TextBox
    Friend WithEvents dtDateCreated As AquilaCSharpControls.NullableDateTimePicker
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents txtVAT As System.Windows.Forms.TextBox
End Class
