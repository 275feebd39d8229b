Partial Class frmStockEdit
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpDetails As System.Windows.Forms.TabPage
    Friend WithEvents tpInfo As System.Windows.Forms.TabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents ddlCategory As System.Windows.Forms.ComboBox
    Friend WithEvents txtManuStockCode As System.Windows.Forms.TextBox
    Friend WithEvents txtEANNo As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents ddlManufacturer As System.Windows.Forms.ComboBox
    Friend WithEvents ddlSubcategory As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtOurStockCode As System.Windows.Forms.TextBox
    Friend WithEvents tpPricing As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtRetailMarkup As System.Windows.Forms.TextBox
    Friend WithEvents txtTradeMarkup As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtRetailMargin As System.Windows.Forms.TextBox
    Friend WithEvents txtTradeMargin As System.Windows.Forms.TextBox
    Friend WithEvents ddlVatRates As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtTradePrice As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblVatRate As System.Windows.Forms.Label
    Friend WithEvents txtCostPrice As System.Windows.Forms.TextBox
    Friend WithEvents txtRetailPrice As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents tpStockLevels As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtReorderAmount As System.Windows.Forms.TextBox
    Friend WithEvents cbReorderWhenLow As System.Windows.Forms.CheckBox
    Friend WithEvents lblReorderAmount As System.Windows.Forms.Label
    Friend WithEvents lblStockLevel As System.Windows.Forms.Label
    Friend WithEvents lblMinStockLevel As System.Windows.Forms.Label
    Friend WithEvents txtReorderLevel As System.Windows.Forms.TextBox
    Friend WithEvents txtStockLevel As System.Windows.Forms.TextBox
    Friend WithEvents cbxDiscontinued As System.Windows.Forms.CheckBox
    Friend WithEvents txtRetailIncVAT As System.Windows.Forms.TextBox
    Friend WithEvents txtTradeIncVAT As System.Windows.Forms.TextBox
    Friend WithEvents lblTradeVAT As System.Windows.Forms.Label
    Friend WithEvents lblRetailVAT As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtSupplierStockNo As System.Windows.Forms.TextBox
    Friend WithEvents ddlSupplier As System.Windows.Forms.ComboBox
    Friend WithEvents tpNotes As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnManufacturers As System.Windows.Forms.Button
    Friend WithEvents chkEnableStockControl As System.Windows.Forms.CheckBox
    Friend WithEvents lblAllocatedFree As System.Windows.Forms.Label
    Friend WithEvents lblAllocatedFreeLabel As System.Windows.Forms.Label
    Friend WithEvents chkPublish As System.Windows.Forms.CheckBox
    Friend WithEvents gbStockControl As System.Windows.Forms.GroupBox
    Friend WithEvents btnViewProductAllocations As System.Windows.Forms.Button
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbEditProductInfo As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPrintProductInfo As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbDeleteProductInfo As System.Windows.Forms.ToolStripButton
    Friend WithEvents tpDiscount As System.Windows.Forms.TabPage
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtLoyaltyPoints As System.Windows.Forms.TextBox
    Friend WithEvents txtShippingWeight As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents ddlLocation As System.Windows.Forms.ComboBox
    Friend WithEvents cbxDiscontinueWhenDepleted As System.Windows.Forms.CheckBox
    Friend WithEvents btnSuppliers As System.Windows.Forms.Button
    Friend WithEvents btnPriceChecked As System.Windows.Forms.Button
    Friend WithEvents pbPriceChangeDateSet As System.Windows.Forms.PictureBox
    Friend WithEvents tpHistory As System.Windows.Forms.TabPage
    Friend WithEvents PelviriaHelpButton3 As AquilaControls.PelviriaHelpButton
    Friend WithEvents pnInfo As System.Windows.Forms.Panel
    Friend WithEvents txtTags As System.Windows.Forms.TextBox
    Friend WithEvents lblInfoTags As System.Windows.Forms.Label
    Friend WithEvents pnInfoTags As System.Windows.Forms.Panel
    Friend WithEvents tpCondition As System.Windows.Forms.TabPage
    Friend WithEvents txtProductConditionNotes As System.Windows.Forms.TextBox
    Friend WithEvents lblConditionNotes As System.Windows.Forms.Label
    Friend WithEvents ddlConditions As System.Windows.Forms.ComboBox
    Friend WithEvents lblCondition As System.Windows.Forms.Label
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox

    Private ProductContext As IXTETOR.db.PelviriaEntities = Nothing
    Private Product As IXTETOR.db.Product = Nothing
    Private Categories As List(Of IXTETOR.db.ProductCategory) = Nothing
    Private Subcategories As List(Of IXTETOR.db.ProductSubcategory) = Nothing
    Private Manufacturers As List(Of IXTETOR.Manufacturers.DropDownListData) = Nothing
    Private Conditions As List(Of IXTETOR.Products.Conditions.DropDownListData) = Nothing
    Private Suppliers As List(Of IXTETOR.Suppliers.DropDownListData) = Nothing
    Private Locations As List(Of IXTETOR.db.ProductLocation) = Nothing
    Private Tax As List(Of IXTETOR.Tax.FormattedTax) = Nothing
    Private StockControlMode As IXTETOR.Config.Products.StockControlModes
    Private IsVatRegistered As Boolean
    Private PublishText As String
    Private ProductReportForm As frmProductSalesReportWindow = Nothing
    Private _RestoreIEPrintSettings As Boolean = False
    Private _RemoveIEPrintSettings As Boolean = False
    Private IEOriginalPrintHeader As String = String.Empty
    Private IEOriginalPrintFooter As String = String.Empty
    Private _UpdatePriceChangeDate As Boolean = False
    Private TaxName As String = String.Empty
    Private InfoTabShown As Boolean = False
    Private ProductInfoIsNew As Boolean = False
    Private CtxProductInfo As IXTETOR.db.PelviriaEntities = Nothing
    Private ProductInfo As IXTETOR.db.ProductInfo = Nothing
    Private _UpdateProductInfoDeferred As Boolean = False
    Private _initalised As Boolean = False
    Private _ItemType As Integer = 0
    Private _SubItemType As Integer = 0
    Private _StockAllocated As Integer = 0
    Private _TaxArray As List(Of IXTETOR.db.TaxRate) = IXTETOR.Tax.List(Nothing)
    Private _TaxDefaultRate As Decimal = CDec(IXTETOR.Tax.Default(Nothing))
    Private _HasLoyaltyPointsChanged As Boolean = False
    Private _TradePrice As Decimal = 0D
    Private _TradeMargin As Double = 0
    Private _TradeIncVAT As Decimal = 0D
    Private _TradeMarkup As System.Data.SqlTypes.SqlDouble = 0.0
    Private _RetailPrice As Decimal = 0D
    Private _RetailMargin As Double = 0
    Private _RetailIncVat As Decimal = 0D
    Private _RetailMarkup As System.Data.SqlTypes.SqlDouble = 0.0
    Private _OriginalCostPrice As String = String.Empty
    Private HaveCostPriceRightClick As Boolean = False
    Private _OriginalTradePrice As String = String.Empty
    Private HaveTradePriceRightClick As Boolean = False
    Private _OriginalTradeIncVAT As String = String.Empty
    Private HaveTradeIncVATRightClick As Boolean = False
    Private _OriginalTradeMargin As String = String.Empty
    Private HaveTradeMarginRightClick As Boolean = False
    Private _OriginalTradeMarkup As String = String.Empty
    Private HaveTradeMarkupRightClick As Boolean = False
    Private _OriginalRetailPrice As String = String.Empty
    Private HaveRetailPriceRightClick As Boolean = False
    Private _OriginalRetailIncVAT As String = String.Empty
    Private HaveRetailIncVATRightClick As Boolean = False
    Private _OriginalRetailMargin As String = String.Empty
    Private HaveRetailMarginRightClick As Boolean = False
    Private _OriginalRetailMarkup As String = String.Empty
    Private HaveRetailMarkupRightClick As Boolean = False
End Class
