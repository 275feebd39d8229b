' Declares part of the main form's state: WithEvents menu items and image lists, fixed layout
' sizes, and fields for a view launcher, a message bus, a tasks form and a card terminal. The form
' derives from a DPI-aware base form and implements the message bus subscriber interface. Option
' Strict On bars implicit narrowing conversions and late binding, so conversions here must be
' explicit.
Option Strict On
Option Explicit On

Imports Application = System.Windows.Forms.Application
Imports MessageBox = System.Windows.Forms.MessageBox
Imports PaymentSense = Pelviria.PaymentSense

Partial Public Class frmMain
	Inherits Pelviria.Classes.DpiAwareForm
	Implements Pelviria.MessageBus.IMessageBusSubscriber

	Private Panel1Maximised As Boolean
	Private _PrevListViewItemMousedOver As ListViewItem
	Private _MagicWordSoFar As String
    ''' <summary>
    ''' Declaring these controls WithEvents lets methods in any part of this partial class handle
    ''' their events through Handles clauses.
    ''' </summary>
    Friend WithEvents ReconciliationsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem23 As ToolStripSeparator
    Friend WithEvents VatReturnsMenuSeparator As ToolStripSeparator
    Friend WithEvents RatePelviriaProToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CommodityCodesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents VATToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents VATReturnsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents VATAdjustmentToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents VATSettingsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ilActiveJobsList32 As ImageList
    Friend WithEvents ButtonImageList24 As ImageList
    Friend WithEvents ButtonImageList48 As ImageList
    Friend WithEvents AddNewProductToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TraceLogViewerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents tsmPurchasingReportProductsNeededBySupplier As ToolStripMenuItem

#Region " Constants "

	''' <summary>
	''' Const values are fixed at compile time and are the same for every instance of the form.
	''' </summary>
	Private Const StatusBarPanel0Width As Integer = 71
	Private Const StatusBarPanel1Width As Integer = 39
	Private Const StatusBarPanel2Width As Integer = 71

	Private Const MainButtonsHeight As Integer = 40

#End Region

#Region " Private Objects* "

	Private _activeJobsImageList As ImageList
	Private _mainButtonsImageList As ImageList
	''' <summary>
	''' Like the other Boolean fields here, this starts as False until code sets it.
	''' </summary>
	Private _connectionPickerCancelled As Boolean
	Private _viewLauncher As ViewLauncher
	Private _messageBus As MessageBus.MessageBus
	Private ReadOnly _MagicWord As String = ""
	Private _logoffWarningShown As Boolean

	' a global collection of jobs
	Private ReadOnly _jobsList As ArrayList

#End Region

#Region " Private Variables "

    Private OriginalActiveJobsWidth As Integer
	' a tasks form
    Private _tasksForm As frmTasks
	''' <summary>
	''' Starts at zero until assigned.
	''' </summary>
	Private _longestActiveJobsListString As Integer

	''' <summary>
	''' The type resolves through the PaymentSense alias imported above, so it is
	''' Pelviria.PaymentSense.Terminal.
	''' </summary>
	Private CardTerminal As PaymentSense.Terminal
#End Region


	Private _initialisingLayout As Object

End Class
