<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmImportProducts
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets handlers attach with Handles. Assigning a different control to any of
    ''' these fields moves that wiring to the new control.
    ''' </summary>
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    ''' <summary>
    ''' btnBack, btnCancel and btnNext are separate Button fields, so one handler whose Handles
    ''' clause lists several of them runs for whichever was clicked, and its sender argument tells
    ''' them apart.
    ''' </summary>
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    ''' <summary>
    ''' Each Panel field is its own container, so setting Visible on one panel hides or shows only
    ''' that panel and its child controls, not the other panels.
    ''' </summary>
    Friend WithEvents pnBrowseForFile As System.Windows.Forms.Panel
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtFilePath As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    ''' <summary>
    ''' OpenFileDialog1 is a component rather than a control, so it is never drawn on the form; its
    ''' FileName holds the chosen path only after ShowDialog returns DialogResult.OK.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents pnMapColumns As System.Windows.Forms.Panel
    ''' <summary>
    ''' dgvMapColumns and dgvPreviewProducts are separate grids, and a column instance can belong to
    ''' only one DataGridView at a time, so adding one of the column fields below to a second grid
    ''' throws InvalidOperationException.
    ''' </summary>
    Friend WithEvents dgvMapColumns As System.Windows.Forms.DataGridView
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents pnCentreContainer As System.Windows.Forms.Panel
    Friend WithEvents pnPreviewing As System.Windows.Forms.Panel
    Friend WithEvents pnDone As System.Windows.Forms.Panel
    Friend WithEvents dgvPreviewProducts As System.Windows.Forms.DataGridView
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents pnDoneFailed As System.Windows.Forms.Panel
    Friend WithEvents txtDoneFailed As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents pnDoneOk As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' lblPreviewProgress is a WinForms control, so its Text may be set only on the thread that
    ''' created the form; a worker thread has to go through Invoke or BeginInvoke.
    ''' </summary>
    Friend WithEvents lblPreviewProgress As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    ''' <summary>
    ''' While no item is chosen, ddlImportSettings and the other ComboBox fields return Nothing from
    ''' SelectedItem and -1 from SelectedIndex.
    ''' </summary>
    Friend WithEvents ddlImportSettings As System.Windows.Forms.ComboBox
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    ''' <summary>
    ''' ToolTip1 keeps tip text per control, set through SetToolTip, so this one instance serves
    ''' every control it is given.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Each CheckBox reports its state as the Boolean Checked; with ThreeState off, CheckState
    ''' reads only Checked or Unchecked.
    ''' </summary>
    Friend WithEvents cbRemoveQuotes As System.Windows.Forms.CheckBox
    Friend WithEvents cbOverwriteStock As System.Windows.Forms.CheckBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents ddlTax As System.Windows.Forms.ComboBox
    Friend WithEvents ddlManufacturer As System.Windows.Forms.ComboBox
    Friend WithEvents ddlSupplier As System.Windows.Forms.ComboBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    ''' <summary>
    ''' A Splitter resizes the control docked just before it in the docking order, so reordering the
    ''' docked controls can change which one it drags.
    ''' </summary>
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents cbRemoveRowsWithNoMfrSKU As System.Windows.Forms.CheckBox
    Friend WithEvents cbRemoveRowsWithNoCostPrice As System.Windows.Forms.CheckBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents ddlCategory As System.Windows.Forms.ComboBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    ''' <summary>
    ''' From CategorySource through NotesSource, only the Source column is declared, with no column
    ''' of the same stem; from Discontinued on, every column comes paired with a Source column.
    ''' </summary>
    Friend WithEvents CategorySource As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SubcategorySource As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OurSKUSource As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EANSource As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ManufacturerSource As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ManufacturerSKUSource As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SupplierSource As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SupplierSKUSource As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RetailMarginSource As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TradeMarginSource As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TaxCodeSource As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents StockLevelSource As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NotesSource As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' A DataGridViewTextBoxColumn stores cell values as Object, and an empty cell gives Nothing
    ''' (or DBNull when bound), so such a value needs a check before it is converted to a number or
    ''' Boolean.
    ''' </summary>
    Friend WithEvents Discontinued As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DiscontinuedSource As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MinStockLevel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MinStockLevelSource As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ReorderAmount As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ReorderAmountSource As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ReorderWhenLow As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ReorderWhenLowSource As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Published As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PublishedSource As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Allocatable As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents AllocatableSource As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Form already has a Location property, so this field shadows it inside the class: Location
    ''' and Me.Location name this column here, and the form's position is reached only through
    ''' MyBase.Location.
    ''' </summary>
    Friend WithEvents Location As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LocationSource As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Weight As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents WeightSource As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LoyaltyPoints As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LoyaltyPointsSource As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DiscontinueWhenOut As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DiscontinueWhenOutSource As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Retail and trade prices each get an including-VAT and an excluding-VAT column, and each of
    ''' these four has its own Source column, eight fields in all.
    ''' </summary>
    Friend WithEvents RetailPriceIncVATSource As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TradePriceIncVATSource As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RetailPriceExVATSource As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TradePriceExVATSource As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TradePriceExVAT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TradePriceIncVAT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RetailPriceExVAT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RetailPriceIncVAT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Condition As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ConditionSource As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ConditionNotes As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ConditionNotesSource As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Tags is a separate field from the Tag property that the form and every column inherit, so
    ''' Tag and Tags name different objects in this class.
    ''' </summary>
    Friend WithEvents Tags As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TagsSource As System.Windows.Forms.DataGridViewTextBoxColumn

    ''' <summary>
    ''' These counts are held as Long, yet one dimension of a .NET array is limited to the Integer
    ''' range. A count above Integer.MaxValue (2,147,483,647) cannot match a real array size, and
    ''' CInt on such a value throws OverflowException.
    ''' </summary>
    Private num_rows As Long
    ''' <summary>
    ''' Like any Long field, num_rows and num_cols start at 0 until assigned.
    ''' </summary>
    Private num_cols As Long
    ''' <summary>
    ''' ImporterViewModel also starts as Nothing, so any member access on it before assignment
    ''' throws NullReferenceException.
    ''' </summary>
    Private ImporterViewModel As Pelviria.Pro.WPF.ViewModels.Importer.Products.ProductImporterViewModel

    ''' <summary>
    ''' These lists, ImportSettings, dtProductsToImport and ctx all start as Nothing. Calling Add,
    ''' Count or a query on one before it is assigned throws NullReferenceException.
    ''' </summary>
    Private Manufacturers As List(Of IXTETOR.db.Manufacturer)
    Private Suppliers As List(Of IXTETOR.db.Supplier)
    Private Categories As List(Of IXTETOR.db.ProductCategory)
    Private Subcategories As List(Of IXTETOR.db.ProductSubcategory)
    Private Locations As List(Of IXTETOR.db.ProductLocation)
    Private TaxCodes As List(Of IXTETOR.Tax.FormattedTax)
    Private Conditions As List(Of IXTETOR.db.ProductCondition)
    ''' <summary>
    ''' ImportMapping holds a list, while ImportSettings below holds one object; a LINQ search of
    ''' this list that matches nothing gives an empty sequence, or Nothing from FirstOrDefault,
    ''' rather than throwing.
    ''' </summary>
    Private ImportMapping As List(Of IXTETOR.db.ProductImportMapping)
    Private ImportSettings As IXTETOR.db.ProductImporterSetting
    ''' <summary>
    ''' dtProductsToImport is one table instance held by the form, so rows added through one member
    ''' stay visible to every other member until the field is reassigned.
    ''' </summary>
    Private dtProductsToImport As IXTETOR.Products.Import.ProductImportDataTable
    ''' <summary>
    ''' Because ctx is a field, every member of the form that uses it reaches the same instance
    ''' until it is replaced.
    ''' </summary>
    Private ctx As IXTETOR.db.PelviriaEntities

    ''' <summary>
    ''' These two labels must stay different from each other. A Const is fixed at compile time, so
    ''' changing the wording changes every use in this class at once.
    ''' </summary>
    Private Const NEW_ROW_STRING As String = "Add New"
    ''' <summary>
    ''' String comparison with = follows Option Compare: under Option Compare Text, "add new" equals
    ''' NEW_ROW_STRING, but under the default Binary it does not.
    ''' </summary>
    Private Const UPDATE_ROW_STRING As String = "Update Existing"

    ''' <summary>
    ''' InvalidRows also starts as Nothing, so it needs a New List before its first Add.
    ''' </summary>
    Private InvalidRows As List (Of ProductImportRow)

End Class
