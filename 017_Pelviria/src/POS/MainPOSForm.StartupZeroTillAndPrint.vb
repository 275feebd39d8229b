' Runs the till form's startup, its zero till (Z report) action, receipt printing and its close.
' On load it restores the saved order items panel width and shows the classic layout. On Shown it
' reads the clock setting and this computer's float on background tasks while the logo and button
' panels are set up, then awaits both before it maximises, switches to product buttons if the
' options ask for them, and asks for a float when the float is zero. Zeroing checks the end of day
' permission or asks for an authorised user, can pull a card terminal end of day report, then
' shows the zero till form and closes the till if it is confirmed. Printing saves the loaded order
' and shows the print options, or offers to reprint the last receipt when no order is loaded.
Namespace POS
Partial Public Class MainPOSForm
    Inherits System.Windows.Forms.Form

    Private Sub MainPosForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The touch layout's order items width saved when the till last closed.
        If My.Settings.PosTouchOrderDetailsPanelWidth > 0 Then
            ' A setting of zero or less means no width was saved, so the designer width stays.
            OrderItemsElementHost.Width = My.Settings.PosTouchOrderDetailsPanelWidth
        End If
        ' The till opens on the classic layout; Shown switches to the touch buttons when the
        ' options ask for them.
        ChangeClassicPosPanelVisibility(True)
    End Sub

    Private Sub MainPosForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' Errors are ignored so that clearing the sale or the pole display cannot stop the till
        ' from closing.
        Try
            ClearDownOrder()
            Globals.gPole.DisplayWelcome()
        Catch ex As Exception
        End Try
    End Sub

    Private Async Sub MainPosForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            Dim showClock As Boolean
            Dim nLastFloatAmount As Decimal

            Cursor = Windows.Forms.Cursors.WaitCursor

            ' These lookups run alongside each other and the UI setup below.
            Dim tasks As New List(Of Task)

            ' Both lambdas write to captured locals that are read only after Task.WhenAll below,
            ' so the UI thread never reads them before they are set.
            tasks.Add(Task.Run(Sub() showClock = IXTETOR.Config.EPOS.ShowClock))
            tasks.Add(Task.Run(Sub() nLastFloatAmount = IXTETOR.Payments.Accounts.Float(My.Computer.Name, Nothing)))

            ActiveControl = txtSku

            ' Become pretty

            Dim strPath As String = String.Empty
            Try
                strPath = Application.StartupPath & "\images\EPOSLogo.jpg"
                PictureBox1.Load(strPath)
            Catch ex As Exception
                ' The error box is skipped while a debugger is attached; either way a missing logo
                ' leaves the form usable.
                If Not Debugger.IsAttached Then
                    MessageBox.Show("Could not load EPOS logo image from " & strPath, "Non Fatal Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End Try

            btnPrint.Enabled = False
            WireUpButtonPanelScrollHandlers()

            ' Runs the button panel's resize handling once by hand, with Nothing for the event
            ' args, so the buttons are laid out before any real resize event.
            pnButtons_Resize(Me, Nothing)

            '********************************************** Wait for Tasks
            Await Task.WhenAll(tasks)
            '*************************************************
            lblClock.Visible = showClock
            WindowState = FormWindowState.Maximized

            If IXTETOR.Config.EPOS.ShowProductButtons Then
                ChangeClassicPosPanelVisibility(False)
            End If

            ' A float of zero for this computer's name brings up float entry as soon as the till
            ' is shown.
            If nLastFloatAmount = 0 Then
                ShowFloat()
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            UseWaitCursor = False
            Cursor = Windows.Forms.Cursors.Default
        End Try
    End Sub

    Private Async Sub ZeroButton_Click(sender As Object, e As EventArgs) Handles btnZero.Click
        ' Clicks are ignored while PanelDragged is set.
        If Not PanelDragged Then

            CancelWarning()

            ' OpenTill runs before the permission check in ZeroTill, so it happens even when
            ' authorisation is later refused.
            OpenTill()
            Await ZeroTill()
        End If
    End Sub

    Private Async Function ZeroTill() As Task
        Try

            'First check if this user is allowed to access end of day reports.
            'If not ask them
            Dim allowed As Boolean = IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_END_OF_DAY_REPORT")
            If Not allowed Then
                Dim frm As New frmGetAuthorisedUser With {
                    .Permission = "ALLOW_ACCESS_END_OF_DAY_REPORT",
                    .DescriptionOfAction = "access the End of Day (Z) Report"
                    }
                Dim dri = frm.ShowDialog()
                ' Only OK from the authorisation dialog counts; any other result leaves allowed
                ' False and nothing further runs.
                allowed = (dri = DialogResult.OK)
            End If
            'If finally they are (if this user became authorised) then run the reports
            If allowed Then

                If IXTETOR.Config.Finance.PaymentSenseEnabled Then
                    Try
                        Cursor = Cursors.WaitCursor
                        Me._cardTerminal = New Pelviria.PaymentSense.Terminal(IXTETOR.Config.Finance.PaymentSenseHostAddress, IXTETOR.Config.Finance.PaymentSenseAPIKey)
                        ' The handler is attached before GetReport so that the report the terminal
                        ' returns goes to PrintCardReport.
                        AddHandler Me._cardTerminal.OnPrintCardReport, New Pelviria.PaymentSense.Terminal.PrintCardReport(AddressOf Me.PrintCardReport)

                        Await Me._cardTerminal.GetReport(IXTETOR.Config.Finance.PaymentSenseTerminalId, Pelviria.PaymentSense.Common.Reports.ReportTypes.EndOfDay)

                    Catch ex As Pelviria.PaymentSense.Common.Exceptions.PaymentSenseException
                        ' A terminal error shows its own dialog and ends the Z report here, so the
                        ' zero till form is never reached without the card report.
                        Dim error_ As New Pelviria.PaymentSense.UI.ErrorMessage(ex, IXTETOR.Config.Finance.PaymentSenseTerminalId)

                        error_.ShowDialog()

                        Exit Function

                    Catch ex As Exception
                        MessageBox.Show(Me, "Could not run Payment Sense End of Day reports." & vbCrLf & vbCrLf & ex.Message, "Could Not Run End of Day Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Function
                    Finally
                        ' Runs on success and on both early exits, so the wait cursor never stays
                        ' on.
                        Cursor = Cursors.Default
                    End Try

                    ' Get cashback if envelope(s) outstanding:
                    DoCashBackTransfer()
                End If

                Dim frmFXD As New frmPOSZeroTill
                If (frmFXD.ShowDialog = DialogResult.OK) Then
                    ' Closing the form raises FormClosed, which clears the order and resets the
                    ' pole display.
                    Close()
                End If

            End If
        Catch ex As Exception
            MessageBox.Show("Could not zero till." & vbCrLf & vbCrLf & ex.Message, "Zero Till Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Function
        End Try
    End Function


    Private Async Sub Print()
        Try
            CancelWarning()
            'First off check if an order is loaded
            If Not _posOrder.IsOrderLoaded Then
                'Perhaps they want to reprint the last receipt
                If gReceipt IsNot Nothing Then

                    ' Reprinting is offered only when no order is loaded and a previous receipt is
                    ' still held.
                    If MessageBox.Show("Would you like to re-print the last receipt?", _
                                       "Re-print last receipt?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then

                        If Not IXTETOR.Config.EPOS.ReceiptPrinterPresent Then
                            MessageBox.Show("Receipt printer not enabled", "Cannot re-print", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Else
                            gReceipt.Print(IXTETOR.Config.EPOS.ReceiptPrinterForcePreview, False)
                        End If
                    End If
                Else
                    ShowWarning("No order loaded")
                End If
                'nope so get out
                Exit Try
            End If

            Await Me.SaveOrderAsync()
            ' Read after the save, which gives a new sale its number.
            Dim orderNo As Integer = _posOrder.Order.DbOrder.OrderNo

            Dim frmOrderPrint As New frmPOSPrint With {
                .OrderNo = orderNo
            }

            ' The till receipt prints only when the dialog returns OK and its till receipt box is
            ' ticked.
            If frmOrderPrint.ShowDialog = DialogResult.OK AndAlso frmOrderPrint.cbPrintTillReceipt.Checked Then
                PrintReceipt(String.Empty, orderNo)
            End If

            ' A form shown with ShowDialog is not disposed when it closes, so it is released here.
            frmOrderPrint.Dispose()

        Catch ex As Exception
            ' Errors from saving or printing show as a till warning instead of a message box.
            ShowWarning(ex.Message)
            Exit Try
        End Try
    End Sub

End Class
End Namespace
