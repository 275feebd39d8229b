' Keyboard handling and item entry for the main till form. PosKeyDown turns Ctrl shortcuts,
' function keys, arrows and editing keys into till actions, and builds the stock code in txtSku
' from typed digits and letters; Enter hands that code to AddItem. The _keyHandled flag is shared
' with PosKeyPress so that a key already acted on in KeyDown is not also typed as a character, and
' PosKeyUp hides the help that F1 shows. AddItem and UpdateSelectedProductQty follow the same
' stock path: check the stock level, offer a back order, otherwise ask the reallocator to free
' allocated stock, change the order, then rerun automatic stock control if allocations were
' removed.
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports AquilaControls
Imports Pelviria.HMRC
Imports Pelviria.PaymentSense.Common
Imports Pelviria.Pro.WPF
Imports Pelviria.WinForms
Imports Pelviria.Pro.WPF.ViewModels.Debugging
Imports System.ComponentModel
Imports Pelviria.Pro.WPF.Views.Orders
Imports Unity

Namespace POS
Partial Public Class MainPOSForm
    Inherits Form

#Region "POS Key Handling"

    ''' <summary>
    ''' Every key is marked handled up front, and each action that consumes a key sets _keyHandled
    ''' so the matching KeyPress is skipped. Any exception, including one from an awaited call such
    ''' as ZeroTill, ends in the warning shown by the Catch.
    ''' </summary>
    Private Async Sub PosKeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        Try
            Call CancelWarning()
            ' F2 is remembered only until the next key goes down, because every KeyDown clears the
            ' flag before F2 can set it again.
            _f2Pressed = False
            e.Handled = True

            ' Each Ctrl test is independent. Ctrl plus a letter also reaches the Keys.A To Keys.Z
            ' case below, which leaves txtSku alone when Control is held.
            If e.Control And e.KeyCode = Keys.S Then
                _keyHandled = True
                ' _use1024Mode records which layout the next Ctrl+S applies. When it is true the
                ' form is maximized; when it is false the form becomes a 1024 by 768 window scaled
                ' by gScreenScaling and centred on the primary screen.
                If _use1024Mode Then
                    WindowState = FormWindowState.Maximized
                Else
                    WindowState = FormWindowState.Normal
                    Width = 1024 * gScreenScaling
                    Height = 768 * gScreenScaling
                    Dim w As Int32 = Screen.PrimaryScreen.Bounds.Width
                    Dim h As Int32 = Screen.PrimaryScreen.Bounds.Height
                    Dim wd As Int32 = w - Me.Width
                    Dim hd As Int32 = h - Me.Height
                    ' Centring example: on a 1920 by 1080 screen with a scaling of 1, the gaps are
                    ' 896 and 312, which puts the window at (448, 156).
                    Me.Location = New Point(wd / 2, hd / 2)
                End If
                _use1024Mode = Not _use1024Mode

                e.SuppressKeyPress = True
            End If

            If e.Control And e.KeyCode = Keys.O Then
                _keyHandled = True
                OpenTill()
                e.SuppressKeyPress = True
            End If

            If e.Control And e.KeyCode = Keys.F Then
                _keyHandled = True
                ShowFloat()
                e.SuppressKeyPress = True
            End If

            ' Ctrl+Z opens the till drawer before the zeroing is awaited.
            If e.Control And e.KeyCode = Keys.Z Then
                _keyHandled = True
                OpenTill()
                Await ZeroTill()
                e.SuppressKeyPress = True
            End If

            If e.Control And e.KeyCode = Keys.P Then
                _keyHandled = True

                Print()
                e.SuppressKeyPress = True
            End If

            If e.Control And e.KeyCode = Keys.X Then
                _keyHandled = True
                CancelOrder()
                e.SuppressKeyPress = True
            End If

            If e.Control And e.KeyCode = Keys.W Then
                _keyHandled = True
                WindowMode()
                e.SuppressKeyPress = True
            End If


            ' Stock code characters are appended to txtSku here instead of being typed into it.
            ' The caret is then moved to the end so the next character follows.
            Select Case e.KeyCode
                Case Keys.D0 To Keys.D9
                    If Not e.Shift Then
                        ' Keys.D0 to Keys.D9 share their values with the characters "0" to "9", so
                        ' the key code converts straight to the digit. Shifted digits are not
                        ' suppressed here, so KeyPress appends the shifted symbol instead.
                        txtSku.Text &= ChrW(e.KeyCode)
                        txtSku.SelectionStart = txtSku.Text.Length
                        e.Handled = True
                        e.SuppressKeyPress = True
                    End If

                Case Keys.NumPad0 To Keys.NumPad9
                    ' Numpad key codes start at Keys.NumPad0 rather than at the digit characters.
                    ' For example, NumPad7 minus NumPad0 gives 7, and adding &H30 gives the
                    ' character "7".
                    txtSku.Text &= ChrW(e.KeyCode - Keys.NumPad0 + &H30)
                    txtSku.SelectionStart = txtSku.Text.Length
                    e.Handled = True
                    e.SuppressKeyPress = True
                Case Keys.Back

                    ' Backspace removes the last character only when there is one. The key press
                    ' is suppressed either way, so an empty code stays empty.
                    If txtSku.Text.Length > 0 Then
                        txtSku.Text = txtSku.Text.Substring(0, txtSku.Text.Length - 1)
                        txtSku.SelectionStart = txtSku.Text.Length
                        e.Handled = True
                    End If
                    e.SuppressKeyPress = True
                ' KeyValue for a letter key is its upper case code, so letters are always added in
                ' capitals whatever the Shift state.
                Case Keys.A To Keys.Z
                    If Not e.Control Then
                        txtSku.Text &= Chr(e.KeyValue)
                        txtSku.SelectionStart = txtSku.Text.Length
                    End If
                    e.Handled = True
                    e.SuppressKeyPress = True
            End Select


            ' An empty stock code does nothing. Exit Sub skips the key checks below, but Enter has
            ' no other binding.
            If e.KeyCode = Keys.Enter Then
                e.SuppressKeyPress = True

                If txtSku.Text = String.Empty Then
                    Exit Sub
                End If
                ' AddItem is not awaited. It runs synchronously up to its first Await, so the
                ' clear and refresh can happen before its automatic stock control finishes.
                AddItem(txtSku.Text)
                txtSku.Clear()
                RefreshOrderItems()
            End If

            ' Delete, Up and Down act on the order line list through its view model, not on
            ' txtSku.
            If e.KeyCode = Keys.Delete Then
                _orderDetailsProductsView.ViewModel.DeleteSelectedOrderDetail()
                _keyHandled = True
            End If

            If e.KeyCode = Keys.Up Then
                _orderDetailsProductsView.ViewModel.SelectPreviousOrderDetail()
                _keyHandled = True
            End If

            If e.KeyCode = Keys.Down Then
                _orderDetailsProductsView.ViewModel.SelectNextOrderDetail()
                _keyHandled = True
            End If


            If e.KeyCode = Keys.Escape Then

                _keyHandled = True
                e.Handled = True

                ' If this user has hidden the confirmation, the POS closes without asking. The
                ' dialogue name must match the one passed to PelviriaDlg.Show below.
                If IXTETOR.Users.Dialogues.DialogueHidden(gCurrentUser.PelviriaUserId, "POS Main screen confirm close POS", Nothing) Then
                    Me.Close()
                Else
                    If PelviriaDlg.Show("Do you really want to close the POS system?", "Close POS", MessageBoxButtons.YesNo, MessageBoxIcon.Question, "POS Main screen confirm close POS", True, False, Nothing, "") = DialogResult.Yes Then
                        Me.Close()
                    End If
                End If

            End If

            If e.KeyCode = Keys.F2 Then

                ' ChangeQty runs after _f2Pressed is set, so the flag is true while it runs.
                _f2Pressed = True
                _keyHandled = True
                e.Handled = True

                ChangeQty()
            End If

            If e.KeyCode = Keys.F3 Then

                _keyHandled = True
                e.Handled = True

                ShowSearchForm()
            End If

            If e.KeyCode = Keys.F4 Then

                _keyHandled = True
                e.Handled = True

                EditNotes()
            End If

            If e.KeyCode = Keys.F5 Then

                _keyHandled = True
                e.Handled = True

                PickCustomer()
            End If

            If e.KeyCode = Keys.F6 Then

                _keyHandled = True
                e.Handled = True

                DoDiscounts()
            End If

            If e.KeyCode = Keys.F7 Then

                _keyHandled = True
                e.Handled = True

                DoReturn()
            End If

            If e.KeyCode = Keys.F8 Then

                _keyHandled = True
            End If

            If e.KeyCode = Keys.F9 Then

                _keyHandled = True
                e.Handled = True

                LoadSaveOrder()
            End If

            If e.KeyCode = Keys.F10 Then

                _keyHandled = True
                e.Handled = True

                ChangeClassicPosPanelVisibility(Not _classicPosPanelVisible)

            End If

            If e.KeyCode = Keys.F12 Then

                _keyHandled = True
                e.Handled = True

                TakePayment()
            End If

            ' F1 shows help only while the key is held. PosKeyUp hides it when F1 is released.
            If e.KeyCode = Keys.F1 Then

                _keyHandled = True
                e.Handled = True

                ShowHelp()

            End If

            ' Keys.Add and Keys.Subtract are the numpad plus and minus keys. They change the
            ' selected line by one unit through the same stock checks as a new item.
            If e.KeyCode = Keys.Add Then
                UpdateSelectedProductQty(1)
                _keyHandled = True
                e.Handled = True
            End If


            If e.KeyCode = Keys.Subtract Then
                UpdateSelectedProductQty(-1)
                _keyHandled = True
                e.Handled = True
            End If
        Catch ex As Exception
            ShowWarning(ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' A character the till did not take in KeyDown is typed into the stock code. A key KeyDown
    ''' handled is skipped here; the flag covers that one key only.
    ''' </summary>
    Private Sub PosKeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        If _keyHandled Then
            _keyHandled = False
        Else
            txtSku.Text &= e.KeyChar
            txtSku.SelectionStart = txtSku.Text.Length
        End If
        ' The character never reaches the focused control. Text in txtSku changes only through the
        ' appends in these handlers.
        e.Handled = True
    End Sub

    ''' <summary>The key help panel shows only while F1 is held.</summary>
    Private Sub PosKeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        Try
            If e.KeyCode = Keys.F1 Then
                e.Handled = True
                HideHelp()
            End If
        Catch ex As Exception
            ShowWarning(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Process the plus and minus keys to modify the quantity of the selected product when they are pressed
    ''' </summary>
    ''' <param name="qtyDelta"></param>
    Private Async Sub UpdateSelectedProductQty(qtyDelta As Integer)
        Try

        Dim sel As Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.IOrderDetail

        ' With no selected line the method returns without changing anything.
        sel = _orderDetailsProductsView.ViewModel.SelectedOrderDetail

        If sel Is Nothing Then
            Exit Sub
        End If

        Dim reallocator As Pelviria.Pro.WPF.ViewModels.Orders.Order.Reallocator.IStockReallocator
        reallocator = IoC.Container.Resolve(Of Pelviria.Pro.WPF.ViewModels.Orders.Order.Reallocator.IStockReallocator)()

        ' A negative quantity marks a return line. Its change goes through the return path and
        ' skips the stock checks.
        If sel.Qty < 0 Then
            'we are returning a product that we are adding
            _orderDetailsProductsView.ViewModel.ReturnSelectedOrderDetail(qtyDelta)
        Else
            If sel.IsAllocatable Then ' if the product is allocatable

                Dim freeStockLevel As Integer
                freeStockLevel = IXTETOR.Products.StockControl.FreeStockLevel(sel.Sku, 0, Nothing)

                Dim backOrder As Boolean = False
                Dim product As IXTETOR.db.Product
                product = IXTETOR.Products.Product(sel.Sku, Nothing)
                ' The check is made against the quantity the line would have after the change. For
                ' example, with 3 in stock, a line of 3 and a delta of 1, 3 is less than 4, so the
                ' user is offered a back order. For a delta of -1 the new quantity of 2 does not
                ' trigger the prompt.
                If product.StockLevel < sel.Qty + qtyDelta Then
                    If MessageBox.Show("There is not enough of the item showing in stock to be able to add it to the sale." & vbCrLf & vbCrLf &
                                        "You will need to either book the stock onto a purchase that it has been ordered on." & vbCrLf & vbCrLf &
                                        "Or you can place the item on back order for the customer." & vbCrLf & vbCrLf &
                                        "Would you like to back order this item?", "Insufficient Stock", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = vbNo Then
                        Exit Sub
                    Else
                        backOrder = True
                    End If
                End If

                ' Free stock is what is left after allocations to other orders. If it cannot cover
                ' the delta and no back order was chosen, the user picks allocations to release.
                ' Declining leaves the quantity unchanged.
                If freeStockLevel < qtyDelta And Not backOrder Then

                    If Not reallocator.GetUserDeallocationChoices(sel.Sku, qtyDelta, Handle) Then
                        Exit Sub
                    End If

                    reallocator.DeAllocateStock(sel.Sku)
                End If

            End If
        End If

        ' The quantity is changed only after the stock checks pass, or after a back order or
        ' deallocation has been accepted.
        _orderDetailsProductsView.ViewModel.IncreaseSelectedItemQty(qtyDelta)

        ' Once allocations have been removed from other orders, automatic stock control is rerun
        ' so that stock is allocated again.
        If reallocator.AllocationsDeleted Then
            Await reallocator.DoAutoStockControlAsync()
        End If

        Catch ex As Exception
            ShowWarning(ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Adds one unit of the product matching a typed or scanned code to the current order. An order
    ''' is created first if none is loaded. The code is then narrowed to a single product, and the
    ''' same stock and back order checks are applied as for a quantity change. stopw times each step
    ''' and is restarted after each log entry; stopw1 times the whole call.
    ''' </summary>
    Private Async Sub AddItem(sku As String)

        Try
            Dim stopw As Stopwatch = Stopwatch.StartNew()
            Dim stopw1 As Stopwatch
            stopw1 = Stopwatch.StartNew()

            Tracer.Log("Start...")

            Cursor = Cursors.WaitCursor

            Timer2.Enabled = False

            ' The quote number dialogue is shown only while gOrdersPresent is false. Cancelling it
            ' leaves without creating an order, and after it succeeds the flag is set so that
            ' later new orders skip it.
            If Not _posOrder.IsOrderLoaded() Then
                If Not gOrdersPresent Then
                    With New frmChangeOrderQuoteNumber()
                        .CreateReason = frmChangeOrderQuoteNumber.CreateReasons.fcrFirst
                        If .ShowDialog() <> DialogResult.OK Then
                            .Dispose()
                            Exit Sub
                        End If
                        .Dispose()
                    End With

                    gOrdersPresent = True

                End If

                CreateNewOrder()

            End If

            Tracer.Log($"   Checked if order loaded: {stopw.ElapsedMilliseconds}ms", Sub() stopw.Restart())

            Dim matchingSkuCount As Integer
            matchingSkuCount = IXTETOR.Products.MatchingSKUCount(sku, Nothing)

            Tracer.Log($"   Got SKU Match Count: {stopw.ElapsedMilliseconds}ms", Sub() stopw.Restart())

            ' An unknown code is rejected and cleared here. The Finally block still restores the
            ' cursor after this Exit Sub.
            If matchingSkuCount = 0 Then
                ShowWarning("Stock code not found.")
                txtSku.Clear()
                Exit Sub
            End If

            ' Several products match the code, so the search form opens with the code as its
            ' search term and trade pricing when the customer has a trade account. If the search
            ' is cancelled, the code as typed is kept.
            If matchingSkuCount > 1 Then
                With New frmPosProductSearch()
                    .SearchTerm = sku
                    .TradeMode = If(_posOrder.Customer Is Nothing, False, _posOrder.Customer.TradeAccount)
                    Dim result As DialogResult = .ShowDialog
                    If result = DialogResult.OK Then
                        sku = .SKU
                    End If
                    .Dispose()
                End With
            End If

            Dim sku2 As Object
            sku2 = IXTETOR.Products.GetSKUFromAnyOtherSKU(sku, Nothing)

            Tracer.Log($"   Checked Matched SKUs: {stopw.ElapsedMilliseconds}ms", Sub() stopw.Restart())

            ' A zero result means no other product code maps to this one, so the code is kept as
            ' it is.
            If sku2 <> 0 Then
                sku = sku2
            End If

            Dim product As IXTETOR.db.Product
            product = IXTETOR.Products.Product(sku, Nothing)
            If product.Discontinued Then
                If MessageBox.Show("The product with SKU " & sku & " has been discontinued." & vbCrLf & vbCrLf &
                                   "Are you sure you want to add this product to the sale?", "Discontinued Product", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = vbNo Then
                    Exit Sub
                End If
            End If

            Dim reallocator As Pelviria.Pro.WPF.ViewModels.Orders.Order.Reallocator.IStockReallocator
            reallocator = IoC.Container.Resolve(Of Pelviria.Pro.WPF.ViewModels.Orders.Order.Reallocator.IStockReallocator)()

            ' Only allocatable products are checked against stock. A new line needs one unit,
            ' hence the comparisons with 1 rather than with a quantity.
            If product.Allocatable Then
                Dim freeStockLevel As Integer = IXTETOR.Products.StockControl.FreeStockLevel(product.SKU, 0, Nothing)
                Tracer.Log($"   Checked Free Stock Level: {stopw.ElapsedMilliseconds}ms", Sub() stopw.Restart())
                Dim backOrder As Boolean = False

                ' With nothing in stock the user must accept a back order or abandon the add.
                ' Accepting skips the deallocation step below.
                If product.StockLevel < 1 Then
                    If MessageBox.Show("There is not enough of the item showing in stock to be able to add it to the sale." & vbCrLf & vbCrLf &
                                       "You will need to either book the stock onto a purchase that it has been ordered on." & vbCrLf & vbCrLf &
                                       "Or you can place the item on back order for the customer." & vbCrLf & vbCrLf &
                                       "Would you like to back order this item?", "Insufficient Stock", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = vbNo Then
                        Exit Sub
                    Else
                        backOrder = True
                    End If
                End If

                If freeStockLevel < 1 And Not backOrder Then

                    If Not reallocator.GetUserDeallocationChoices(product.SKU, 1, Handle) Then
                        Exit Sub
                    End If

                    reallocator.DeAllocateStock(product.SKU)

                End If
            End If

            ' The product is added only after every prompt above has been accepted.
            _orderDetailsProductsView.ViewModel.AddProduct(sku, True)
            Tracer.Log($"   Added Product: {stopw.ElapsedMilliseconds}ms", Sub() stopw.Restart())

            If reallocator.AllocationsDeleted Then
                Await reallocator.DoAutoStockControlAsync()
            End If

            ' When this is the first line of the order, it is selected so that Delete, plus and
            ' minus have a target.
            If _orderDetailsProductsView.ViewModel.OrderDetails.Count = 1 Then
                _orderDetailsProductsView.ViewModel.SelectedOrderDetail = _orderDetailsProductsView.ViewModel.OrderDetails.First
            End If

            RefreshOrderItems()

            Tracer.Log($"   Refreshed Order Items: {stopw.ElapsedMilliseconds}ms", Sub() stopw.Restart())

            If _posOrder.IsOrderLoaded Then
                btnPrint.Enabled = True

            End If

            ' Totals are recalculated from the view model's order lines after the new line is in
            ' place.
            _posOrder.UpdateOrderTotals(_orderDetailsProductsView.ViewModel.OrderDetails)
            Tracer.Log($"   Updated Order Totals: {stopw.ElapsedMilliseconds}ms", Sub() stopw.Restart())
            Tracer.Log($"End: {stopw1.ElapsedMilliseconds}ms")
        Catch ex As Exception
            ShowWarning(ex.Message)
            Tracer.LogException(ex)
        Finally
            ' The cursor is restored on every path, including each Exit Sub and any exception.
            Cursor = Cursors.Default
        End Try

    End Sub

#End Region

End Class
End Namespace
