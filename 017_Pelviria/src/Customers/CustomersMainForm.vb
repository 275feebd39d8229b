' Declares the controls and working state of the customers main form, a DPI-aware form. Toolbar
' buttons, menu items and list columns are held as WithEvents fields, and an ElementHost lets WPF
' content sit beside the Windows Forms controls. Private fields keep column settings, customer
' relationship and type lists, a cache of list items and an optional customer number.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports IXTETOR.Classes
Imports Pelviria.Pro.WPF.Views.Reports.ProductReporting
Imports System.Windows.Forms.Integration
Imports IXTETOR.Customers.Types

Namespace Customers
Partial Public Class CustomersMainForm
    Inherits Pelviria.Classes.DpiAwareForm

#Region "Layout Fields"

    ''' <summary>
    ''' Because these fields are declared WithEvents, assigning a new control to one moves any
    ''' Handles-clause event handlers from the old instance to the new one, so replacing a control
    ''' does not leave it unwired.
    ''' </summary>
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbReset As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents tstxtSearch As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents tslSearch As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditCustomerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddNewCustomerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteCustomerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnBottom As System.Windows.Forms.Panel
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents CustomersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewCustomersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' These column headers belong to a ListView; their order in that ListView's Columns
    ''' collection, not their declaration order here, decides where each appears.
    ''' </summary>
    Friend WithEvents Status As System.Windows.Forms.ColumnHeader
    Friend WithEvents Invoiced As System.Windows.Forms.ColumnHeader
    Friend WithEvents Paid As System.Windows.Forms.ColumnHeader
    Friend WithEvents Net As System.Windows.Forms.ColumnHeader
    Friend WithEvents Gross As System.Windows.Forms.ColumnHeader
    Friend WithEvents Vat As System.Windows.Forms.ColumnHeader
    ''' <summary>
    ''' ElementHost is the Windows Forms control that hosts a WPF element, bridging the two UI
    ''' frameworks inside this form.
    ''' </summary>
    Friend WithEvents ProductHistoryElementHost As ElementHost
    Friend WithEvents SplitContainer1 As SplitContainer
#End Region

#Region "Fields"

    Private Const SearchBoxDownWidth As Integer = 100                  'Width of the search box when it is dropped down
    Private Const RelationshipDropDownWidth As Integer = 121           'Width of the Relationship selecter dropdown list when it is dropped down
    Private Const TypeDropDownWidth As Integer = 121           'Width of the Type selecter dropdown list when it is dropped down

    Private _productReportForm As frmProductSalesReportWindow       'New Product Report Form
    Private _documentForm As frmDocumentBrowser                     'New Document Browser Form

    Private _columns As List(Of IXTETOR.Config.ListViews.ListViewColumnData)
    Private _customerRelationships As List(Of IXTETOR.db.CustomerRelationship)
    Private _customerTypes As List(Of CustomerTypesList)
    ''' <summary>
    ''' Keys are Integer and unique: Dictionary.Add throws on a key already present, while assigning
    ''' through the indexer replaces the cached ListViewItem.
    ''' </summary>
    Private _listviewCache As Dictionary(Of Integer, ListViewItem)

    ''' <summary>
    ''' A non-generic SortedList keeps its entries ordered by key, so all keys must be comparable
    ''' with one another or inserts throw.
    ''' </summary>
    Private _menuItemsSortedList As SortedList

    'Order Columns
    Private orderColumnsViewData As List(Of IXTETOR.Config.ListViews.ListViewColumnData)

    ''' <summary>
    ''' Nullable, so having no customer number (Nothing) stays distinct from a customer number of 0;
    ''' check HasValue before reading Value.
    ''' </summary>
    Private _customerNo As Integer?

    Private ProductReportView As ProductSalesReportView

#End Region

End Class

End Namespace
