Partial Class frmProductBulkEditor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each of these buttons sits beside one field of the bulk editor. InitializeComponent gives
    ''' every one ImageList1 at index 0, with a tooltip saying the value stays unchanged for all
    ''' selected products.
    ''' </summary>
    Friend WithEvents btnManufacturerSKU As System.Windows.Forms.Button
    Friend WithEvents btnSupplierSKU As System.Windows.Forms.Button
    Friend WithEvents btnDescription As System.Windows.Forms.Button
    ''' <summary>
    ''' ImageList1 holds three images, at indexes 0 to 2, and is shared by every per-field button.
    ''' </summary>
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Label20 and Label19 belong to the header legend, reading "= Edit Value" and "= Erase or Zero
    ''' Value"; Label18 reads "= Leave Value Unchanged".
    ''' </summary>
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents btnPublish As System.Windows.Forms.Button
    Friend WithEvents btnRetailMarkup As System.Windows.Forms.Button
    Friend WithEvents btnRetailIncVAT As System.Windows.Forms.Button
    Friend WithEvents btnTradeMarkup As System.Windows.Forms.Button
    Friend WithEvents btnTradeIncVAT As System.Windows.Forms.Button
    Friend WithEvents btnRetailMargin As System.Windows.Forms.Button
    Friend WithEvents btnRetailPrice As System.Windows.Forms.Button
    Friend WithEvents btnTradeMargin As System.Windows.Forms.Button
    Friend WithEvents btnTradePrice As System.Windows.Forms.Button
    Friend WithEvents btnVAT As System.Windows.Forms.Button
    Friend WithEvents btnCostPrice As System.Windows.Forms.Button
    Friend WithEvents btnStockLevel As System.Windows.Forms.Button
    Friend WithEvents btnLocation As System.Windows.Forms.Button
    Friend WithEvents btnAmountToReorder As System.Windows.Forms.Button
    Friend WithEvents btnLowStockLevel As System.Windows.Forms.Button
    Friend WithEvents btnReorderWhenLow As System.Windows.Forms.Button
    Friend WithEvents btnEnableStockControl As System.Windows.Forms.Button
    Friend WithEvents btnDiscontinue As System.Windows.Forms.Button
    Friend WithEvents btnAutoDiscontinue As System.Windows.Forms.Button
    Friend WithEvents btnNotes As System.Windows.Forms.Button
    Friend WithEvents btnLoyaltyPoints As System.Windows.Forms.Button
    ''' <summary>
    ''' InitializeComponent wraps this control in BeginInit and EndInit, so it must implement
    ''' ISupportInitialize.
    ''' </summary>
    Friend WithEvents PelviriaHelpButton1 As AquilaControls.PelviriaHelpButton
    ''' <summary>
    ''' The Condition tab holds the condition list, the condition notes box and the per-field button
    ''' for each of them.
    ''' </summary>
    Friend WithEvents tpCondition As System.Windows.Forms.TabPage
    Friend WithEvents txtProductConditionNotes As System.Windows.Forms.TextBox
    Friend WithEvents lblConditionNotes As System.Windows.Forms.Label
    ''' <summary>
    ''' As a DropDownList, this only accepts items from its list and never typed text.
    ''' </summary>
    Friend WithEvents ddlConditions As System.Windows.Forms.ComboBox
    Friend WithEvents lblCondition As System.Windows.Forms.Label
    Friend WithEvents btnConditionNotes As System.Windows.Forms.Button
    Friend WithEvents btnCondition As System.Windows.Forms.Button
    ''' <summary>
    ''' pnInfo fills the Info tab above pnInfoTags, which is docked to the bottom. It shows that
    ''' image and HTML description are not bulk editable, while tags are.
    ''' </summary>
    Friend WithEvents pnInfo As System.Windows.Forms.Panel
    Friend WithEvents pnInfoTags As System.Windows.Forms.Panel
    Friend WithEvents btnTags As System.Windows.Forms.Button
    ''' <summary>
    ''' Anchored left and right, txtTags stretches with the tab's width.
    ''' </summary>
    Friend WithEvents txtTags As System.Windows.Forms.TextBox
    Friend WithEvents lblInfoTags As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Notes are multiline and capped at 255 characters.
    ''' </summary>
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
End Class
