' Holds the form's shared state and its setup and teardown. Fields record whether the order is
' committed, panel dragging and scroll positions, order and customer numbers, display and trade
' mode flags, key handling and the settings for a pending message box, and other parts of the
' partial class read and set them. The constructor builds the designer controls, and Dispose frees
' the designer's component container before the base form disposes itself.
Imports Pelviria.Pro.AppStart


Imports IXTETOR.Orders
Imports IXTETOR.Orders.LineItems
Imports IXTETOR.Products
Imports Pelviria.CustomEventArgs
Imports IXTETOR.PaymentMethods
Imports Pelviria.Webservices
Imports System.Threading
Imports IXTETOR.InstallationModes
Imports IXTETOR.Products.ProductsData
Imports IXTETOR.Orders.LineNotes
Imports System.Data.SqlClient
Imports IXTETOR.My
Imports Pelviria.EventArguments
Imports IXTETOR.Utilities
Imports IXTETOR.Orders.OrderDetails
Imports IXTETOR.Orders.OrderEditing
Imports Pelviria.DialogueIds
Imports Pelviria.Payments.UITwo


Partial Public Class frmPOSMain
    Inherits System.Windows.Forms.Form

    Private _OrderHasBeenComitted As Boolean = False
    Private _PanelDragged As Boolean = False
    Private YESpayZTotal As Decimal = 0D


    ''' <summary>
    ''' Both points start at the origin (0,0) until other code sets them.
    ''' </summary>
    Private PanStartPoint As New Point
    Private ScrollStartPoint As New Point
    Private ScrolledLeft As Boolean = True

    Private IsLoadSaveorder As Boolean = False

    Private OrderNo As Integer = 0
    Private CustNo As Integer = -999

#Region " ***OrderDetails***   "

#End Region

    Private _Use1024Mode As Boolean = False


    Private _TradeMode As Boolean = False

    'Required by the Windows Form Designer

#Region "declarations"

    'handle events on form level
    Private _KeyHandled As Boolean = False
    Dim OriginalOrderTotal As Decimal = 0D


    Private _LastLineStockWarningGivenFor As Integer = 0


    Private _F2Pressed As Boolean = False


#End Region

#Region "MessageProperies"

    ''' <summary>
    ''' These defaults give an empty OK box with no icon, so only the fields a caller sets differ
    ''' from a plain message.
    ''' </summary>
    Private _MsgText As String = String.Empty
    Private _MsgCaption As String = String.Empty
    Private _MsgButtons As MessageBoxButtons = MessageBoxButtons.OK
    Private _MsgIcon As MessageBoxIcon = MessageBoxIcon.None
    Private _MsgDialogueId As String = String.Empty
    Private _MsgAllowDontShowAgain As Boolean = False
    Private _MsgAllowPrintText As Boolean = False
    Private _MsgHidementWarningMessage As String = String.Empty

#End Region

    ''' <summary>
    ''' InitializeComponent runs first so the controls exist before any other code uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is freed only on explicit disposal, and only when the designer created
        ' one.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
