' Builds the construction side of the order form. It exposes the create reason, the order number
' and a customer number for raising a new order, each a plain wrapper over a backing field. The
' constructor gives the working fields their starting values and then calls InitializeComponent.
' Dispose releases the designer's component container before handing off to the base form.
Imports System.Net.Mail
Imports Pelviria.VeltaRo
Imports Pelviria.VeltaRo.ADO
Imports Pelviria.DataAccess.PelviriaDAL.StoredProcedure
Imports Pelviria.DataAccess.Seriz1
Imports Pelviria.Printing
Imports System.Drawing.Printing
Imports IXTETOR.BusinessObjects.DB
Imports IXTETOR.BusinessObjects.Orders.dsOrderTableAdapters
Imports IXTETOR.Common.Classes
Imports IXTETOR.Common.Serializing
Imports IXTETOR.Config
Imports IXTETOR.Popups
Imports IXTETOR.Serializing.Orders
Imports Pelviria.PaymentSense.Common


Partial Public Class frmOrder
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Declared WithEvents so handlers can bind to the document browser's events; the constructor
    ''' leaves it as Nothing.
    ''' </summary>
    Private WithEvents DocumentForm As frmDocumentBrowser

    Public Property FormCreateReason() As Globals.FormCreateReasons
        Get
            Return _Reason
        End Get
        Set(ByVal Value As Globals.FormCreateReasons)
            _Reason = Value
        End Set
    End Property

    ''' <summary>
    ''' Stores straight into _OrderNo with no range check; it reads 0 until a caller assigns a
    ''' value.
    ''' </summary>
    Public Property OrderNo() As Integer
        Get        
            Return _OrderNo
        End Get
        Set(ByVal Value As Integer)
            _OrderNo = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to 0 from the constructor; any integer is accepted as given.
    ''' </summary>
    Public Property RaiseNewOrderCustomerNo() As Integer
        Get
            Return _RaiseNewOrderCustomerNo
        End Get
        Set(Value As Integer)
            _RaiseNewOrderCustomerNo = Value
        End Set
    End Property
    ''' <summary>
    ''' The fields are given their values before InitializeComponent, so any handler that fires
    ''' while the designer builds controls reads these values.
    ''' </summary>
    Public Sub New()

        TotalIncVat = 0D
        JobHoursUsersList = Nothing
        JobHours = Nothing
        dtJobHours = Nothing
        OrderContext = Nothing
        Order = Nothing
        OrderHasChanges = False
        OriginalComments = String.Empty
        ' OriginalCustomerId starts at -999, while _OriginalCustomerNo below starts at 0.
        OriginalCustomerId = -999
        OrderDetails = Nothing
        dtOrderDetails = Nothing
        _OriginalOrderDetails = Nothing
        CurrencyString = String.Empty
        DocumentForm = Nothing
        DocumentManagementEnabled = False
        TasksForm = Nothing
        TaskSchedulerEnabled = False
        OrderStatuses = Nothing
        OrderTypes = Nothing
        PaymentTerms = Nothing
        OrderCustomer = Nothing
        TaxRates = Nothing
        _OriginalComments = String.Empty
        _CustomerNo = 0
        _OriginalCustomerNo = 0
        _OriginalPaymentTerms = 0
        _AllocationsChanged = False
        _SuspendValidation = False
        _DeletedAllocations = Nothing
        ' Created as an empty list rather than Nothing, so items can be added without a null
        ' check; _OriginalJobAssignments is set up the same way.
        _StockLevelChanges = New ArrayList()
        _InvoicedValue = Nothing
        _DatePaidValue = Nothing
        Columns = Nothing
        CacheOrderDetailsAsyncTask = Nothing
        OriginalAmountPaid = 0D
        OriginalOrderTotal = 0D
        HasOrderTotalChangedAfterFullPaymentTaken = False
        _NewItemDraggedToOrder = False
        _UserIsNotVATRegdButOrderItemsHaveVAT = False
        _VATWarningpromptAlreadyGiven = False
        CharsLeftWarningCounter = 6
        _OriginalOrderStatus = 0
        _OriginalElementStatus = String.Empty
        _OriginalPaidStatus = False
        _OrderNo = 0
        _Initialised = False
        ' _OriginalOrderType starts at -1, whereas _OriginalOrderStatus starts at 0.
        _OriginalOrderType = -1
        _QuestionCloseAction = True
        _AssignedUsersChanged = False
        _InternalNotesChanged = False
        _InternalNotes = String.Empty
        _SelectAllChecked = False
        _OriginalJobAssignments = New ArrayList()
        StockControlMode = Nothing
        RegionCurrencyTaxName = String.Empty
        IsOrderComplete = False
        IsOrderInvoiced = False
        _RaiseNewOrderCustomerNo = 0
        _PaymentsReceived = Nothing
        _IsDiscountsVisible = True
        OrderElementsStatuses = Nothing
        IsVatRegistered = False
        TaxList = Nothing
        DefaultTaxCode = 2
        _DisableDataGridChangeEvents = False
        _NoteEditing = False
        ScheduleTabInitialised = False
        JobAssignmentsTabInitialised = False
        PaymentTabInitialised = False
        DMSTabInitialised = False
        JobHoursInitalised = False

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call, so the managed components are
        ' released only on that path; the base class runs in both cases.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Declared WithEvents so the job-hours grid's events can be handled in this class.
    ''' </summary>
    Private WithEvents dgvJobHours As System.Windows.Forms.DataGridView

End Class
