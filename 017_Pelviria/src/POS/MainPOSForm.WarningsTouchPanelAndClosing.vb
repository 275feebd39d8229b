' Partial form code for the POS screen that builds stock shortfall warnings, shows warnings that
' can be reopened, switches between the classic layout and a touch-button layout, and handles
' closing. GetLineItemStockError compares the quantities in _orderDetailsProductsView's line items
' with the stock module's free, allocated and total levels. The touch layout's WPF views are
' created on first use and their key and product events are routed into the form's existing
' PosKeyDown and AddItem paths, with WPF key data turned into WinForms key data. On close the form
' stores a layout width and removes the handlers attached to the order details view model and the
' order.
Imports System.ComponentModel
Imports IXTETOR.Config.Products
Imports IXTETOR.Helpers
Imports Pelviria.Environment
Imports Pelviria.Pro.WPF
Imports Pelviria.Pro.WPF.ViewModels.Orders
Imports Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails
Imports Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine
Imports Pelviria.Pro.WPF.ViewModels.POS
Imports Pelviria.Pro.WPF.ViewModels.POS.Orders
Imports Pelviria.Pro.WPF.Views.POS
Imports Pelviria.Pro.WPF.Views.POS.Orders
Imports Pelviria.Pro.WPF.Views.ViewFactory
Imports System.Windows.Forms.Integration
Imports System.Windows.Input
Imports Unity
Imports KeyEventArgs = System.Windows.Input.KeyEventArgs
Imports Keys = System.Windows.Forms.Keys
Imports MessageBoxButtons = System.Windows.Forms.MessageBoxButtons
Imports MessageBoxIcon = System.Windows.Forms.MessageBoxIcon
Imports ProductsDal = IXTETOR.Products

Namespace POS
Partial Public Class MainPOSForm
    Inherits System.Windows.Forms.Form

#Region "Private Shared Reference Variables (Methods also)"

#Region "Cancellable Message"

#End Region

#End Region


#Region "Public Functions"

    ''' <summary>
    ''' Returns an empty string when the line item's SKU can be supplied; otherwise returns one
    ''' message line. stockLevelChange is the proposed change in quantity and is added to both
    ''' running totals. Example: lines of 3 and 2 for one SKU with 1 unit allocated, change 1, free
    ''' stock 2 and stock level 4 give qtyUAC 5 (more than 2, so checking continues), qtyAllocated
    ''' 6, remainingStock 2 and reservedByOtherCustomer 6-2-2-1 = 1, which selects the first message
    ''' form.
    ''' </summary>
    Public Function GetLineItemStockError(orderDetailToTest As OrderDetail, stockLevelChange As Integer) As String
        'Stock Control - If stock control is enabled
        If Not ProductsDal.StockControlEnabled(orderDetailToTest.Sku, Nothing) Then Return String.Empty

        Dim errorString As String = String.Empty
        Dim qtyUAC As Integer = 0
        Dim qtyFulfilled As Integer = 0

        ' Every line with the same SKU counts, not only orderDetailToTest, so duplicate lines for
        ' one product are combined.
        For Each lineItem As IOrderDetail In _orderDetailsProductsView.ViewModel.OrderDetails
            If lineItem.Sku = orderDetailToTest.Sku Then
                Dim tmp As Integer = ProductsDal.StockControl.AllocatedStockLevel(lineItem.Sku, lineItem.Id, Nothing)
                qtyFulfilled += tmp
                qtyUAC += lineItem.Qty - tmp
            End If
        Next

        ' Units the order still needs from free stock once the proposed change is applied.
        qtyUAC += stockLevelChange

        'Stock Control - If UAC stock < the quantity successfully fulfilled
        Dim qtyUnallocated As Integer = ProductsDal.StockControl.FreeStockLevel(orderDetailToTest.Sku, 0, Nothing)
        ' Enough free stock covers the unallocated need, so no message is built.
        If qtyUnallocated >= qtyUAC Then Return String.Empty

        'there aren't enough qty available to fulfill qty required, 
        ' get the stock level, if stock level is lser than qty reqired for this order print an error
        Dim stockLevel As Integer = ProductsDal.StockLevel(orderDetailToTest.Sku, Nothing)

        Dim qtyAllocated As Integer = 0
        For Each checkoutLineItem As IOrderDetail In _orderDetailsProductsView.ViewModel.OrderDetails
            If (checkoutLineItem.Sku = orderDetailToTest.Sku) Then qtyAllocated += checkoutLineItem.Qty
        Next

        qtyAllocated += stockLevelChange

        ' Multiplying by -1 makes this the amount by which the order's total quantity exceeds the
        ' stock level; the clamp below sets it to 0 when stock is enough.
        Dim remainingStock As Integer = (stockLevel - qtyAllocated) * -1

        If remainingStock < 0 Then
            remainingStock = 0
        End If

        ' The part of the order's quantity not explained by the shortfall, free stock or units
        ' already allocated to this order is reported as reserved elsewhere.
        Dim reservedByOtherCustomer As Integer = qtyAllocated - remainingStock - qtyUnallocated - qtyFulfilled

        ' Three message forms: units reserved elsewhere together with a shortfall, units reserved
        ' elsewhere only, or shortfall only. The "none are showing" and "only n" wording depends
        ' on whether stockLevel is zero.
        If reservedByOtherCustomer > 0 And remainingStock > 0 Then
            errorString &=
                String.Format("{0} of product {1} - '{2}' ", qtyAllocated, orderDetailToTest.Sku,
                              orderDetailToTest.Description) & DeterminePluralVerb(qtyAllocated) &
                " required for this order, however "
            errorString &= WithIsHasVerb(reservedByOtherCustomer) & " been reserved for another customer, and "
            If stockLevel = 0 Then
                errorString &= "none are showing as in stock, please stock check this product." & vbNewLine
            Else
                errorString &= "only " & WithIsHasVerb(stockLevel) &
                    " showing as in stock, please stock check this product." & vbNewLine
            End If
        ElseIf reservedByOtherCustomer > 0 Then
            errorString &=
                String.Format("{0} of product {1} - '{2}' ", qtyAllocated, orderDetailToTest.Sku,
                              orderDetailToTest.Description) & DeterminePluralVerb(qtyAllocated) &
                " required for this order, however "
            errorString &=
                String.Format("{0} been reserved for another customer.", WithIsHasVerb(reservedByOtherCustomer)) &
                vbNewLine
        Else
            errorString &= qtyAllocated & " of product " & orderDetailToTest.Sku & " - '" & orderDetailToTest.Description &
                           "' "
            errorString &= DeterminePluralVerb(qtyAllocated) & " required for this order, however "
            If stockLevel = 0 Then
                errorString &= "none are showing as in stock, please stock check this product." & vbNewLine
            Else
                errorString &= "only " & WithIsHasVerb(stockLevel) &
                               " showing as in stock, please stock check this product." & vbNewLine
            End If
        End If
        Return errorString
    End Function

#End Region

#Region "Private Functions"

    ''' <summary>
    ''' Returns "is" for exactly one unit and "are" for any other count, including zero and negative
    ''' counts.
    ''' </summary>
    Private Function DeterminePluralVerb(ByVal qty As Integer) As String
        Return IIf(qty = 1, "is", "are")
    End Function

    ''' <summary>
    ''' Saves the message details in form fields so that hlCancellableWarning can show them again
    ''' later, and shows the warning strip whether or not the dialogue itself is suppressed. When
    ''' suppressDialogue is True the function returns Nothing, which for the DialogResult enum is
    ''' DialogResult.None.
    ''' </summary>
    Private Function ShowCancellableWarning(message As String, caption As String, buttons As MessageBoxButtons,
                                            dialogueIcon As MessageBoxIcon, dialogueId As String,
                                            allowDontShowAgain As Boolean, allowPrintText As Boolean,
                                            warningLinkText As String, dialogueQuestionPhrase As String,
                                            suppressDialogue As Boolean, hidementWarningMessage As String) _
        As DialogResult
        _msgText = message
        _msgCaption = caption
        _msgIcon = dialogueIcon
        _msgHidementWarningMessage = hidementWarningMessage
        hlCancellableWarning.Text = warningLinkText
        tlpCancellableWarnings.Visible = True
        Timer1.Enabled = True
        If suppressDialogue = False Then
            ' The question phrase is added after a blank line only when one is supplied, so
            ' message-only warnings carry no trailing blank lines.
            Return PelviriaDlg.Show(message & IIf(String.IsNullOrEmpty(dialogueQuestionPhrase), String.Empty, vbCrLf & vbCrLf & dialogueQuestionPhrase), caption, buttons, dialogueIcon,
                                  dialogueId, allowDontShowAgain, allowPrintText, hidementWarningMessage, "")
        Else
            Return Nothing
        End If
    End Function

#End Region

#Region "Private Windows Control Event Handlers"

    Private Sub hlCancellableWarning_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) _
        Handles hlCancellableWarning.LinkClicked
        ' Shows the last warning again with OK only and no dialogue id or don't-show-again option,
        ' so it always shows and needs no answer.
        PelviriaDlg.Show(_msgText, _msgCaption, MessageBoxButtons.OK, _msgIcon, String.Empty, False, True,
                       _msgHidementWarningMessage, "")
    End Sub

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        ' While PanelDragged is set, the click does nothing.
        If PanelDragged Then Exit Sub

        ' If no order is loaded or the order has already been committed, nothing is unsaved, so
        ' only a plain close confirmation is asked.
        If _posOrder.IsOrderLoaded() = False Or _orderHasBeenComitted = True Then
            Dim result As DialogResult = PelviriaDlg.Show("Do you really want to close the POS system?", "Close POS", MessageBoxButtons.YesNo, _
                                                        MessageBoxIcon.Question, "POS Main screen confirm close POS", _
                                                       True, False, Nothing, "")

            If result = DialogResult.No Then

            ElseIf result = DialogResult.Yes Or result = DialogResult.None Then
                Me.Close()
                Exit Sub
            End If
        Else

            ' An unsaved sale gets three choices: Yes saves and then closes, No closes without
            ' saving, and Cancel leaves the form open.
            Dim result As DialogResult = MessageBox.Show(
               "The current sale has not been saved." & vbCrLf & vbCrLf &
                   "Do you want to save this sale?", "Close POS", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

            If result = DialogResult.No Then
                Me.Close()
            ElseIf result = DialogResult.Cancel Then

            ElseIf result = DialogResult.Yes Then
                ' The save runs synchronously before Close, so the Closed handler runs after the
                ' database write has returned.
                _posOrder.UpdateOrInsertOrderToDb()
                Me.Close()

            End If
        End If

    End Sub

#End Region

    Private Sub TouchScreenButton_Click(sender As Object, e As EventArgs) Handles btnTouchScreen.Click

        ChangeClassicPosPanelVisibility(Not _classicPosPanelVisible)

    End Sub

    Private Sub TouchScreenButton_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btnTouchScreen.MouseUp
        ' Puts focus back in the SKU box after each toggle, so scanning or typing can go on.
        txtSku.Focus()
    End Sub


    ''' <summary>
    ''' True shows the classic panel. False builds the touch views if needed and shows them. Each
    ''' panel takes Fill docking only while visible, so only one of them fills the form.
    ''' </summary>
    Private Sub ChangeClassicPosPanelVisibility(visibility As Boolean)
        If visibility Then
            _classicPosPanelVisible = True

            ClassicPOSContainer.Visible = True
            ClassicPOSContainer.Dock = DockStyle.Fill

            TouchButtonsPanel.Visible = False
            TouchButtonsPanel.Dock = DockStyle.None
            Exit Sub
        End If

        ' The views are created once and kept. Because the handlers are attached only here,
        ' toggling repeatedly never subscribes them twice.
        If _posButtonsView Is Nothing Then
            Dim viewFactory As IViewFactory = IoC.Container.Resolve(Of IViewFactory)()
            _posButtonsView = viewFactory.CreatePOSButtonsView()
            TouchButtonsElementHost.Child = _posButtonsView

            AddHandler _posButtonsView.OnKeyUpEvent, AddressOf OnPosButtonsKeyUp
            AddHandler _posButtonsView.PublicViewModel.OnProductClicked, AddressOf OnPosButtonsProductClicked
        End If

        If _posButtonsLineItemsView Is Nothing Then
            Dim viewFactory As IViewFactory = IoC.Container.Resolve(Of IViewFactory)()
            ' The line items view is given the same view model as the classic order details view,
            ' so both layouts show and edit the same lines. If that view does not exist, Nothing
            ' is passed.
            _posButtonsLineItemsView = viewFactory.CreatePosButtonsLineItemsView(_orderDetailsProductsView?.ViewModel)
            OrderItemsElementHost.Child = _posButtonsLineItemsView
        End If

        _classicPosPanelVisible = False

        ClassicPOSContainer.Visible = False
        ClassicPOSContainer.Dock = DockStyle.None

        TouchButtonsPanel.Visible = True
        TouchButtonsPanel.Dock = DockStyle.Fill
        TouchButtonsPanel.BringToFront()
    End Sub

    Private Sub OnPosButtonsKeyUp(sender As Object, e As KeyEventArgs)
        ' WPF key-up events from the touch view reuse the form's key-down handling after
        ' conversion to WinForms arguments.
        PosKeyDown(sender, ToWinforms(e))
    End Sub

    Private Sub OnPosButtonsProductClicked(sku As Integer)
        AddItem(sku)
    End Sub

    Public Function ToWinforms(keyEventArgs As KeyEventArgs) As System.Windows.Forms.KeyEventArgs

        ' When Alt is held, WPF reports Key.System and puts the real key in SystemKey. Without
        ' this, Alt combinations would arrive as the System key.
        Dim keyPressed = If(keyEventArgs.Key = Key.System, keyEventArgs.SystemKey, keyEventArgs.Key)
        Dim modifiers = ToWinforms(keyEventArgs.KeyboardDevice.Modifiers)

        ' Win32 virtual-key codes match WinForms Keys values, so the code can be combined directly
        ' with the modifier flags, for example F4 with Alt becoming Keys.F4 Or Keys.Alt.
        Dim result = KeyInterop.VirtualKeyFromKey(keyPressed)

        Return New System.Windows.Forms.KeyEventArgs(result Or modifiers)
    End Function

    ''' <summary>
    ''' Turns WPF Alt, Control and Shift into the matching WinForms Keys modifier flags. Because
    ''' result is declared As Object, the Or operations are late-bound and give a Keys value when
    ''' the result is returned.
    ''' </summary>
    Public Function ToWinforms(modifier As ModifierKeys) As Keys
        Dim result As Object = Keys.None

        If modifier.HasFlag(System.Windows.Input.ModifierKeys.Alt) Then
            result = result Or Keys.Alt
        End If

        If modifier.HasFlag(System.Windows.Input.ModifierKeys.Control) Then
            result = result Or Keys.Control
        End If

        If modifier.HasFlag(System.Windows.Input.ModifierKeys.None) Then
            result = result Or Keys.None
        End If

        If modifier.HasFlag(System.Windows.Input.ModifierKeys.Shift) Then
            result = result Or Keys.Shift
        End If

        If modifier.HasFlag(System.Windows.Input.ModifierKeys.Windows) Then
        End If

        Return result
    End Function

    Private Sub MainPOSForm_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' Saves the order items pane width for the next session. The value is read even if the
        ' touch layout was never opened.
        My.Settings.PosTouchOrderDetailsPanelWidth = OrderItemsElementHost.Width

        DeregisterEventHandlers()
        RemoveHandler _posOrder.OnOrderTotalChanged, AddressOf OnOrderTotalChanged
    End Sub

    Private Function ConvertWpfKeyEvent(wpfEventArgs As KeyEventArgs) As System.Windows.Forms.KeyEventArgs
        ' Unlike ToWinforms, this reads the current global Keyboard.Modifiers instead of the
        ' event's own keyboard device, and it does not unwrap Key.System.
        Dim winformsModifierKeyCodes As Keys = KeyInterop.VirtualKeyFromKey(wpfEventArgs.Key)
        If (Keyboard.Modifiers And System.Windows.Input.ModifierKeys.Shift) = System.Windows.Input.ModifierKeys.Shift Then
            winformsModifierKeyCodes = winformsModifierKeyCodes Or Keys.Shift
        End If
        If (Keyboard.Modifiers And System.Windows.Input.ModifierKeys.Control) = System.Windows.Input.ModifierKeys.Control Then
            winformsModifierKeyCodes = winformsModifierKeyCodes Or Keys.Control
        End If
        If (Keyboard.Modifiers And System.Windows.Input.ModifierKeys.Alt) = System.Windows.Input.ModifierKeys.Alt Then
            winformsModifierKeyCodes = winformsModifierKeyCodes Or Keys.Alt
        End If

        Return New System.Windows.Forms.KeyEventArgs(winformsModifierKeyCodes)
    End Function

    Private Sub DeregisterEventHandlers()
        ' The order details view may not exist, and its view model is reached through it, so
        ' removal is skipped when the view is Nothing.
        If _orderDetailsProductsView IsNot Nothing Then
            RemoveHandler _orderDetailsProductsView.ViewModel.OnLineItemPriceChanged, AddressOf OrderDetailPriceChanged

            ' One handler serves the added, quantity-changed and deleted events, so all three must
            ' be removed to detach it fully.
            RemoveHandler _orderDetailsProductsView.ViewModel.OnLineItemAdded, AddressOf OrderDetailStockSituationChanged
            RemoveHandler _orderDetailsProductsView.ViewModel.OnLineItemQtyChanged, AddressOf OrderDetailStockSituationChanged
            RemoveHandler _orderDetailsProductsView.ViewModel.OnLineItemDeleted, AddressOf OrderDetailStockSituationChanged

            RemoveHandler _orderDetailsProductsView.PreviewKeyDown, AddressOf OrderDetailsProductsView_PreviewKeyDown
        End If
    End Sub

    ''' <summary>
    ''' As an Async Sub the caller does not wait for it. ClearDownOrder runs only after both save
    ''' steps have finished.
    ''' </summary>
    Private Async Sub SaveAndCloseOrder()
        Await SaveOrderAsync()
        ClearDownOrder()
    End Sub

    Private Async Function SaveOrderAsync() As Task
        ' The database write finishes before the view model save is awaited.
        _posOrder.UpdateOrInsertOrderToDb()
        Await _orderDetailsProductsView.ViewModel.SaveDataToModelAsync()
    End Function
End Class
End Namespace
