' Declares the fields of a Windows Forms customer form whose class is split across partial files.
' Private fields hold search and filter text, sort column and direction, status flags, lookup
' lists, column data and a cache of ListViewItem objects keyed by Integer. The Friend WithEvents
' fields hold the tool strip, menus, tabs, list views, notes panel and a SqlDataAdapter with a
' SqlCommand. None is initialised here, so each Boolean starts False, each Integer starts 0 and
' each reference starts as Nothing until assigned.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports AquilaControls
Imports IXTETOR.Customers
Imports IXTETOR.Paperwork
Imports IXTETOR.SOP.Orderbook
Imports IXTETOR.Utilities
Imports IXTETOR.db
Imports IXTETOR.Config.ListViews
Imports IXTETOR.SOP.Services
Imports IXTETOR.Pricer
Imports IXTETOR.SOP.Invoicing.DAL.InvoiceContextOperations
Imports IXTETOR.SOP.Customers
Imports IXTETOR.SOP.Customers.ContextEntity
Imports IXTETOR.Config
Imports IXTETOR.Config.ListViews.ListViewViewModel
Imports IXTETOR.Paperwork.Menus
Imports IXTETOR.SOP.settings
Imports IXTETOR.CustomerSearch.Utilities
Imports IXTETOR.SOP.Orders
Imports IXTETOR.common.classes.settings

Partial Public Class frmCustomers
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Neither window is created here, so both fields are Nothing until a form instance is
    ''' assigned, and any use before then must check for Nothing.
    ''' </summary>
    Private ProductReportForm As frmProductSalesReportWindow
    Private DocumentForm As frmDocumentBrowser

    ''' <summary>
    ''' As an unassigned Boolean this starts False, so document management counts as off until code
    ''' sets it.
    ''' </summary>
    Private DocumentManagementEnabled As Boolean

    ''' <summary>
    ''' String fields default to Nothing rather than an empty string, so comparisons and length
    ''' checks on these three must allow for Nothing.
    ''' </summary>
    Private _SearchString As String

    Private _RelationshipFilter As String

    Private _TypeFilter As String

    ''' <summary>
    ''' Like the other flags below, this starts False because no initial value is given.
    ''' </summary>
    Private Cancelled As Boolean

    Private PaymentLate As Boolean

    Private Initialised As Boolean

    Private Populating As Boolean

    Private Columns As List(Of ListViewColumnData)

    Private CustomerRelationships As List(Of IXTETOR.db.CustomerRelationship)

    Private CustomerTypes As List(Of IXTETOR.Customers.Types.CustomerTypesList)

    ''' <summary>
    ''' The dictionary is declared without New, so it stays Nothing until constructed, and calling
    ''' Add or indexing it before then throws a NullReferenceException.
    ''' </summary>
    Private ListviewCache As Dictionary(Of Integer, ListViewItem)

    ''' <summary>
    ''' An unassigned enum field holds the member whose value is 0, or plain 0 if SortDirections
    ''' defines no such member.
    ''' </summary>
    Private SortDirection As SortDirections

    ''' <summary>
    ''' Starts at 0, which is the index of the first column in a ListView's zero-based column
    ''' collection.
    ''' </summary>
    Private SortColumn As Integer

    Private _ReportPrintMenu As IXTETOR.Paperwork.Menus.ReportsPrintMenu

    ''' <summary>
    ''' The non-generic SortedList stores keys and values as Object and keeps entries ordered by
    ''' key, and calling Add with a key already present throws an ArgumentException.
    ''' </summary>
    Private MenuItemsSortedList As SortedList

    ''' <summary>
    ''' WithEvents lets methods handle these controls' events through Handles clauses, and assigning
    ''' a new object to such a field moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents StatusBarPanel1 As StatusBarPanel
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents tsbEdit As ToolStripButton
    Friend WithEvents tsbAdd As ToolStripButton
    Friend WithEvents tsbDelete As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents tsbReset As ToolStripButton
    Friend WithEvents tsbSearch As ToolStripButton
    Friend WithEvents tstxtSearch As ToolStripTextBox
    Friend WithEvents ToolStripContainer1 As ToolStripContainer
    Friend WithEvents tslSearch As ToolStripLabel
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents EditCustomerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AddNewCustomerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DeleteCustomerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents ddlCustomerRelationship As ToolStripComboBox
    Friend WithEvents ToolStripLabel2 As ToolStripLabel
    Friend WithEvents ddlCustomerType As ToolStripComboBox
    Friend WithEvents ToolStripMenuItem2 As ToolStripSeparator
    Friend WithEvents tsdPrint As ToolStripDropDownButton
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents tpOrderHistory As TabPage
    Friend WithEvents tpDocuments As TabPage
    Friend WithEvents ilDocumentList As ImageList
    Friend WithEvents cxmDocumentsListView As ContextMenuStrip
    Friend WithEvents OpenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As ToolStripSeparator
    Friend WithEvents OpenContainingFolderToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CopyFolderPathToClipboardToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents cxmOrderHistory As ContextMenuStrip
    Friend WithEvents CreateCopyOfSelectedOrderToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RaiseOrderToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents HelpProvider1 As HelpProvider
    Friend WithEvents tpHistory As TabPage
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents tsbShowInfoPane As ToolStripButton
    Friend WithEvents ToolStripMenuItem4 As ToolStripSeparator
    Friend WithEvents PrintToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents tsbHelp As ToolStripButton
    Friend WithEvents PleaseWaitMenuLoadingToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ChooseColumnsToolStripMenuItem As ToolStripMenuItem

    ''' <summary>
    ''' Typed as the IContainer interface and left Nothing here, so it stays Nothing until a
    ''' container is assigned.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents StatusBar1 As StatusBar
    Friend WithEvents ListView1 As listview_NoFlicker
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents ColumnHeader2 As ColumnHeader
    Friend WithEvents ColumnHeader3 As ColumnHeader
    Friend WithEvents ColumnHeader4 As ColumnHeader
    Friend WithEvents ColumnHeader5 As ColumnHeader
    Friend WithEvents ColumnHeader6 As ColumnHeader
    Friend WithEvents ColumnHeader7 As ColumnHeader
    Friend WithEvents ColumnHeader8 As ColumnHeader
    Friend WithEvents ColumnHeader9 As ColumnHeader
    Friend WithEvents pnCustomerNotes As Panel
    Friend WithEvents Splitter2 As Splitter
    Friend WithEvents pnCustomerLowerRight As Panel
    Friend WithEvents Panel5 As Panel
    Friend WithEvents txtNotes As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents ColumnHeader10 As ColumnHeader
    Friend WithEvents ColumnHeader11 As ColumnHeader
    Friend WithEvents ColumnHeader12 As ColumnHeader
    Friend WithEvents lvCustomersOrders As System.Windows.Forms.ListView
    ''' <summary>
    ''' The adapter's data comes from whatever SqlCommand is set as its SelectCommand, and nothing
    ''' in this declaration ties it to SqlSelectCommand3.
    ''' </summary>
    Friend WithEvents daGetCustomersOrders As SqlDataAdapter
    Friend WithEvents SqlSelectCommand3 As SqlCommand

    ''' <summary>
    ''' As a nullable Integer this can hold Nothing as a state apart from 0, and reading Value while
    ''' HasValue is False throws an InvalidOperationException.
    ''' </summary>
    Private _CustomerNo As Integer?
End Class
