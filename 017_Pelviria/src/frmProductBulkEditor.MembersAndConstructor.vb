' Holds the private state shared across this partial form class, along with its constructor and
' disposal. Field initializers fetch the tax rate list and default tax rate once for each form
' instance, before the constructor body runs. Price, margin and markup values are kept as both
' working numbers and saved original text.
Imports IXTETOR
Imports IXTETOR.db
Imports Pelviria.Environment
Imports Pelviria.Shared

Partial Public Class frmProductBulkEditor
    Inherits System.Windows.Forms.Form

#Region ":: Private Members."

    Private _SKU As Integer = 0
    Dim _DataChanged As Boolean = False
    Private _ProductId As System.Data.SqlTypes.SqlInt32
    Private _DefaultSearchText As String
    Private _FormCreateReason As Globals.FormCreateReasons = Globals.FormCreateReasons.fcrUnknown
    Private _initalised As Boolean = False
    Private _Publish As Boolean = False
    Private _ItemType As Integer = 0
    Private _SubItemType As Integer = 0
    Private _StockAllocated As Integer = 0

    ''' <summary>
    ''' As a field initializer, this tax lookup runs every time a form instance is constructed.
    ''' </summary>
    Private _TaxArray As IList(Of IXTETOR.db.TaxRate) = IXTETOR.Tax.List(Nothing)
    Private _TaxDefaultRate As Decimal = IXTETOR.Tax.Default(Nothing)
    Private _HasLoyaltyPointsChanged As Boolean = False

    Private _CostPrice As Decimal = 0
    Private _RetailPriceExVAT As Decimal = 0
    Private _TradePriceExVAT As Decimal = 0

    Private _ApplyChangesToThisOrderOnly As Boolean = False
    Private _CreateReadOnly As Boolean = False

    Private _PriceHasChanged As Boolean = False
    Private _Creator As Object = Nothing
    Private _TradePrice As Decimal = 0
    Private _TradeMargin As Double = 0
    Private _TradeIncVAT As Decimal = 0
    ''' <summary>
    ''' SqlDouble rather than Double lets the markup hold a database null. The 0 initializer
    ''' converts implicitly to a non-null value.
    ''' </summary>
    Private _TradeMarkup As SqlTypes.SqlDouble = 0
    Private _RetailPrice As Decimal = 0
    Private _RetailMargin As Double = 0
    Private _RetailIncVat As Decimal = 0
    Private _RetailMarkup As SqlTypes.SqlDouble = 0

    ''' <summary>
    ''' Each original-text string is followed by its own Have...RightClick flag, giving one pair for
    ''' every cost, trade and retail price, margin and markup field.
    ''' </summary>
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

#End Region

#Region ":: Constructors."
    ''' <summary>
    ''' The product list is created after InitializeComponent, so the designer's controls already
    ''' exist and each instance starts with an empty list.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _ProductList = New ArrayList
    End Sub

#End Region

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose. On the finalizer path disposing is
        ' False, and managed objects must not be touched.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs in both cases so the base form always releases its own resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
