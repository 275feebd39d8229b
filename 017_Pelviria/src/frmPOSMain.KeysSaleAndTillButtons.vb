' Drives the till screen's keyboard and button input for the sale in progress. POSKeyDown sends
' digits and letters to the stock code box, Enter to AddItem, and control and function keys to
' till, payment, discount, return and customer actions, while POSKeyPress uses the shared
' _KeyHandled flag to drop the character after a handled key. AddItem creates the order when its
' first line is added and writes lines through IXTETOR, and each change is followed by
' RefreshOrderItems, which rebuilds the list, pole display and totals from the stored lines.
' OrderNo and CustNo carry the sale between methods: an OrderNo of 0 means no order, and a CustNo
' of 0 or less means no customer, with -999 set after a clear down. ClearDownOrder resets them for
' the next sale, and the button handlers use PanelDragged to ignore the press that ends a drag of
' the button strip.
Partial Public Class frmPOSMain
	Inherits System.Windows.Forms.Form

	'set if we have loaded a saved order

	'Holds the OrderNo and CustNo

	Private Sub btnClose_Click(sender As Object, e As System.EventArgs) Handles btnClose.Click
		' A press that ends a drag of the button strip sets PanelDragged, and is then taken as a
		' drag, not a close request.
		If Not PanelDragged Then

			' With no order open, or the sale already committed, there is nothing to save, so only
			' a close confirmation is asked.
			If OrderNo = 0 Or _OrderHasBeenComitted = True Then
				Dim qclose As DialogResult

				qclose = Globals.PelviriaDlg.Show("Do you really want to close the POS system?", "Close POS", MessageBoxButtons.YesNo, MessageBoxIcon.Question, "POS Main screen confirm close POS", True, False, Nothing, "")

				' A None result is also taken as consent and closes the form.
				If qclose = Windows.Forms.DialogResult.Yes Or qclose = Windows.Forms.DialogResult.None Then
					Me.Close()
				End If

			Else
				Dim rClose As DialogResult

				' An open, uncommitted sale gets a three-way choice. No cancels the order in
				' IXTETOR and clears the till before closing, Cancel keeps the form open, and Yes
				' closes without cancelling, leaving the order's lines as stored.
				rClose = MessageBox.Show("The current sale has not been saved." & vbCrLf & vbCrLf & _
					"Do you want to save this sale?", _
					"Close POS", _
					MessageBoxButtons.YesNoCancel, _
					MessageBoxIcon.Question)

				If rClose = Windows.Forms.DialogResult.No Then
					IXTETOR.Orders.CancelPOSOrder(Me.OrderNo, Nothing)
					Me.ClearDownOrder()
					Me.Close()
				End If

				If rClose = Windows.Forms.DialogResult.Cancel Then
					Exit Sub
				End If

				If rClose = Windows.Forms.DialogResult.Yes Then
					Me.Close()
				End If

			End If
		End If

	End Sub

	Private Sub frmPOSMain_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		Try
			' Closing by any route clears the sale and puts the welcome text back on the pole
			' display; failures are swallowed so the close still completes.
			Me.ClearDownOrder()
			Globals.gPole.DisplayWelcome()
		Catch ex As Exception

		End Try
	End Sub

	''' <summary>
	''' Shared key handler for the form's KeyDown. Any key first hides the warning bar and clears
	''' _F2Pressed, so the flag is True only while the key being handled is F2. Each test below is a
	''' separate If, so one key can pass through the control-key tests, the stock-code Select Case
	''' and then the special-key tests.
	''' </summary>
	Private Sub POSKeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs)
		Try
			CancelWarning()
			_F2Pressed = False
			e.Handled = True

			' Ctrl+S switches between a maximized window and a 1024x768 window scaled by
			' gScreenScaling and centred on the primary screen; _Use1024Mode is True while the
			' window is at that size. For example, a 1920x1080 screen at scaling 1 puts the window
			' at (448, 156).
			If e.Control = True And e.KeyCode = Keys.S Then
				' _KeyHandled tells POSKeyPress to drop the next character it sees and reset the
				' flag, so a key handled here is not also typed into the stock code.
				_KeyHandled = True
				If _Use1024Mode Then
					'We want to return to maximized
					Me.WindowState = FormWindowState.Maximized
				Else
					Me.WindowState = FormWindowState.Normal
					Me.Width = 1024 * Globals.gScreenScaling
					Me.Height = 768 * Globals.gScreenScaling
					Dim screenWidth As Integer = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
					Dim screenHeight As Integer = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height

					Dim formWidth As Integer = screenWidth - Me.Width
					Dim formHeight As Integer = screenHeight - Me.Height

					Me.Location = New System.Drawing.Point(formWidth / 2, formHeight / 2)
				End If
				_Use1024Mode = Not _Use1024Mode
				e.SuppressKeyPress = True
			End If

			If e.Control = True And e.KeyCode = Keys.O Then
				_KeyHandled = True
				Me.Opentill()
				e.SuppressKeyPress = True
			End If

			If e.Control = True And e.KeyCode = Keys.F Then
				_KeyHandled = True
				Me.ShowFloat()
				e.SuppressKeyPress = True
			End If

			' Ctrl+Z opens the drawer, under the same permission checks as Ctrl+O, before zeroing
			' the till.
			If e.Control = True And e.KeyCode = Keys.Z Then
				_KeyHandled = True
				Me.Opentill()
				Me.ZeroTill()
				e.SuppressKeyPress = True
			End If

			If e.Control = True And e.KeyCode = Keys.P Then
				_KeyHandled = True
				Me.Print()
				e.SuppressKeyPress = True
			End If

			If e.Control = True And e.KeyCode = Keys.X Then
				_KeyHandled = True
				Me.CancelOrder()
				e.SuppressKeyPress = True
			End If

			If e.Control = True And e.KeyCode = Keys.W Then
				_KeyHandled = True
				Me.WindowMode()
				e.SuppressKeyPress = True
			End If

			'Handle manual SKU entry here
			Select Case e.KeyCode

				' D0 to D9 have the character codes of '0' to '9', so ChrW of the key code is the
				' digit itself. With Shift held, this branch adds nothing.
				Case Keys.D0 To Keys.D9
					If e.Shift = False Then
						txtSku.Text += ChrW(CInt(e.KeyCode))
						txtSku.SelectionStart = txtSku.Text.Length
						e.Handled = True
						e.SuppressKeyPress = True
					End If
				Case Keys.NumPad0 To Keys.NumPad9
					' Keypad keys sit 48 above the digit keys, so subtracting Keys.D0 gives the
					' character: NumPad7 is 103, and 103 - 48 = 55, which is '7'.
					txtSku.Text += ChrW(CInt(e.KeyCode) - CInt(Keys.D0))
					txtSku.SelectionStart = txtSku.Text.Length
					e.Handled = True
					e.SuppressKeyPress = True

				' Backspace removes the last character. The key press is suppressed even on an
				' empty box, so it never reaches KeyPress as a character.
				Case Keys.Back
					If txtSku.Text.Length > 0 Then
						txtSku.Text = txtSku.Text.Substring(0, txtSku.Text.Length - 1)
						txtSku.SelectionStart = txtSku.Text.Length
						e.Handled = True
					End If
					e.SuppressKeyPress = True

				' Letter key codes equal the upper-case character codes (A is 65), so letters
				' always go in as capitals whatever the Shift state. With Control held the letter
				' was a shortcut handled above and is not added.
				Case Keys.A To Keys.Z
					If e.Control = False Then
						txtSku.Text += Chr(e.KeyValue)
						txtSku.SelectionStart = txtSku.Text.Length
					End If
					e.Handled = True
					e.SuppressKeyPress = True

			End Select

			' The box is cleared after AddItem whether or not the code was found, ready for the
			' next scan.
			If e.KeyCode = Keys.Enter Then  'Handle the 'Enter' key
				e.SuppressKeyPress = True	'Stop 'ding' system sound

				If txtSku.Text = String.Empty Then
					Exit Sub
				End If

				Me.AddItem(txtSku.Text)	'Call the function to try and add the item to the order based on the contents of txtSku
				txtSku.Clear()	'Clear the contents of txtSku
				Me.RefreshOrderItems()	'Refresh the ListView1 control to show the just-added item.
			End If

			' Delete acts on the selected row only when the list has rows.
			If e.KeyCode = Keys.Delete Then
				_KeyHandled = True
				If Me.ListView1.Items.Count > 0 Then
					Me.DeleteSelectedItem()
					Me.RefreshOrderItems()
				End If
			End If

			' Up and Down move the selection one row, keep the colours from SetSelected in step
			' with the list's own selection, and scroll the new row into view; at the top or
			' bottom row nothing changes. With nothing selected, Up only colours the first row,
			' while Down also selects it.
			If e.KeyCode = Keys.Up Then	'Handle the Up key
				_KeyHandled = True
				Dim iIndex As Integer

				If Me.ListView1.Items.Count = 0 Then
					Exit Sub
				End If

				If Me.ListView1.SelectedItems.Count = 0 Then
					SetSelected(Me.ListView1.Items(0))
					Exit Sub
				End If

				iIndex = Me.ListView1.SelectedItems(0).Index

				If iIndex > 0 Then
					Me.ListView1.Items(iIndex - 1).Selected = True
					SetSelected(Me.ListView1.Items(iIndex - 1))
					SetUnSelected(Me.ListView1.Items(iIndex))
					Me.ListView1.Items(iIndex - 1).EnsureVisible()
				End If

			End If

			If e.KeyCode = Keys.Down Then 'Handle the Down key
				_KeyHandled = True
				Dim iIndex As Integer

				If Me.ListView1.Items.Count = 0 Then
					Exit Sub
				End If

				If Me.ListView1.SelectedItems.Count = 0 Then
					Me.ListView1.Items(0).Selected = True
					SetSelected(Me.ListView1.Items(0))
					Exit Sub
				End If

				iIndex = Me.ListView1.SelectedItems(0).Index

				If iIndex < Me.ListView1.Items.Count - 1 Then
					Me.ListView1.Items(iIndex + 1).Selected = True
					SetSelected(Me.ListView1.Items(iIndex + 1))
					SetUnSelected(Me.ListView1.Items(iIndex))
					Me.ListView1.Items(iIndex + 1).EnsureVisible()
				End If
			End If

			' The hidden-dialogue check uses the same dialogue id string that btnClose_Click
			' shows, so both routes share this user's setting.
			If e.KeyCode = Keys.Escape Then
				_KeyHandled = True
				e.Handled = True
				If IXTETOR.Users.Dialogues.DialogueHidden(Globals.gCurrentUser.PelviriaUserId, "POS Main screen confirm close POS", Nothing) Then
					Me.Close()
				Else
					Dim qclose As DialogResult
					qclose = Globals.PelviriaDlg.Show("Do you really want to close the POS system?", "Close POS", MessageBoxButtons.YesNo, MessageBoxIcon.Question, "POS Main screen confirm close POS", True, False, Nothing, "")

					If qclose = Windows.Forms.DialogResult.Yes Then
						Me.Close()
					End If
				End If
			End If

			' F2 is the only key that leaves _F2Pressed True, so the flag reads True while
			' ChangeQty runs.
			If e.KeyCode = Keys.F2 Then
				_F2Pressed = True
				_KeyHandled = True
				e.Handled = True
				Me.ChangeQty()
			End If

			If e.KeyCode = Keys.F3 Then
				_KeyHandled = True
				e.Handled = True
				Me.ShowSearchForm()
			End If

			If e.KeyCode = Keys.F4 Then
				_KeyHandled = True
				e.Handled = True
				Me.EditNotes()
			End If

			If e.KeyCode = Keys.F5 Then
				_KeyHandled = True
				e.Handled = True
				Me.PickCustomer()
			End If

			If e.KeyCode = Keys.F6 Then
				_KeyHandled = True
				e.Handled = True
				Me.DoDiscounts()
			End If

			If e.KeyCode = Keys.F7 Then
				_KeyHandled = True
				e.Handled = True
				Me.DoReturn()
			End If

			' F8 is only marked as handled; it triggers no action here.
			If e.KeyCode = Keys.F8 Then
				_KeyHandled = True
			End If

			If e.KeyCode = Keys.F9 Then
				_KeyHandled = True
				e.Handled = True
				Me.LoadSaveOrder()
			End If

			If e.KeyCode = Keys.F12 Then
				_KeyHandled = True
				e.Handled = True
				Me.TakePayment()
			End If

			' F1 shows the help panel on key down and POSKeyUp hides it on release, so help shows
			' only while F1 is held.
			If e.KeyCode = Keys.F1 Then
				_KeyHandled = True
				e.Handled = True
				Me.ShowHelp()
			End If

			' Keypad + changes the selected line by one in the direction of its sign: a positive
			' quantity gets +1, and a zero or negative (returned) quantity gets -1. The line is
			' found by the OrderDetailsId in Tag, and its quantity is read from the third column.
			If e.KeyCode = Keys.Add Then
				_KeyHandled = True
				e.Handled = True
				If Me.ListView1.SelectedItems.Count > 0 Then
					If CInt(Me.ListView1.SelectedItems(0).SubItems(2).Text) > 0 Then
						Me.UpdateProduct(CInt(Me.ListView1.SelectedItems(0).Tag), 1)
					Else
						Me.UpdateProduct(CInt(Me.ListView1.SelectedItems(0).Tag), -1)
					End If
				End If
			End If

			' Keypad - does the reverse, giving +1 to a zero or negative quantity. When the client
			' flag tested below is set in Globals.gClient, it also passes the order number, 1 and
			' the line's description to DoWobbleYouInteralNote.
			If e.KeyCode = Keys.Subtract Then
				_KeyHandled = True
				e.Handled = True
				If Me.ListView1.SelectedItems.Count > 0 Then
					If CInt(Me.ListView1.SelectedItems(0).SubItems(2).Text) > 0 Then
						Me.UpdateProduct(CInt(Me.ListView1.SelectedItems(0).Tag), -1)
						If (Globals.gClient And Clients.EvletroBuilders) <> 0 Then
							DoWobbleYouInteralNote(Me.OrderNo, 1, Me.ListView1.SelectedItems(0).SubItems(1).Text)
						End If
					Else
						Me.UpdateProduct(CInt(Me.ListView1.SelectedItems(0).Tag), 1)
					End If
				End If
			End If

		Catch ex As Exception
			' A failure in any key's action ends up in the warning bar instead of escaping the
			' event.
			ShowWarning(ex.Message)
		End Try
	End Sub

	''' <summary>
	''' The form-level key events are forwarded to the shared POS handlers.
	''' </summary>
	Private Sub frmPOSMain_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		POSKeyDown(sender, e)
	End Sub

	''' <summary>
	''' Opens the cash drawer only when a receipt printer is configured with a non-empty till open
	''' string, and the user either holds ALLOW_USER_OPEN_TILL or has another user authorise it. The
	''' security event is logged against the signed-in user even when someone else authorised it.
	''' </summary>
	Private Sub Opentill()
		Try
			If Not IXTETOR.Config.EPOS.ReceiptPrinterPresent Then
				Exit Sub
			End If

			If IXTETOR.Config.EPOS.TillOpenString = String.Empty Then
				Exit Sub
			End If

			Dim bsuccess As Boolean = False

			If IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_USER_OPEN_TILL") Then
				bsuccess = True
			Else
				' Only an OK result from the authorising form counts as authorised, and the form
				' is disposed straight after.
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
			IXTETOR.History.SecurityEvent(Globals.gCurrentUser.PelviriaUserId, "Opened the till", Global.IXTETOR.History.HistoryEventType.htInformation, Nothing, Nothing)
		Catch ex As Exception
			' Any failure, including in the permission lookup or the history log, shows this fixed
			' hint about the till open command instead of the exception text.
			ShowWarning("Could not open till - please check the Till Open Command in Pelviria Options->EPOS is correct.")
		End Try
	End Sub

	''' <summary>
	''' Marks the selected line as returned. When stock is tracked automatically for the product, it
	''' first asks whether to put the quantity back into stock. The SKU is read from the row's first
	''' column and the line's OrderDetailsId from its Tag.
	''' </summary>
	Private Sub DoReturn()
		Try

			If Me.ListView1.Items.Count = 0 Then
				ShowWarning("No items in order")
				Exit Sub
			End If

			If Me.ListView1.SelectedItems.Count = 0 Then
				ShowWarning("No item selected")
				Exit Sub
			End If

			'Manage the returned product stock level...

			If IXTETOR.Config.Products.StockControlMode <> IXTETOR.Config.Products.StockControlModes.scmManual AndAlso IXTETOR.Products.StockControlEnabled(CInt(ListView1.SelectedItems(0).Text), Nothing) Then

				' A negative quantity means the line was already returned, so a second return is
				' refused before anything is asked or changed.
				Dim jDeliveredQty As Integer = CInt(ListView1.SelectedItems(0).SubItems(2).Text)

				If jDeliveredQty < 0 Then
					MessageBox.Show("You cannot return an item that has already been returned.")
					Exit Sub
				End If

				Dim longText As String = "If you choose not to to be asked about updating stock levels for returned items again, you will no longer have the option to automatically update stock levels for returned products, and you will have to manually update your stock levels when product returns are processed."

				Dim PelviriaDlgResult = Globals.PelviriaDlg.Show("Would you like to put the returned item" & IIf(jDeliveredQty = 1, "", "s") & " back into stock and update the stock level?" & vbNewLine & vbNewLine & _
											 "Clicking [Yes] will immediately increase the stock level of the product by " & jDeliveredQty & "." & vbNewLine & vbNewLine & _
											 "Clicking [No] will set the product" & IIf(jDeliveredQty = 1, "", "s") & " as returned but will not change its stock levels." & vbNewLine & vbNewLine & _
											 "If the returned items are being put straight back into stock you would typically click [Yes], if the items " & _
											 "are not going straight back into stock click [No].", _
											 "Update Stock Levels", _
											 MessageBoxButtons.YesNoCancel, _
											 MessageBoxIcon.Question, _
											 "POS return items ask whether update stock level", True, False, longText, "")
				' Cancel abandons the whole return. Yes adds the line's quantity back to stock,
				' for example 3 for a line of three. No changes no stock and falls through to mark
				' the line returned.
				Select Case PelviriaDlgResult

					Case DialogResult.Cancel
						Exit Sub

					Case DialogResult.Yes
						IXTETOR.Products.UpdateStockLevel(CInt(ListView1.SelectedItems(0).Text), jDeliveredQty, True, Nothing)

				End Select
			End If

			' The refresh rebuilds the list from the stored lines so the row reflects the return.
			IXTETOR.Orders.OrderDetails.ReturnProduct(CInt(Me.ListView1.SelectedItems(0).Tag), Nothing)
			Me.RefreshOrderItems()
		Catch ex As Exception
			ShowWarning(ex.Message)
		End Try
	End Sub

	''' <summary>
	''' Appends the typed character to the stock code unless the last KeyDown handled its key; in
	''' that case the one character is dropped and the flag cleared for the next.
	''' </summary>
	Private Sub POSKeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs)
		If _KeyHandled = False Then
			txtSku.Text += CChar(e.KeyChar)
		Else
			_KeyHandled = False
		End If
	End Sub

	Private Sub frmPOSMain_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
		POSKeyPress(sender, e)
	End Sub

	Private Sub POSKeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs)
		Try
			If e.KeyCode = Keys.F1 Then
				e.Handled = True
				Me.HideHelp()
			End If
		Catch ex As Exception
			ShowWarning(ex.Message)
		End Try
	End Sub

	Private Sub frmPOSMain_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
		POSKeyUp(sender, e)
	End Sub

	Private Sub ShowHelp()
		Try
			' Centres the help panel across gbStandard's width: a 900-wide group box and a
			' 300-wide panel give Left = 450 - 150 = 300.
			Me.pnHelp.Left = (Me.gbStandard.Width / 2) - (Me.pnHelp.Width / 2)
			Me.pnHelp.Visible = True
		Catch ex As Exception
			ShowWarning(ex.Message)
		End Try
	End Sub

	Private Sub HideHelp()
		Try
			Me.pnHelp.Visible = False
		Catch ex As Exception
			ShowWarning(ex.Message)
		End Try
	End Sub

	Private Sub btnSearch_Click(sender As System.Object, e As System.EventArgs) Handles btnSearch.Click
		' Clearing the warning first means a fresh search starts with an empty warning bar.
		CancelWarning()
		Try
			Me.ShowSearchForm()
		Catch ex As Exception
			ShowWarning(ex.Message)
		End Try
	End Sub

	''' <summary>
	''' Opens the product search in the sale's trade mode. OK adds the chosen SKU and marks the
	''' customer relationship active, while Abort means the search found nothing.
	''' </summary>
	Private Sub ShowSearchForm()
		Try
			Dim f As New frmPosProductSearch
			f.TradeMode = _TradeMode
			Dim rc As DialogResult = f.ShowDialog
			If rc = Windows.Forms.DialogResult.OK Then
				Me.AddItem(f.SKU)
				SetCustomerRelationshipToActiveByCustomerId()
			End If
			If rc = Windows.Forms.DialogResult.Abort Then
				ShowWarning("Item not found - please search again")
			End If
			f.Dispose()
		Catch ex As Exception
			ShowWarning(ex.Message)
		End Try
	End Sub

	''' <summary>
	''' Adds a stock code to the sale. It resolves the code to one product, runs the stock checks in
	''' semi-automatic stock mode, creates the order on first use, writes the line and refreshes the
	''' list. Every early exit still restores the cursor through Finally.
	''' </summary>
	Private Sub AddItem(ByVal SKU As String)
		Try
			'We do this, here, so we don't get a quote/order number consumed unless an item number is added...
			Me.Cursor = Cursors.WaitCursor
			' Stopping Timer2 keeps a pending switch back to the pole's welcome text from
			' replacing the line this sale is about to show.
			Timer2.Enabled = False

			' No match clears the typed code and adds nothing. Several matches open the search
			' prefilled with the code, and if the user cancels it, the typed code goes on
			' unchanged.
			Dim jCount As Integer = IXTETOR.Products.MatchingSKUCount(SKU, Nothing)
			If jCount = 0 Then
                ShowWarning("Stock code not found.")
                txtSku.Clear()
                Exit Sub
            End If

            If jCount > 1 Then
                'more than 1 match for Item 
                Dim f As New frmPosProductSearch
                f.SearchTerm = SKU
                f.TradeMode = _TradeMode
                Dim rc As DialogResult = f.ShowDialog
                If rc = Windows.Forms.DialogResult.OK Then
                    SKU = f.SKU
                End If
                f.Dispose()
            End If

            ' The code, possibly an alternative code, is mapped to the product's main SKU, which
            ' is used as a number from here on.
            SKU = IXTETOR.Products.GetSKUFromAnyOtherSKU(SKU, Nothing)

            Dim Allocate As Boolean = True
            Dim WarningThrown As Boolean = False

            ' Stock is reserved for the line only in semi-automatic stock mode and only for
            ' allocatable products; every other case adds the line with Allocate False.
            If IXTETOR.Config.Products.StockControlMode = IXTETOR.Config.Products.StockControlModes.scmSemiAutomatic Then
                If IXTETOR.Products.Allocatable(CInt(SKU), Nothing) Then
                    Dim msg As String = GetAddItemStockError(CInt(SKU))
                    If msg <> String.Empty Then

                        msg = vbCrLf & msg

                        ' The explanation is built from phrases in the stock message: a
                        ' reservation note, a stock-check note, a blank line between them when
                        ' both apply, and always the closing question.
                        Dim applies As String = String.Empty
                        If msg.Contains("reserved for another customer") Then
                            applies = "You can still continue to sell this product, but be aware that the product was reserved for another customer."
                            If msg.Contains("please stock check this product") Then
                                applies &= vbCrLf & vbCrLf
                            End If
                        End If
                        If msg.Contains("please stock check this product") Then
                            applies &= "This product does not have the correct stock level, you should stock check this product after the sale is completed."
                        End If
                        applies &= vbCrLf & vbCrLf & "Do you still want to add this product to the sale anyway?"

                        ' Answering No drops the product. Any other answer keeps it and records
                        ' that a warning was shown, so the new line's id goes into
                        ' _LastLineStockWarningGivenFor.
                        If ShowCancellableWarning("The following stock issues were detected when adding this product:" & vbCrLf & msg, "Stock Issues Detected", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, "POS stock level problems detected when adding product to order", True, True, "Stock issues detected when adding product - click here for details", applies, False, Nothing) = Windows.Forms.DialogResult.No Then
                            CancelCancellableWarning()
                            Exit Sub
                        Else
                            WarningThrown = True
                        End If

                    End If

                Else
                    Allocate = False
                End If
            Else
                Allocate = False
            End If

			' An order number is taken only here, when the first line is added. When IXTETOR holds
			' no orders at all, frmChangeOrderQuoteNumber runs first, and cancelling it adds
			' nothing.
			If OrderNo <= 0 Then
				'If this is the first time an item was added to the order and we have no OrderId for it yet then create one.
				If IXTETOR.Orders.Count(Nothing) = 0 Then
					Dim first As New frmChangeOrderQuoteNumber
					first.CreateReason = frmChangeOrderQuoteNumber.CreateReasons.fcrFirst
					Dim rslt As DialogResult = first.ShowDialog
					If rslt <> Windows.Forms.DialogResult.OK Then
						first.Dispose()
						Exit Sub
					Else
						first.Dispose()
						OrderNo = IXTETOR.Orders.Add(Globals.gCurrentUser.PelviriaUserId, Nothing)
					End If
				Else
					OrderNo = IXTETOR.Orders.Add(Globals.gCurrentUser.PelviriaUserId, Nothing)
					'This isnt the first time, we just dont have a number yet.
				End If
				' -999 is the no-customer value ClearDownOrder sets, so a customer picked before
				' the first line is carried onto the new order here.
				If CustNo <> -999 Then
					IXTETOR.Orders.UpdateCustomerId(OrderNo, CustNo, Nothing)
				End If

				IXTETOR.Orders.UseDefaultPaymentTerms(OrderNo, Nothing)	'Set up initial credit terms

			End If

            ' The line is written with the sale's trade mode, which RefreshCustomer sets from the
            ' customer's trade account.
            Dim odid As Integer = IXTETOR.Orders.OrderDetails.Add(CInt(SKU), OrderNo, Allocate, _TradeMode, Nothing)

            If WarningThrown Then
                _LastLineStockWarningGivenFor = odid
            End If

            ' After the refresh, the last row is selected and the list given focus, so keypad +
            ' and - act on it.
            RefreshOrderItems()
            Me.ListView1.Items(Me.ListView1.Items.Count - 1).Selected = True
            Me.ListView1.Select()
            ' Printing becomes available once an order exists.
            If OrderNo > 0 Then
                Me.btnPrint.Enabled = True
            End If
        Catch ex As Exception
            ShowWarning(ex.Message)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

	''' <summary>
	''' Releases the selected line's reserved stock and then deletes the line, both by the
	''' OrderDetailsId in Tag. The inner Try keeps a failure in either call from skipping the
	''' refresh, so the list redraws from the stored lines.
	''' </summary>
	Private Sub DeleteSelectedItem()
		Try
			Try
				Dim jOrderDetailsId As Integer = CInt(Me.ListView1.SelectedItems(0).Tag)
				IXTETOR.Products.StockControl.DeallocateProduct(CInt(Me.ListView1.SelectedItems(0).SubItems(0).Text), jOrderDetailsId, Nothing)
				IXTETOR.Orders.OrderDetails.Delete(jOrderDetailsId, Nothing)
            Catch ex As Exception
                ShowWarning(ex.Message)
            End Try
            RefreshOrderItems()
        Catch ex As Exception
            ShowWarning(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the list from the stored lines, then updates the pole display, totals and order
    ''' number, and restores the selection by position. Lines with SKU -100 count in
    ''' OrderDetailsForTotals but are left out of the displayed rows.
    ''' </summary>
    Private Sub RefreshOrderItems()
		Try
            Dim lCurrentItem As Integer = -1
            If Me.ListView1.SelectedItems.Count <> 0 Then
                lCurrentItem = Me.ListView1.SelectedItems(0).Index
            End If

            ' With no order, the list and labels are emptied and nothing is read from IXTETOR.
            If Me.OrderNo = 0 Then
                Me.ListView1.Items.Clear()
                Me.RefreshTotals()
                Me.RefreshOrderNumber()
                Exit Sub
            End If

            OrderDetailsForTotals = IXTETOR.Orders.OrderDetails.ListSummary(OrderNo, Nothing)
            OrderDetailsForDisplay = (From x In OrderDetailsForTotals Where x.SKU <> -100).ToList

            'And OrderDetailsForTotals is set...
            Me.ListView1.Items.Clear()
            For Each odet In OrderDetailsForDisplay
                Dim lstItem As ListViewItem = Me.ListView1.Items.Add(CStr(odet.SKU.Value))
                lstItem.Tag = odet.OrderDetailsId
                If odet.Quantity < 0 Then
                    'This is a returned item - mark it in red
                    lstItem.ForeColor = Color.Red
                    ' UseItemStyleForSubItems makes every column of the row take the red.
                    lstItem.UseItemStyleForSubItems = True
                End If
                lstItem.SubItems.Add(odet.Description)
                lstItem.SubItems.Add(CStr(odet.Quantity))
                lstItem.SubItems.Add(Format(odet.IncVatPriceEach, "0.00"))
                lstItem.SubItems.Add(Format(odet.IncVatPrice, "0.00"))
                ' Just after a saved order is loaded, each line is also copied to OriginalList.
                ' Its quantity is kept only when the order holds a deposit; otherwise it is
                ' recorded as 0. The flag is cleared after the loop, so only the first refresh
                ' after loading records lines.
                If Me.IsLoadSaveorder Then
                    Dim LineItem As New LineItem
                    LineItem.SKU = odet.SKU.Value
                    If IXTETOR.Orders.Deposit(OrderNo, Nothing) = 0 Then
                        LineItem.Qty = 0
                    Else
                        LineItem.Qty = CInt(odet.Quantity)
                    End If
                    OriginalList.Add(LineItem)
                End If
            Next
            Me.IsLoadSaveorder = False

            'Lets update the Pole display...
            Try
                ' The pole shows the last displayed line and the running total. With no displayed
                ' lines the index is -1, the access throws, and the pole keeps what it showed.
                With OrderDetailsForDisplay(OrderDetailsForDisplay.Count - 1)
                    Globals.gPole.WriteLineAndTotal(.Description, .IncVatPriceEach, GetCurrentTotal())
                End With
            Catch ex As Exception
            End Try
            Me.RefreshTotals()
            Me.RefreshOrderNumber()
            ' The selection goes back to the same position. With none before, the first row is
            ' selected. Past the end after a delete, the last row is selected: for example, index
            ' 4 in a list that now has 4 rows becomes index 3. Otherwise the same index is used.
            If Me.ListView1.Items.Count > 0 Then
                If lCurrentItem < 0 Then
                    Me.ListView1.Items(0).Selected = True
                    SetSelected(Me.ListView1.Items(0))
                ElseIf lCurrentItem >= Me.ListView1.Items.Count Then
                    Me.ListView1.Items(Me.ListView1.Items.Count - 1).Selected = True
                    SetSelected(Me.ListView1.Items(Me.ListView1.Items.Count - 1))
                Else
                    Me.ListView1.Items(lCurrentItem).Selected = True
                    SetSelected(Me.ListView1.Items(lCurrentItem))
                End If
                Me.ListView1.Items(Me.ListView1.SelectedItems(0).Index).EnsureVisible()
            End If
        Catch ex As Exception
            ShowWarning(ex.Message)
        End Try
    End Sub

#Region "Warnings, totals and the sale's lines"

    ''' <summary>Shows a message in the warning bar; Timer1 blinks its pictures until the next key or button clears it.</summary>
    Private Sub ShowWarning(ByVal message As String)
        lblWarning.Text = message
        tlpWarnings.Visible = True
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Hides the warning bar and stops the blinking.
    ''' </summary>
    Private Sub CancelWarning()
        Timer1.Enabled = False
        tlpWarnings.Visible = False
    End Sub

    ''' <summary>
    ''' This stops the same Timer1 that ShowWarning starts, so clearing either bar stops the
    ''' blinking.
    ''' </summary>
    Private Sub CancelCancellableWarning()
        Timer1.Enabled = False
        tlpCancellableWarnings.Visible = False
    End Sub

    ''' <summary>While a warning shows, Timer1 runs and its warning pictures blink on each tick.</summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' All four pictures take their new state from imgWarning, so they blink together.
        Dim show As Boolean = Not imgWarning.Visible
        imgWarning.Visible = show
        imgWarning2.Visible = show
        imgWarning3.Visible = show
        imgWarning4.Visible = show
    End Sub

    ''' <summary>The change stays on the pole until this single-shot timer puts the welcome text back.</summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        Timer2.Enabled = False
        Globals.gPole.DisplayWelcome()
    End Sub

    ''' <summary>The sale's total including VAT; 0 while no order is open.</summary>
    Private Function GetCurrentTotal() As Decimal
        If OrderNo = 0 Then Return 0D
        Return IXTETOR.Orders.Total(OrderNo, Nothing)
    End Function

    ''' <summary>Shows the amount due; the discount, deposit and full total show only when the sale has them.</summary>
    Private Sub RefreshTotals()
        Dim total As Decimal = GetCurrentTotal()
        ' The amount due is the total less any deposit: a 120.00 sale with a 20.00 deposit shows
        ' 100.00 due and 120.00 as the full total. Setting the label back to Total Due in lime
        ' also undoes the yellow Change display that TakePayment leaves.
        Dim deposit As Decimal = If(OrderNo = 0, 0D, IXTETOR.Orders.Deposit(OrderNo, Nothing))
        Dim discount As Decimal = If(OrderNo = 0, 0D, IXTETOR.Orders.Discount(OrderNo, Nothing))

        lblTotalLabel.Text = "Total Due"
        lblTotalLabel.ForeColor = Color.Lime
        lblTotal.ForeColor = Color.Lime
        lblTotal.Text = Format(total - deposit, "0.00")

        lblDiscount.Text = Format(discount, "0.00")
        lblDiscount.Visible = discount <> 0
        lblDiscountLabel.Visible = discount <> 0

        lblDeposit.Text = Format(deposit, "0.00")
        lblTotalWithDeposit.Text = Format(total, "0.00")
        lblDeposit.Visible = deposit <> 0
        lblDepositLabel.Visible = deposit <> 0
        lblTotalWithDeposit.Visible = deposit <> 0
        lblTotalWithDepositLabel.Visible = deposit <> 0
    End Sub

    Private Sub RefreshOrderNumber()
        lblOrderNumber.Text = If(OrderNo = 0, String.Empty, "Order No. " & OrderNo)
    End Sub

    ''' <summary>Shows the sale's customer; a trade account's sale is priced at trade margins.</summary>
    Private Sub RefreshCustomer()
        ' Both 0 and the -999 no-customer value count as no customer and end trade pricing.
        If CustNo <= 0 Then
            lblCustomerName.Text = String.Empty
            _TradeMode = False
            Exit Sub
        End If
        Dim customer As IXTETOR.db.Customer = IXTETOR.Customers.Customer(CustNo, Nothing)
        ' A null TradeAccount counts as not trade.
        _TradeMode = If(customer.TradeAccount, False)
        lblCustomerName.Text = "Customer: " & IXTETOR.Customers.FormatCustomerName(customer)
    End Sub

    ''' <summary>Clears the till for the next sale.</summary>
    Private Sub ClearDownOrder()
        ' The fields are reset before RefreshOrderItems and RefreshCustomer run, so those see
        ' OrderNo 0 and CustNo -999 and empty the list, totals, order number and customer name.
        CancelCancellableWarning()
        OrderNo = 0
        CustNo = -999
        _TradeMode = False
        _OrderHasBeenComitted = False
        OriginalOrderTotal = 0D
        OriginalList.Clear()
        TextBox1.Text = String.Empty
        RefreshOrderItems()
        RefreshCustomer()
        Try
            Globals.gPole.DisplayWelcome()
        Catch
        End Try
        ' Print stays usable only while a receipt from an earlier sale is held.
        If gReceipt Is Nothing Then btnPrint.Enabled = False
    End Sub

    ''' <summary>The list keeps its own colours for the selected row, so the selection shows while the stock code box has focus.</summary>
    Private Sub SetSelected(ByVal item As ListViewItem)
        item.BackColor = SystemColors.Highlight
        item.ForeColor = SystemColors.HighlightText
    End Sub

    ''' <summary>Puts a row back in the list's colours; a returned line (negative quantity) stays red.</summary>
    Private Sub SetUnSelected(ByVal item As ListViewItem)
        item.BackColor = ListView1.BackColor
        item.ForeColor = If(item.SubItems.Count > 2 AndAlso Val(item.SubItems(2).Text) < 0, Color.Red, ListView1.ForeColor)
    End Sub

    ''' <summary>Colours the selected row and shows its comments in the notes box.</summary>
    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged
        Try
            ' Every row is recoloured, so rows that are no longer selected lose the colours kept
            ' by Up, Down or a refresh.
            For Each item As ListViewItem In ListView1.Items
                If item.Selected Then SetSelected(item) Else SetUnSelected(item)
            Next
            If ListView1.SelectedItems.Count = 0 Then
                TextBox1.Text = String.Empty
            Else
                ' The notes box shows the first selected line's comments, read by its
                ' OrderDetailsId.
                TextBox1.Text = IXTETOR.Orders.OrderDetails.Comments(CInt(ListView1.SelectedItems(0).Tag), Nothing)
            End If
        Catch ex As Exception
            ShowWarning(ex.Message)
        End Try
    End Sub

    ''' <summary>With focus the list draws its own selection, so the selected row loses the kept colours.</summary>
    Private Sub ListView1_GotFocus(sender As Object, e As EventArgs) Handles ListView1.GotFocus
        For Each item As ListViewItem In ListView1.SelectedItems
            SetUnSelected(item)
        Next
    End Sub

    ''' <summary>Without focus the list hides its selection, so the selected row keeps its colours.</summary>
    Private Sub ListView1_LostFocus(sender As Object, e As EventArgs) Handles ListView1.LostFocus
        For Each item As ListViewItem In ListView1.SelectedItems
            SetSelected(item)
        Next
    End Sub

    ''' <summary>The description column takes the list's spare width, so the quantity and price columns stay under their headings, which keep to the right.</summary>
    Private Sub frmPOSMain_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Resize can be raised while the designer code sets the form size, before the list and its
        ' five columns exist. For example, a 700-wide client area with other columns of 80, 60, 80
        ' and 90 gives the description 390; a remainder of zero or less leaves it unchanged.
        If ListView1 Is Nothing OrElse ListView1.Columns.Count < 5 Then Exit Sub
        Dim others As Integer = ListView1.Columns(0).Width + ListView1.Columns(2).Width + ListView1.Columns(3).Width + ListView1.Columns(4).Width
        If ListView1.ClientSize.Width - others > 0 Then ListView1.Columns(1).Width = ListView1.ClientSize.Width - others
    End Sub

#End Region

#Region "Till operations"

    ''' <summary>
    ''' Shows the float entry form modally and disposes it; its result is not used.
    ''' </summary>
    Private Sub ShowFloat()
        Dim mFrm As New frmPOSEnterFloat()
        mFrm.ShowDialog()
        mFrm.Dispose()
    End Sub

    ''' <summary>Edits the selected line's comments and serial number (the line's Spare).</summary>
    Private Sub EditNotes()
        Try
            If ListView1.Items.Count = 0 Then
                ShowWarning("No items in order")
                Exit Sub
            End If
            If ListView1.SelectedItems.Count = 0 Then
                ShowWarning("No item selected")
                Exit Sub
            End If

            ' The editor's result is not checked, so whatever NoteText and Spare hold when it
            ' closes is written back to the line and shown in the notes box.
            Dim orderDetailsId As Integer = CInt(ListView1.SelectedItems(0).Tag)
            Dim mFrm As New frmPOSNoteEditor
            mFrm.NoteText = IXTETOR.Orders.OrderDetails.Comments(orderDetailsId, Nothing)
            mFrm.Spare = IXTETOR.Orders.OrderDetails.Spare(orderDetailsId, Nothing)
            mFrm.ShowDialog()

            IXTETOR.Orders.OrderDetails.UpdateComments(orderDetailsId, mFrm.NoteText, Nothing)
            IXTETOR.Orders.OrderDetails.UpdateSpare(orderDetailsId, mFrm.Spare, Nothing)
            TextBox1.Text = mFrm.NoteText
            mFrm.Dispose()

            RefreshOrderItems()
        Catch ex As Exception
            ShowWarning(ex.Message)
        End Try
    End Sub

    ''' <summary>Sets the sale's customer; an open order takes the customer, its payment terms and its price band.</summary>
    Private Sub PickCustomer()
        Try
            Dim mFrm As New frmPickCustomer()
            ' The current customer is preselected in the picker when there is one.
            If CustNo > 0 Then mFrm.CustomerId = CustNo
            Dim res As DialogResult = mFrm.ShowDialog
            If res = DialogResult.OK Then
                ' RefreshCustomer sets _TradeMode from the new customer before ChangePriceBand
                ' reprices the lines with it. With no order yet, only CustNo changes, and AddItem
                ' applies it when the order is created.
                CustNo = mFrm.CustomerId
                RefreshCustomer()
                If OrderNo > 0 Then
                    IXTETOR.Orders.UpdateCustomerId(OrderNo, CustNo, Nothing)
                    IXTETOR.Orders.UseDefaultPaymentTerms(OrderNo, Nothing)
                    IXTETOR.Orders.OrderDetails.ChangePriceBand(OrderNo, _TradeMode, Nothing)
                    SetCustomerRelationshipToActiveByCustomerId()
                    RefreshOrderItems()
                End If
            End If
            If res = DialogResult.Abort Then
                ShowWarning("Customer could not be found - please pick another customer")
            End If
            mFrm.Dispose()
        Catch ex As Exception
            ShowWarning(ex.Message)
        End Try
    End Sub

    ''' <summary>Reprices the selected line; users without the discount permission need another user to authorise it.</summary>
    Private Sub DoDiscounts()
        Try
            ' Both an open order with rows and a selected row are needed.
            If OrderNo = 0 OrElse ListView1.Items.Count = 0 Then
                ShowWarning("No order has been loaded, or no items in order.")
                Exit Sub
            End If
            If ListView1.SelectedItems.Count = 0 Then
                ShowWarning("No item selected")
                Exit Sub
            End If

            ' Without the discount permission, another user must authorise through
            ' frmGetAuthorisedUser; any result other than OK leaves the line unchanged.
            Dim permissionGranted As Boolean = IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_USER_GIVE_POS_DISCOUNTS")
            If Not permissionGranted Then
                Dim fPass As New frmGetAuthorisedUser
                fPass.Permission = "ALLOW_USER_GIVE_POS_DISCOUNTS"
                fPass.DescriptionOfAction = "give discounts"
                permissionGranted = fPass.ShowDialog = DialogResult.OK
            End If
            If Not permissionGranted Then Exit Sub

            ' The form is filled from the displayed row: the line id from Tag, then the
            ' description, quantity, unit price and line total from columns 1 to 4, parsed back
            ' from their 0.00 text. Only the new unit price is written back on OK.
            Dim line As ListViewItem = ListView1.SelectedItems(0)
            Dim mFrm As New frmDiscounts
            mFrm.LineItemId = CInt(line.Tag)
            mFrm.ItemDescription = line.SubItems(1).Text
            mFrm.LineQuantity = CInt(line.SubItems(2).Text)
            mFrm.SellPrice = CDec(line.SubItems(3).Text)
            mFrm.SaleTotal = CDec(line.SubItems(4).Text)
            ' The form works in prices including VAT, as the line's own price is stored.
            If mFrm.ShowDialog = DialogResult.OK Then
                IXTETOR.Orders.OrderDetails.UpdateLineItemPrice(CInt(line.Tag), mFrm.SellPrice, Nothing)
            End If
            mFrm.Dispose()
            RefreshOrderItems()
        Catch ex As Exception
            ShowWarning(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' With a sale open, keeps it (its lines are already saved) and clears the till; with none,
    ''' asks for a saved order's number and loads it.
    ''' </summary>
    Private Sub LoadSaveOrder()
        Try
            ' The sale's lines are already stored, so keeping it only needs the till cleared.
            If OrderNo > 0 Then
                ClearDownOrder()
                Exit Sub
            End If

            Dim loadNo As Integer
            ' A cancelled or non-numeric entry fails to parse, and nothing is loaded.
            If Not Integer.TryParse(InputBox("Order number to load:", "Load Order"), loadNo) Then Exit Sub
            If IXTETOR.Orders.Order(loadNo, Nothing) Is Nothing Then
                ShowWarning("Order not found")
                Exit Sub
            End If

            POSUpdateTotal(loadNo)
            ' OriginalOrderTotal is read through OrderNo, so it is the total of the order open
            ' after POSUpdateTotal; TakePayment later hands it to frmPayment.
            OriginalOrderTotal = GetCurrentTotal()
            CheckForAllocatableStock()
            ValidateOrderStockLevels()
        Catch ex As Exception
            ShowWarning(ex.Message)
        End Try
    End Sub

    ''' <summary>Takes payment for the sale less any deposit; a paid sale clears the till and shows the change.</summary>
    Private Sub TakePayment()
        Try
            If OrderNo = 0 Then
                ShowWarning("No order loaded")
                Exit Sub
            End If
            If ListView1.Items.Count = 0 Then
                ShowWarning("Make sure there are products on this order before taking payment")
                Exit Sub
            End If

            ' The payment form gets the amount due after the deposit, e.g. 80.00 for a 100.00 sale
            ' with a 20.00 deposit. It also gets the deposit, the order, the customer (0 when
            ' none) and the total recorded at load time.
            Dim total As Decimal = GetCurrentTotal()
            Dim deposit As Decimal = IXTETOR.Orders.Deposit(OrderNo, Nothing)
            Dim p As New frmPayment
            p.Total = total - deposit
            p.TotalDeposit = deposit
            p.OrderNo = OrderNo
            p.CustomerId = If(CustNo > 0, CustNo, 0)
            p.OriginalOrderTotal = OriginalOrderTotal

            ' A pole display failure does not stop the payment.
            Try
                Globals.gPole.WriteAmountAndTotalDue(total, total - deposit)
            Catch
            End Try

            If p.ShowDialog() = DialogResult.OK Then
                SetCustomerRelationshipToActiveByCustomerId()
                ' The change is written after ClearDownOrder, because the clear down refreshes the
                ' totals and would put Total Due back over it.
                ClearDownOrder()

                lblTotal.Text = Format(p.ChangeAmount, "0.00")
                lblTotal.ForeColor = Color.Yellow
                lblTotalLabel.Text = "Change"
                lblTotalLabel.ForeColor = Color.Yellow

                Try
                    Globals.gPole.DisplayChange(p.ChangeAmount)
                    ' Timer2 later returns the pole to its welcome text; it is started only when
                    ' the pole accepted the change.
                    Timer2.Enabled = True
                Catch
                End Try
            End If
            p.Dispose()
        Catch ex As Exception
            ShowWarning(ex.Message)
        End Try
    End Sub

    ''' <summary>Moves the whole cashback balance to the account the card terminal's cashback is banked in.</summary>
    Private Sub DoCashBackTransfer()
        ' One transfer record groups the pair. The whole current balance leaves the cashback
        ' account and the same amount enters the configured destination account: a 35.00 balance
        ' gives MoneyOut 35.00 and MoneyIn 35.00. A zero balance still writes both rows.
        Dim t = IXTETOR.Payments.Transfers.Add("End of day cashback transfer.", DateTime.Now, Nothing)
        Dim cashBackAccount = IXTETOR.Config.Finance.CashBackAccountId
        Dim cashBackBalance = IXTETOR.Payments.Accounts.Balance(cashBackAccount, Nothing)

        ' Both rows carry the transfer's id in OurRef; the debit is recorded before the credit.
        IXTETOR.Payments.Add(New IXTETOR.db.Payment With {
            .PaymentDate = DateTime.Now, .PaymentAccountId = cashBackAccount, .TransactionRef = "",
            .PaymentMethodId = IXTETOR.Enums.Payment.PaymentMethodLookup.InternalAccountTransfer, .UserId = gCurrentUser.PelviriaUserId, .PaymentTypeId = IXTETOR.Enums.PaymentTypes.Transfer,
            .OurRef = t.PaymentTransfersId, .Comments = "End of day cashback transfer from cashback account.",
            .MoneyIn = 0, .MoneyOut = cashBackBalance}, Nothing)
        IXTETOR.Payments.Add(New IXTETOR.db.Payment With {
            .PaymentDate = DateTime.Now, .PaymentAccountId = IXTETOR.Config.Finance.PaymentSenseCashBackDestinationAccount, .TransactionRef = "",
            .PaymentMethodId = IXTETOR.Enums.Payment.PaymentMethodLookup.InternalAccountTransfer, .UserId = gCurrentUser.PelviriaUserId, .PaymentTypeId = IXTETOR.Enums.PaymentTypes.Transfer,
            .OurRef = t.PaymentTransfersId, .Comments = "End of day cashback transfer to current account.",
            .MoneyIn = cashBackBalance, .MoneyOut = 0}, Nothing)
    End Sub

    ''' <summary>Prints the card terminal's report on the receipt printer, pound signs in the receipt's currency character.</summary>
    Public Sub PrintCardReport(sender As Object)
        ' Storing the receipt in gReceipt also keeps Print enabled after a clear down, as
        ' ClearDownOrder disables it only when gReceipt is Nothing.
        gReceipt = New ReceiptPrinter()
        gReceipt.ReceiptType = ReceiptPrinter.ReceiptTypes.rtCardReceiptPlainText
        gReceipt.CardReceiptMerchantCopyText = CardTerminal.ReportText.Replace("£", Chr(IXTETOR.Config.EPOS.ReceiptCurrencyChar))
        gReceipt.Print(IXTETOR.Config.EPOS.ReceiptPrinterForcePreview, False)
    End Sub

    Private Sub pnButtons_MouseDown(sender As Object, e As MouseEventArgs) Handles pnButtons.MouseDown
        ' Records where the drag began and the scroll offset at that moment; pnButtons_MouseMove
        ' uses both.
        PanStartPoint = New Point(e.X, e.Y)
        ScrollStartPoint = pnButtons.AutoScrollPosition
    End Sub

    ''' <summary>Dragging the button strip scrolls it; the drag flag makes the buttons ignore the press that began it.</summary>
    Private Sub pnButtons_MouseMove(sender As Object, e As MouseEventArgs) Handles pnButtons.MouseMove
        If e.Button <> MouseButtons.Left Then Exit Sub
        ' Example: pressed at X 200 with the strip scrolled to -100, moving to X 150 gives a delta
        ' of 50 and a new offset of 50 + 100 = 150, so the strip follows the pointer; the vertical
        ' offset is kept.
        Dim newDeltaX As Integer = PanStartPoint.X - e.X
        If newDeltaX = 0 Then Exit Sub
        ' AutoScrollPosition reads back negative but is set with positive offsets.
        pnButtons.AutoScrollPosition = New Point(newDeltaX - ScrollStartPoint.X, -ScrollStartPoint.Y)
        PanelDragged = True
        ' Each scroll button is enabled only while the strip can still move that way: left when it
        ' is not at its start, right while the content runs past the visible width.
        btnScrollLeft.Enabled = pnButtons.AutoScrollPosition.X <> 0
        btnScrollRight.Enabled = pnButtons.DisplayRectangle.Right <> pnButtons.ClientRectangle.Width
    End Sub

#End Region

#Region "Till buttons"

    Private Sub btnTotal_Click(sender As Object, e As EventArgs) Handles btnTotal.Click
        ' As with every till button, a press that ends a strip drag is ignored.
        If PanelDragged Then Exit Sub
        CancelWarning()
        TakePayment()
    End Sub

    Private Sub btnLoadSaveOrder_Click(sender As Object, e As EventArgs) Handles btnLoadSaveOrder.Click
        If PanelDragged Then Exit Sub
        ' The sale counts as committed before it is kept or another is loaded.
        _OrderHasBeenComitted = True
        ' Any warning showing from the previous step is cleared before the order is kept or
        ' loaded.
        CancelWarning()
        LoadSaveOrder()
    End Sub

    Private Sub btnCustomer_Click(sender As Object, e As EventArgs) Handles btnCustomer.Click
        If PanelDragged Then Exit Sub
        CancelWarning()
        PickCustomer()
    End Sub

    Private Sub btnEditNotes_Click(sender As Object, e As EventArgs) Handles btnEditNotes.Click
        If PanelDragged Then Exit Sub
        CancelWarning()
        EditNotes()
    End Sub

    Private Sub btnModifyOrder_Click(sender As Object, e As EventArgs) Handles btnModifyOrder.Click
        If PanelDragged Then Exit Sub
        CancelWarning()
        DoDiscounts()
    End Sub

    Private Sub btnRefund_Click(sender As Object, e As EventArgs) Handles btnRefund.Click
        If PanelDragged Then Exit Sub
        CancelWarning()
        DoReturn()
    End Sub

    ''' <summary>The Enter button adds the typed stock code, as the Enter key does.</summary>
    Private Sub btnEnter_MouseDown(sender As Object, e As MouseEventArgs) Handles btnEnter.MouseDown
        ' It runs on MouseDown, so the code is added before TillButton_MouseUp moves focus back to
        ' the stock code box.
        If PanelDragged Then Exit Sub
        CancelWarning()
        If txtSku.Text = String.Empty Then Exit Sub
        AddItem(txtSku.Text)
        txtSku.Clear()
        RefreshOrderItems()
    End Sub

    ''' <summary>Each button hands focus back to the stock code box, so the next typed or scanned code lands there.</summary>
    Private Sub TillButton_MouseUp(sender As Object, e As MouseEventArgs) _
        Handles btnCustomer.MouseUp, btnEditNotes.MouseUp, btnEnter.MouseUp, btnLoadSaveOrder.MouseUp,
                btnModifyOrder.MouseUp, btnRefund.MouseUp, btnSearch.MouseUp, btnTotal.MouseUp
        txtSku.Focus()
    End Sub

#End Region

End Class
