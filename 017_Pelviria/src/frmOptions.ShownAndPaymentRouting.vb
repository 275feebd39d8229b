' Handles three parts of the options form: editing and deleting computers in the payment-routing
' list, loading every settings section when the form is first shown, and fetching card terminal
' IDs from a PaymentSense server. The edit button and a double-click on the list both go through
' EditComputerAsync, which opens the edit dialog and then rebuilds the list unless the dialog was
' cancelled. While the Shown handler waits for its loaders, the tab control stays disabled, and
' _Initialised is set only once they have all finished or one has thrown.
Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

#Region "Payment Routing"

    Private Async Sub btnEditPaymentRouting_Click(sender As Object, e As EventArgs) Handles btnEditPaymentRouting.Click
        Await EditComputerAsync()
    End Sub

    ''' <summary>
    ''' Passes the ComputerId of the first selected item's Tag to the dialog; cancelling the dialog
    ''' skips the list refresh.
    ''' </summary>
    Private Async Function EditComputerAsync() As Task
        If lvPaymentRouting.SelectedItems.Count = 0 Then
            MessageBox.Show("No computer selected.", "Nothing Selected", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Function
        End If

        Using dlgEditComputer As New frmEditComputer With {.CreateReason = frmEditComputer.CreateReasons.crEdit, .ComputerId = DirectCast(lvPaymentRouting.SelectedItems(0).Tag, IXTETOR.db.Computer).ComputerId}
            If dlgEditComputer.ShowDialog() = DialogResult.Cancel Then
                Exit Function
            End If
        End Using

        ' Runs after the Using block has disposed the dialog, so the list is rebuilt from stored
        ' data, not from the dialog's state.
        Await PopulateFinanceComputerListView()
    End Function

    Private Async Sub btnDeletePaymentRouting_Click(sender As Object, e As EventArgs) Handles btnDeletePaymentRouting.Click
        If lvPaymentRouting.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select a computer you wish to delete.", "Nothing Selected", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If MessageBox.Show("Are you sure you want to delete the selected computer?", "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            Exit Sub
        End If

        Try
            Me.Cursor = Cursors.WaitCursor

            Dim objComputer As IXTETOR.db.Computer = DirectCast(lvPaymentRouting.SelectedItems(0).Tag, IXTETOR.db.Computer)
            ' The stored record is deleted before the list item and the Me.Computers entry are
            ' removed, so if Delete throws, both stay unchanged and the message is shown.
            IXTETOR.Computers.Delete(objComputer, ctx)
            lvPaymentRouting.Items.RemoveAt(lvPaymentRouting.SelectedItems(0).Index)
            Me.Computers.Remove(objComputer)

            ' The list is rebuilt even though the item was already removed by hand.
            Await PopulateFinanceComputerListView()
        Catch ex As Exception
            MessageBox.Show("Error deleting computer." & vbCrLf & vbCrLf & ex.Message)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Async Sub lvPaymentRouting_DoubleClick(sender As Object, e As EventArgs) Handles lvPaymentRouting.DoubleClick
        Await EditComputerAsync()
    End Sub

#End Region

#Region "Load Settings"

    Private Async Sub frmOptions_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            Me.Cursor = Cursors.WaitCursor
            tcMain.Enabled = False

            ' Each loader is started without being awaited, so they all run at once; permissions
            ' and the Products tab are applied while they are still pending.
            Dim tasks As New List(Of Task)
            tasks.Add(LoadSettingsSMTP())
            tasks.Add(LoadSettingsEPOS())
            tasks.Add(LoadSettingsEPOSReceiptAsync())
            tasks.Add(LoadSettingsProducts())
            tasks.Add(LoadsettingsPaymentTerms())
            tasks.Add(LoadsettingsPurchasing())
            ' This also loads the order types, default margins and loyalty points, once each.
            tasks.Add(LoadsettingsOrders())
            tasks.Add(LoadSettingsOrderStatuses())
            tasks.Add(LoadSettingsCustomersAsync())
            tasks.Add(LoadSettingsFinance())
            tasks.Add(LoadSettingsDocumentManagement())
            tasks.Add(LoadSettingsGeneral())

            ApplyUserPermissions()

            tcMain.SelectedTab = tpProducts

            ' If a loader throws, WhenAll rethrows only after every task has ended; with no Catch
            ' here, the exception leaves this handler after the Finally block re-enables the form.
            Await Task.WhenAll(tasks)
        Finally
            Me.Cursor = Cursors.Default
            _Initialised = True
            tcMain.Enabled = True
        End Try
    End Sub

#End Region

#Region "PaymentSense Settings"

    Private Async Sub btnPaymentSenseRefresh_Click(sender As Object, e As EventArgs) Handles btnPaymentSenseRefresh.Click
        Try
            ' Uses the host address and API key as they are currently typed, not saved values; the
            ' result is late bound, so Count is resolved at run time.
            Dim objTerminalIds As Object = Await New Pelviria.PaymentSense.Server(txtFinancePaymentSenseHostAddress.Text, txtFinancePaymentSenseAPIKey.Text).GetTerminalIds()

            If objTerminalIds Is Nothing OrElse objTerminalIds.Count = 0 Then
                MessageBox.Show("No terminals found.", "No Terminals Found", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ddlPaymentSenseTerminalId.DataSource = objTerminalIds
            ' Whatever the combo shows right after rebinding becomes the recorded original
            ' terminal ID.
            _OriginalFinancePaymentSenseTerminalId = ddlPaymentSenseTerminalId.Text
        Catch ex As Exception
            MessageBox.Show("Error getting Payment Sense Termninal IDs." & vbCrLf & vbCrLf & ex.Message)
        End Try
    End Sub

#End Region

#Region "Enumerations"

    ''' <summary>
    ''' dmctUnknown has the value zero, so an uninitialised variable of this type reads as unknown.
    ''' </summary>
    Private Enum DefaultMarginColumnTypes
        dmctUnknown
        dmctTradeMargin
        dmctRetailMargin
        dcmtTradeMarkup
        dcmtRetailMarkup
    End Enum

#End Region

End Class
