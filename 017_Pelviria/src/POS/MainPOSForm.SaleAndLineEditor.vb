' Runs the till's current sale. The constructor resolves the sale, its order and a status-context
' factory from the WPF container, then reads the stock control mode and pole settings. Creating or
' loading a sale rebuilds a WPF line editor inside a WinForms element host. The editor's line
' events feed the sale's totals and a stock check, and the sale's total-changed event repaints the
' total, discount and deposit labels. Keys pressed in the editor go to the form's own key
' handling, and small helpers show warnings and help, run product search and open the cash drawer
' after a permission check.
Imports Pelviria.Pro.WPF.ViewModels.POS.Orders
Imports Pelviria.Pro.WPF.Views.ViewFactory
Imports Unity

Namespace POS
Partial Public Class MainPOSForm
    Inherits Form

    ''' <summary>
    ''' Deposit already taken against the loaded order; the total-with-deposit label subtracts it
    ''' from the gross.
    ''' </summary>
    Private _deposit As Decimal = 0.0
    Private _orderHasBeenComitted as Boolean  = False

    Public Property PanelDragged As Boolean = False

    Dim _panStartPoint As New Point
    Dim _scrollStartPoint As New Point

    Private _use1024Mode As Boolean = False

    Private _msgText As String = String.Empty
    Private _msgCaption As String = String.Empty
    Private _msgIcon As MessageBoxIcon = MessageBoxIcon.None
    Private _msgHidementWarningMessage As String = String.Empty



    Private _keyHandled As Boolean = False


    ''' <summary>
    ''' Gross total as it stood when the order was loaded, or 0 when the stored total is Nothing.
    ''' </summary>
    Private _originalOrderTotal As Decimal = 0.0
   
    Private _lastLineStockWarningGivenFor As Int32 = 0

    Private _f2Pressed As Boolean = False

    Public Sub New()
        InitializeComponent()

        ' The sale, its order and the line editor's status machine come from the WPF container.
        _posOrder = Pro.WPF.IoC.Container.Resolve(Of IPosOrder)()
        ' The sale gets its order here, before anything reads _posOrder.Order.
        _posOrder.Order = Pro.WPF.IoC.Container.Resolve(Of Pro.WPF.ViewModels.Orders.Order.IOrder)()
        _orderStatusContextFactory = Pro.WPF.IoC.Container.Resolve(Of Pro.WPF.ViewModels.Orders.OrderDetails.OrderStatus.Interfaces.IOrderStatusContextFactory)()
        _stockControlMode = IXTETOR.Config.Products.StockControlMode
        _polePresent = IXTETOR.Config.EPOS.PolePresent
        ' This is subscribed once for the form's lifetime, so the total labels follow every total
        ' change the sale reports.
        AddHandler _posOrder.OnOrderTotalChanged, AddressOf OnOrderTotalChanged
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only the designer's components are disposed here; the base class then disposes the form
        ' itself.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>Tells the till operator why an action failed; the sale stays open.</summary>
    Private Sub ShowWarning(ByVal message As String)
        MessageBox.Show(message, "Point of Sale", MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

#Region "Sale and its line editor"

    ''' <summary>Starts a new sale for the current user with an empty line editor.</summary>
    Private Sub CreateNewOrder()
        ' The order is created before the editor is set up, because the setup reads the new
        ' order's status id.
        _posOrder.CreateOrder(gCurrentUser.PelviriaUserId)
        SetUpWpfOrderDetails()
    End Sub

    ''' <summary>
    ''' Saves the sale on screen and clears the till; with no sale on screen, asks for a saved
    ''' order's number and loads it.
    ''' </summary>
    Private Sub LoadSaveOrder()
        ' The same command toggles between saving the open sale and loading a saved one.
        If _posOrder.IsOrderLoaded Then
            SaveAndCloseOrder()
            Exit Sub
        End If

        Dim orderNo As Integer
        ' Cancelled or non-numeric input, such as an empty box or "12a", fails TryParse and
        ' returns without a message.
        If Not Integer.TryParse(InputBox("Order number to load:", "Load Order"), orderNo) Then Exit Sub
        ' LoadOrder is reached only for a number that the data layer returns an order for.
        If IXTETOR.Orders.Order(orderNo, Nothing) Is Nothing Then
            ShowWarning("Order not found")
            Exit Sub
        End If

        _posOrder.LoadOrder(orderNo)
        SetUpWpfOrderDetails()
        _originalOrderTotal = If(_posOrder.Order.DbOrder.GrossTotal, 0D)
        ' The deposit is set before RefreshOrderItems, so any total event raised while totals are
        ' recomputed shows it.
        _deposit = IXTETOR.Orders.Deposit(orderNo, Nothing)
        RefreshOrderItems()
    End Sub

    ''' <summary>Hosts a fresh line editor for the order on screen and listens to its changes.</summary>
    Private Sub SetUpWpfOrderDetails()
        ' The previous editor is detached from the host and its handlers removed before a
        ' replacement is built.
        TearDownWpfOrderDetails()

        _posOrder.Order.StatusContext = _orderStatusContextFactory.GetStatusContext()
        ' The selected status is the one whose Id matches the stored StatusId, set without
        ' transition logic; FirstOrDefault gives Nothing when none matches.
        _posOrder.Order.StatusContext.SetSelectedStatusBypassLogic(_posOrder.Order.StatusContext.Statuses.FirstOrDefault(Function(x) x.Id = _posOrder.Order.DbOrder.StatusId))
        Dim viewFactory As IViewFactory = Pro.WPF.IoC.Container.Resolve(Of IViewFactory)()
        _orderDetailsProductsView = viewFactory.CreatePosOrderDetailsView(_posOrder.Order, _stockControlMode, Handle.ToInt32())
        ' The buttons panel, when present, is pointed at the new editor's view model.
        If _posButtonsLineItemsView IsNot Nothing Then _posButtonsLineItemsView.PublicViewModel = _orderDetailsProductsView.ViewModel

        AddHandler _orderDetailsProductsView.ViewModel.OnLineItemPriceChanged, AddressOf OrderDetailPriceChanged
        ' Adding, deleting and changing a quantity share one handler, since each can change stock
        ' needs; a price change only needs new totals.
        AddHandler _orderDetailsProductsView.ViewModel.OnLineItemAdded, AddressOf OrderDetailStockSituationChanged
        AddHandler _orderDetailsProductsView.ViewModel.OnLineItemQtyChanged, AddressOf OrderDetailStockSituationChanged
        AddHandler _orderDetailsProductsView.ViewModel.OnLineItemDeleted, AddressOf OrderDetailStockSituationChanged
        AddHandler _orderDetailsProductsView.PreviewKeyDown, AddressOf OrderDetailsProductsView_PreviewKeyDown

        OrderDetailsWpfElementHost.Child = _orderDetailsProductsView
        _posOrder.Order.StatusContext.LinkToViewModel(_orderDetailsProductsView.ViewModel)
    End Sub

    Private Sub TearDownWpfOrderDetails()
        DeregisterEventHandlers()
        OrderDetailsWpfElementHost.Child = Nothing
        _orderDetailsProductsView = Nothing
    End Sub

    ''' <summary>Brings the totals and the order and customer captions up to date.</summary>
    Private Sub RefreshOrderItems()
        ' Totals are recomputed only when both a sale and an editor exist; the captions are
        ' refreshed either way.
        If _posOrder.IsOrderLoaded AndAlso _orderDetailsProductsView IsNot Nothing Then
            _posOrder.UpdateOrderTotals(_orderDetailsProductsView.ViewModel.OrderDetails)
        End If
        lblOrderNumber.Text = _posOrder.OrderNumberText
        lblCustomerName.Text = _posOrder.CustomerNameText
    End Sub

    Private Sub OnOrderTotalChanged(sender As Object, e As EventArgs)
        ' A missing order or a Nothing GrossTotal both show 0.00; with gross 120.00 and deposit
        ' 20.00, the total-with-deposit label reads 100.00.
        Dim gross As Decimal = If(_posOrder.IsOrderLoaded, If(_posOrder.Order.DbOrder.GrossTotal, 0D), 0D)
        lblTotal.Text = Format(gross, "0.00")
        lblTotal.ForeColor = Color.Lime
        lblDiscount.Text = Format(_posOrder.OrderTotalDiscountGross, "0.00")
        lblDeposit.Text = Format(_deposit, "0.00")
        lblTotalWithDeposit.Text = Format(gross - _deposit, "0.00")
        lblOrderNumber.Text = _posOrder.OrderNumberText
    End Sub

    Private Sub OrderDetailPriceChanged(sender As Object, e As EventArgs)
        _posOrder.UpdateOrderTotals(_orderDetailsProductsView.ViewModel.OrderDetails)
    End Sub

    ''' <summary>A line added, deleted or its quantity changed: new totals and a new stock check.</summary>
    Private Sub OrderDetailStockSituationChanged(sender As Object, e As EventArgs)
        _posOrder.UpdateOrderTotals(_orderDetailsProductsView.ViewModel.OrderDetails)
        ValidateOrderStockLevels()
    End Sub

    ''' <summary>Keys pressed in the line editor work as the till's own keys.</summary>
    Private Sub OrderDetailsProductsView_PreviewKeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs)
        ' The WPF key arguments are converted and passed on with the form as sender.
        PosKeyDown(Me, ToWinforms(e))
    End Sub

    ''' <summary>Returns the whole quantity of the selected line (the line's status machine decides whether it may).</summary>
    Private Sub DoReturn()
        ' OrElse stops at the first true test, so the view is known not to be Nothing before its
        ' ViewModel is read.
        If Not _posOrder.IsOrderLoaded OrElse _orderDetailsProductsView Is Nothing OrElse Not _orderDetailsProductsView.ViewModel.OrderDetails.Any Then
            ShowWarning("No items in order")
            Exit Sub
        End If

        Dim selected = _orderDetailsProductsView.ViewModel.SelectedOrderDetail
        If selected Is Nothing Then
            ShowWarning("No item selected")
            Exit Sub
        End If

        ' Passing the line's own Qty returns all of it; a line with quantity 3 returns 3.
        _orderDetailsProductsView.ViewModel.ReturnSelectedOrderDetail(selected.Qty)
        RefreshOrderItems()
    End Sub

    ''' <summary>The key help panel shows while F1 or the help button is held.</summary>
    Private Sub ShowHelp()
        ' Integer division centres the panel: client width 1024 and panel width 400 give Left 312.
        pnHelp.Left = (ClientSize.Width - pnHelp.Width) \ 2
        pnHelp.Visible = True
        pnHelp.BringToFront()
    End Sub

    Private Sub HideHelp()
        pnHelp.Visible = False
    End Sub

    Private Sub ShowSearchForm()
        Dim f As New frmPosProductSearch
        ' Trade mode is on only with a loaded customer whose TradeAccount is True;
        ' GetValueOrDefault treats Nothing as False.
        f.TradeMode = _posOrder.IsCustomerLoaded AndAlso _posOrder.Customer.TradeAccount.GetValueOrDefault()
        Dim rc As DialogResult = f.ShowDialog
        ' OK adds the chosen SKU and Abort means the search found nothing; any other result does
        ' nothing, and the form is disposed in every case.
        If rc = DialogResult.OK Then
            AddItem(CStr(f.SKU))
        End If
        If rc = DialogResult.Abort Then
            ShowWarning("Item not found - please search again")
        End If
        f.Dispose()
    End Sub

    Private Sub OpenTill()
        Try
            ' With no receipt printer or an empty open string, the method returns without opening
            ' the drawer or showing a message.
            If Not IXTETOR.Config.EPOS.ReceiptPrinterPresent Then
                Exit Sub
            End If

            If IXTETOR.Config.EPOS.TillOpenString = String.Empty Then
                Exit Sub
            End If

            Dim bsuccess As Boolean = False

            ' A user holding the permission goes ahead; otherwise another user must authorise
            ' through the dialog, which counts only when it returns OK.
            If IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_USER_OPEN_TILL") Then
                bsuccess = True
            Else
                Dim f3 As New frmGetAuthorisedUser
                f3.Permission = "ALLOW_USER_OPEN_TILL"
                f3.DescriptionOfAction = "open the till"
                bsuccess = (f3.ShowDialog = Windows.Forms.DialogResult.OK)
                f3.Dispose()
            End If

            If Not bsuccess Then
                Exit Sub
            End If

            ReceiptPrinter.OpenCashDrawer()
            ' The security event is logged only after OpenCashDrawer returns without throwing.
            IXTETOR.History.SecurityEvent(Globals.gCurrentUser.PelviriaUserId, "Opened the till", Global.IXTETOR.History.HistoryEventType.htInformation, Nothing, Nothing)
        Catch ex As Exception
            ' Any exception in the block, including one from the permission lookup or the history
            ' log, shows this same message.
            ShowWarning("Could not open till - please check the Till Open Command in Pelviria Options->EPOS is correct.")
        End Try
    End Sub


#End Region

End Class
End Namespace
