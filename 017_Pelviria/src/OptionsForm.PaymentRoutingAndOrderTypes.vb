' Backs the order-type grid and the payment-routing page of the options form, plus a lookup of
' card-terminal IDs. Order types are loaded off the UI thread and then bound to a grid with fixed
' columns. The Add, Edit and Delete buttons and a double-click on the list all act on the form's
' computer list and its Computers collection, and each successful change ends by rebuilding the
' list through PopulateFinanceComputerListView.
Imports Pelviria.Classes
Imports Pelviria.Feedback
Imports Pelviria.Hmrc
Imports Pelviria.User
Imports Pelviria.WinForms

Partial Public Class OptionsForm
    Inherits DpiAwareForm

    Private Async Function LoadSettingsOrderTypes() As Task
        Try

            ' Both steps run on the thread pool, one after the other, so the table is filled
            ' before the grid is bound to it.
            Await Task.Run(AddressOf LoadDataTables)
            Await Task.Run(AddressOf FillDataTables)

            ' Only the designer's first two columns are shown, and they are tied to the table by
            ' DataPropertyName.
            dgvOrderTypes.AutoGenerateColumns = False
            dgvOrderTypes.DataSource = dtOrderTypes
            dgvOrderTypes.Columns(0).DataPropertyName = PropName(Function() OrderTypes(0).OrderTypeId)
            dgvOrderTypes.Columns(1).DataPropertyName = PropName(Function() OrderTypes(0).Description)
        Catch ex As Exception
            MessageBox.Show("Could not load order types." & vbNewLine & vbNewLine & ex.Message, "Load Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    Private Async Sub btnAddPaymentRouting_Click(sender As Object, e As EventArgs) Handles btnAddPaymentRouting.Click
        Dim addEditFinanceComputer = New frmEditComputer With {.CreateReason = frmEditComputer.CreateReasons.crAdd}
        Dim res = addEditFinanceComputer.ShowDialog()
        ' A form opened with ShowDialog is not disposed when it closes, so it is disposed here
        ' after its result has been read.
        addEditFinanceComputer.Dispose()
        If res = DialogResult.Cancel Then
            Return
        End If
        ' The list is rebuilt only when the dialog was not cancelled.
        Await PopulateFinanceComputerListView()
    End Sub

    Private Async Sub btnEditPaymentRouting_Click(sender As Object, e As EventArgs) Handles btnEditPaymentRouting.Click
        Await EditComputerAsync()
    End Sub

    ''' <summary>
    ''' Shared by the Edit button and a double-click on the list. It takes the first selected item
    ''' and expects its Tag to hold a Computer.
    ''' </summary>
    Private Async Function EditComputerAsync() As Task
        If Me.lvPaymentRouting.SelectedItems.Count = 0 Then
            MessageBox.Show("No computer selected.", "Nothing Selected", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Dim addEditFinanceComputer = New frmEditComputer With {
            .CreateReason = frmEditComputer.CreateReasons.crEdit,
            .ComputerId = DirectCast(Me.lvPaymentRouting.SelectedItems(0).Tag, IXTETOR.db.Computer).ComputerId
        }
        Dim res = addEditFinanceComputer.ShowDialog()
        addEditFinanceComputer.Dispose()

        If res = DialogResult.Cancel Then
            Return
        End If
        Await PopulateFinanceComputerListView()
    End Function

    Private Async Sub btnDeletePaymentRouting_Click(sender As Object, e As EventArgs) Handles btnDeletePaymentRouting.Click
        If Me.lvPaymentRouting.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select a computer you wish to delete.", "Nothing Selected", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        Dim warningRes = MessageBox.Show("Are you sure you want to delete the selected computer?", "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        ' Only an explicit No stops here. Yes goes on to delete.
        If warningRes = DialogResult.No Then
            Return
        End If
        Try
            Cursor = Cursors.WaitCursor
            Dim computer As IXTETOR.db.Computer = CType(Me.lvPaymentRouting.SelectedItems(0).Tag, IXTETOR.db.Computer)
            ' The record is deleted before the list item and the collection entry are removed, so
            ' if Delete throws, the view is left as it was.
            IXTETOR.Computers.Delete(computer, Me.ctx)
            Me.lvPaymentRouting.Items.RemoveAt(Me.lvPaymentRouting.SelectedItems(0).Index)
            Me.Computers.Remove(computer)
            Await PopulateFinanceComputerListView()
        Catch ex As Exception
            MessageBox.Show("Could not delete the computer." & vbNewLine & vbNewLine & ex.Message, "Delete Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Restores the cursor after both success and failure.
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Async Sub lvPaymentRouting_DoubleClick(sender As Object, e As EventArgs) Handles lvPaymentRouting.DoubleClick
        Await EditComputerAsync()
    End Sub

    Private Async Sub btnPaymentSenseRefresh_Click(sender As Object, e As EventArgs) Handles btnPaymentSenseRefresh.Click
        Try
            ' A new server is built on each click from the current host and API key text boxes.
            Dim terminalIds = Await New PaymentSense.Server(txtFinancePaymentSenseHostAddress.Text, txtFinancePaymentSenseAPIKey.Text).GetTerminalIds()
            Dim dataSource As Object = terminalIds
            ' Count is late-bound on Object. OrElse skips reading it when the result is Nothing,
            ' and on an empty result the drop-down keeps its previous data source.
            If dataSource Is Nothing OrElse dataSource.Count = 0 Then
                MessageBox.Show("No terminals found.", "No Terminals Found", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                Me.ddlPaymentSenseTerminalId.DataSource = dataSource
            End If
        Catch ex As Exception
            MessageBox.Show("Error getting Payment Sense Termninal IDs." & vbNewLine & vbNewLine & ex.Message)
        End Try
    End Sub

End Class
