' Sets up the POS main form, runs the end-of-day zero-till flow, checks stock before an item is
' added, and shows a warning banner that can be reopened. Load scales the item list and header
' labels to gScreenScaling. Shown fetches the till account, its balance, the clock setting and the
' order total in background tasks while the UI is prepared, then maximises the form and asks for a
' float when the balance is zero. ShowCancellableWarning saves its message in form fields, and the
' link-click handler reads those fields to show the message again.
Imports Pelviria.PaymentSense

Partial Public Class frmPOSMain
   Inherits System.Windows.Forms.Form

   Public Class LineItem
      Public SKU As Integer
      Public Qty As Integer
   End Class

   Private Sub hlCancellableWarning_LinkClicked(sender As System.Object, e As LinkLabelLinkClickedEventArgs) Handles hlCancellableWarning.LinkClicked
    ' Shows the last warning again from the fields saved by ShowCancellableWarning, with only an
    ' OK button, no dialogue id, don't-show-again off and printing on. The question phrase is not
    ' replayed because it was never stored.
    Globals.PelviriaDlg.Show(_MsgText, _MsgCaption, MessageBoxButtons.OK, _MsgIcon, String.Empty, False, True, _MsgHidementWarningMessage, "")
   End Sub

   Private Sub frmPOSMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      ' Base pixel widths are multiplied by the scaling factor, so at 2.0 the description column
      ' is 1080 wide.
      ListView1.Columns(0).Width = 105 * gScreenScaling
      ListView1.Columns(1).Width = 540 * gScreenScaling
      ListView1.Columns(2).Width = 60 * gScreenScaling
      ListView1.Columns(3).Width = 130 * gScreenScaling
      ListView1.Columns(4).Width = 135 * gScreenScaling

      ' There are two bands. Above 1.25 the larger offsets apply, for example 70 px right for
      ' lblQty at 2.0. From just above 1 up to 1.25 the smaller offsets apply. At 1 or below the
      ' labels stay where they are.
      If gScreenScaling > 1 Then
         If gScreenScaling > 1.25 Then
            lblQty.Left += gScreenScaling * 35         ' Adjust position of labels to avoid sprawling icons on menu bar 
            lblPriceEach.Left += gScreenScaling * 35
            lblDescriptionColumnHeading.Left -= gScreenScaling * 10
            lblTotalColumnHeading.Left += gScreenScaling * 20
         Else
            lblQty.Left += gScreenScaling * 8         ' Adjust position of labels to avoid sprawling icons on menu bar 
            lblPriceEach.Left += gScreenScaling * 10
            lblDescriptionColumnHeading.Left -= gScreenScaling * 4
            lblTotalColumnHeading.Left += gScreenScaling * 10
         End If
      End If
   End Sub

   Private Async Sub frmPOSMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
      Try
         Me.Cursor = Cursors.WaitCursor

         Dim aTillDestinationAccountId As Integer
         Dim tillBackingAccountBalance As Decimal
         Dim showTime As Boolean

         ' This is awaited on its own because the balance lookup below needs the account id.
         Await Task.Run(Sub() aTillDestinationAccountId = IXTETOR.Payments.Accounts.TillDestinationAccountId(My.Computer.Name, Nothing).Value)

         ' These lookups run in parallel and write captured locals and OriginalOrderTotal. Those
         ' values are only read after the WhenAll below.
         Dim tasks As New List(Of Task)
         tasks.Add(Task.Run(Sub() tillBackingAccountBalance = IXTETOR.Payments.Accounts.Balance(aTillDestinationAccountId, Nothing)))
         tasks.Add(Task.Run(Sub() showTime = IXTETOR.Config.EPOS.ShowClock))
         tasks.Add(Task.Run(Sub() OriginalOrderTotal = IXTETOR.Orders.Total(OrderNo, Nothing)))

         ' The UI setup from here on runs on the UI thread while the lookups are still in flight.
         ActiveControl = txtSku    ' Set focus
         Dim sLogoFileName As String
         ' A missing logo is reported but does not stop startup, because it has its own Try.
         Try
            sLogoFileName = Application.StartupPath & "\images\EPOSLogo.jpg"
            PictureBox1.Load(sLogoFileName)
         Catch ex As Exception
            MessageBox.Show("Could not load EPOS logo image from " & sLogoFileName, "Non Fatal Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
         End Try

         btnPrint.Enabled = False
         WireUpButtonPanelScrollHandlers()
         ' The resize handler is called directly so the button panel is laid out once before any
         ' real resize.
         pnButtons_Resize(Me, Nothing)

         ' If a lookup failed, this rethrows into the outer Catch, which skips the clock,
         ' maximising and the float prompt.
         Await Task.WhenAll(tasks)

         lblClock.Visible = showTime

         Me.WindowState = FormWindowState.Maximized

         ' A zero balance on the till's account is the case in which the float dialog is shown.
         If tillBackingAccountBalance = 0 Then
            ShowFloat()
         End If
      Catch ex As Exception
         MsgBox(ex.Message)
      Finally
         ' These always run, so the wait cursor is cleared on success and on error.
         Me.UseWaitCursor = False
         Me.Cursor = Cursors.Default
      End Try

   End Sub

   '////////////////////////////////////////////////////////////////////////////////////////////////////////////
   Private Async Function ZeroTill() As Task

      Try
         Dim CashierCanRunZReport As Boolean = False
         ' The cashier's own permission is enough. Otherwise another user holding the permission
         ' must authorise, and the dialog must return OK.
         If IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_END_OF_DAY_REPORT") Then
            CashierCanRunZReport = True
         Else
            Dim dlg As New frmGetAuthorisedUser
            dlg.Permission = "ALLOW_ACCESS_END_OF_DAY_REPORT"
            dlg.DescriptionOfAction = "access the End of Day (Z) Report"
            CashierCanRunZReport = (dlg.ShowDialog() = DialogResult.OK)
         End If

         ' When neither check passes, the method ends without any message.
         If CashierCanRunZReport Then
            If IXTETOR.Config.Finance.PaymentSenseEnabled Then

               Try
                  Me.Cursor = Cursors.WaitCursor

                  ' Each run builds a new terminal and attaches PrintCardReport to that instance,
                  ' so the report output goes through that handler.
                  Me.CardTerminal = New Terminal(IXTETOR.Config.Finance.PaymentSenseHostAddress, IXTETOR.Config.Finance.PaymentSenseAPIKey)
                  AddHandler Me.CardTerminal.OnPrintCardReport, AddressOf PrintCardReport

                  Await Me.CardTerminal.GetReport(IXTETOR.Config.Finance.PaymentSenseTerminalId, Common.Reports.ReportTypes.EndOfDay)

               Catch ex As Common.Exceptions.PaymentSenseException
                  Dim dlgError As New UI.ErrorMessage(ex, IXTETOR.Config.Finance.PaymentSenseTerminalId)
                  dlgError.ShowDialog()

                  Exit Function
               Catch ex As Exception
                  MessageBox.Show(Me, "Could not run Payment Sense End of Day reports." & vbCrLf & vbCrLf & ex.Message, "Could Not Run End of Day Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
                  Exit Function
               Finally
                  ' Put pointer back to arrow
                  Me.Cursor = Cursors.Default
               End Try

               ' This is reached only after the end-of-day report call completed without an
               ' exception.
               Me.DoCashBackTransfer()

            End If

            ' The zero-till dialog runs whether or not card payments are enabled. OK closes this
            ' form.
            Dim dlg1 As New frmPOSZeroTill
            Dim aResult As DialogResult = dlg1.ShowDialog()
            If aResult = Windows.Forms.DialogResult.OK Then
               Me.Close()
            End If
         End If
      Catch ex As Exception
         MessageBox.Show("Could not zero till." & vbCrLf & vbCrLf & ex.Message, "Zero Till Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
      End Try

   End Function

   ''' <summary>
   ''' Returns an empty string when stock control is off or free stock covers the new unit.
   ''' Otherwise it returns a message explaining the shortfall.
   ''' </summary>
   Function GetAddItemStockError(ByVal SKU As Integer) As String
      If Not IXTETOR.Products.StockControlEnabled(SKU, Nothing) Then
         Return String.Empty
      End If

      Dim errorText As String = String.Empty

      ' Find total quantity of this item already added to the order
      Dim cumQty As Integer = 0
      Dim allocQty As Integer = 0           ' How many of items already added to the order have already been allocated stock

      ' First pass over lines with this SKU, each line's Tag identifying it. For lines of qty 3 (2
      ' allocated) and qty 1 (0 allocated), allocQty is 2 and cumQty is 2.
      For Each lvi As ListViewItem In ListView1.Items
         ' The list stores the SKU as text, so it is converted before comparing.
         If CDbl(lvi.Text) = SKU Then    ' LV contains strings
            Dim qtyAllocated As Integer = IXTETOR.Products.StockControl.AllocatedStockLevel(SKU, CInt(lvi.Tag), Nothing)
            allocQty += qtyAllocated
            cumQty += CInt(lvi.SubItems(2).Text) - qtyAllocated
         End If
      Next

      cumQty += 1             ' Allow for the item about to be added
      Dim freeStock As Integer = IXTETOR.Products.StockControl.FreeStockLevel(SKU, Nothing)       ' Includes QtyAllocated
      ' Continuing the example, cumQty is 3 after the new unit, so a free stock of 3 or more means
      ' no error.
      If freeStock >= cumQty Then
         Return String.Empty
      End If

      ' We're about to add stock that is not FreeStock; either they're duplicating rather than adding, or another user/process has reserved other quantities 
      Dim stkLevel As Integer = IXTETOR.Products.StockLevel(SKU, Nothing)   ' Includes QtyAllocated
      Dim orderQty As Integer = 0

      ' Second pass. Unlike the first, it counts whole line quantities, including allocated units.
      For Each lvi As ListViewItem In ListView1.Items
         If CDbl(lvi.Text) = SKU Then    ' LV contains strings
            orderQty += CInt((lvi.SubItems(2).Text))
         End If
      Next

      orderQty += 1             ' This line is about to be added
      ' This is how far the order exceeds total stock, floored at zero. Stock 4 and order 5 give
      ' 1.
      Dim backOrder As Integer = (stkLevel - orderQty) * -1       ' BackOrder = negative StockLevel
      If backOrder < 0 Then backOrder = 0
      ' Units taken from stock reserved elsewhere, after removing the back order, free stock and
      ' this order's own allocations. With 5 ordered, a back order of 1, free stock of 2 and 1
      ' allocated, the result is 1.
      Dim allocQtyEmployed As Integer = orderQty - backOrder - freeStock - allocQty
      Dim DescriptionOfCurrentLine As String = IXTETOR.Products.Description(SKU, Nothing)

      ' There are three messages: reserved and short, reserved only, and short only, which also
      ' covers allocQtyEmployed of zero or less.
      If (allocQtyEmployed > 0) And backOrder > 0 Then
         errorText &= "You are adding product " & SKU & " - '" & DescriptionOfCurrentLine &
                   "' to this order, however it has been reserved for another customer, and "

         If stkLevel = 0 Then
            errorText &= "none are showing as in stock, please stock check this product." & vbCrLf
         Else
            ' The verb is picked to agree with the stock count.
            errorText &= "only " & stkLevel & IIf(stkLevel = 1, " is", " are") & " showing as in stock, " &
                   "please stock check this product." & vbCrLf
         End If
      ElseIf allocQtyEmployed > 0 Then
         errorText &= "You are adding product " & SKU & " - '" & DescriptionOfCurrentLine &
                "' to this order, however it has been reserved for another customer." & vbCrLf
      Else
         errorText &= "You are adding product " & SKU & " - '" & DescriptionOfCurrentLine &
                "' to this order, however "
         If stkLevel = 0 Then
            errorText &= "none are showing as in stock, please stock check this product." & vbCrLf
         Else
            errorText &= "only " & stkLevel & IIf(stkLevel = 1, " is", " are") & " showing as in stock, " &
                   "please stock check this product." & vbCrLf
         End If
      End If

      Return errorText
   End Function

   Private Function ShowCancellableWarning(text As String, caption As String, buttons As MessageBoxButtons,
                                icon As MessageBoxIcon, DialogueId As String,
                                AllowDontShowAgain As Boolean, AllowPrintText As Boolean,
                                WarningLinkText As String,
                                DialogueQuestionPhrase As String,
                                SuppressDialogue As Boolean,
                                HidementWarningMessage As String) As DialogResult
      ' These fields keep the message for hlCancellableWarning_LinkClicked.
      _MsgText = text
      _MsgCaption = caption
      _MsgButtons = buttons
      _MsgIcon = icon
      _MsgDialogueId = DialogueId
      _MsgAllowDontShowAgain = AllowDontShowAgain
      _MsgAllowPrintText = AllowPrintText
      _MsgHidementWarningMessage = HidementWarningMessage

      hlCancellableWarning.Text = WarningLinkText
      tlpCancellableWarnings.Visible = True
      Timer1.Enabled = True

      ' When suppressed, only the banner appears and the function returns the default
      ' DialogResult, which is None.
      If Not SuppressDialogue Then
         ' The question phrase is added after a blank line only when it is non-empty.
         Return Globals.PelviriaDlg.Show(text & IIf(String.IsNullOrEmpty(DialogueQuestionPhrase), String.Empty, vbCrLf & vbCrLf & DialogueQuestionPhrase),
                                       caption,
                                       buttons,
                                       icon,
                                       DialogueId,
                                       AllowDontShowAgain,
                                       AllowPrintText,
                                       HidementWarningMessage,
                                       "")
      End If
   End Function

End Class
