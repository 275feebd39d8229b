Imports IXTETOR.db

Partial Public Class frmProductBulkEditor
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers with a Handles clause follow the field. Assigning a new control
    ''' moves those handlers to it, and assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    ''' <summary>
    ''' Friend makes each of these controls reachable from any code in the same assembly, not only
    ''' from this form.
    ''' </summary>
    Friend WithEvents btnOk As System.Windows.Forms.Button
    ''' <summary>
    ''' ErrorProvider shows a blinking icon beside a control once SetError gives that control a
    ''' message, and the message appears as the icon's tooltip.
    ''' </summary>
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    ''' <summary>
    ''' One ToolTip component can carry tip text for many controls, each set by calling SetToolTip
    ''' with that control and its text.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpDetails As System.Windows.Forms.TabPage
    Friend WithEvents tpInfo As System.Windows.Forms.TabPage
    Friend WithEvents pnFooter As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    ''' <summary>
    ''' A ComboBox holds its items as Object, so what each row shows depends on DisplayMember or,
    ''' failing that, the item's ToString.
    ''' </summary>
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
    Friend WithEvents txtStockCode As System.Windows.Forms.TextBox
    Friend WithEvents tpPricing As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' TextBox.Text is always a string, so every markup, margin and price box here must be parsed
    ''' before any arithmetic, and text that does not parse as a number has to be handled there.
    ''' </summary>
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

#Region "Private Declarations"
    ''' <summary>
    ''' These lists are Nothing until assigned, so reading them before that throws
    ''' NullReferenceException.
    ''' </summary>
    Private Subcategories As List(Of ProductSubcategory)
    Private Locations As List(Of ProductLocation)
    ''' <summary>
    ''' Because the field is named Tax, an unqualified Tax.FormattedTax inside this class would bind
    ''' to this field rather than to the namespace, which is why the type carries the full
    ''' IXTETOR.Tax prefix.
    ''' </summary>
    Private Tax As List(Of IXTETOR.Tax.FormattedTax)
    Private Conditions As List(Of ProductCondition)
    ''' <summary>
    ''' ArrayList is untyped, so items come back as Object and need a cast. An item of the wrong
    ''' type is only caught at run time, not when compiled.
    ''' </summary>
    Private _ProductList As ArrayList
    ''' <summary>
    ''' A Boolean field starts as False, so nothing depends on this flag being set before it is
    ''' first read.
    ''' </summary>
    Private _UpdatePriceChangeDate As Boolean
    ''' <summary>
    ''' TaxName is Nothing until assigned, so calling a string method such as Trim on it before then
    ''' throws NullReferenceException.
    ''' </summary>
    Private TaxName As String
    ''' <summary>
    ''' These three lists follow the same rule as the typed lists above: they stay Nothing until
    ''' code assigns them.
    ''' </summary>
    Private Manufacturers As List(Of Manufacturer)
    Private Suppliers As List(Of Supplier)
    Private Categories As List(Of ProductCategory)
#End Region

#Region "Right Click Handlers"

#End Region

End Class
