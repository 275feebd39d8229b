' Loads the Orders settings page of the options form: order types, default margins and loyalty
' points each load independently, then the serial-number controls are set from stored original
' values. Each loader fetches data in one background task and builds its data source in a second.
' Only after both tasks finish does it bind its grid. Each loader catches its own exception and
' shows a message, so one failing grid does not stop the others or the serial-number setup. A
' button handler adds a computer entry through a dialog and then reloads the finance computer
' list.
Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

#Region "Load"

    Private Async Function LoadsettingsOrders() As Task

        Try
            ' All three loaders start before any is awaited, so their background work overlaps
            ' instead of running one after another.
            Dim tasks As New List(Of Task)

            dgvOrderTypes.Columns("OrderTypeIdDataGridViewTextBoxColumn").Visible = False

            tasks.Add(LoadSettingsLoyaltyPoints())
            tasks.Add(LoadSettingsDefaultMargins())
            tasks.Add(LoadSettingsOrderTypes())

            ' Each loader handles its own errors, so WhenAll normally completes even when one grid
            ' fails; this catch mainly covers the column and checkbox lines in this method.
            Await Task.WhenAll(tasks)

            cbShowSerialNumberColumn.Checked = _OriginalOrdersSerialNumberColumnVisible
            txtSerialNumberColumnName.Text = _OriginalOrdersSerialNumberColumnDescription

            ' The dependent controls are only ever enabled here, never disabled, so a hidden
            ' column leaves them in whatever state they already had.
            If _OriginalOrdersSerialNumberColumnVisible = True Then
                txtSerialNumberColumnName.Enabled = True
                lblOrdersSerialNumberCol.Enabled = True
                cbOrdersPrintSerialNumbers.Enabled = True
            End If

            ' This is set whether or not the serial number column is shown.
            cbOrdersPrintSerialNumbers.Checked = _OriginalOrdersPrintSpareField

        Catch ex As Exception
            MessageBox.Show("Could not load order settings." & vbCrLf & vbCrLf & ex.Message, "Load Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

    Private Async Function LoadSettingsDefaultMargins() As Task
        Try

            ' SetDataSource starts only after GetData has finished, because the two awaits run in
            ' sequence; both run off the calling thread.
            Await Task.Run(AddressOf LoadSettingsDefaultMargins_GetData)

            Await Task.Run(AddressOf LoadSettingsDefaultMargins_SetDataSource)

            ' Turning off column generation before assigning DataSource keeps the designer's
            ' columns. The bindings below address those columns by index, so reordering the
            ' designer columns changes which field each one shows.
            dgvDefaultMargins.AutoGenerateColumns = False
            dgvDefaultMargins.DataSource = dtProductMarginDefaults
            dgvDefaultMargins.Columns(0).DataPropertyName = Globals.PropName(Function() ProductMarginDefaults(0).Description)
            dgvDefaultMargins.Columns(1).DataPropertyName = Globals.PropName(Function() ProductMarginDefaults(0).TradeMargin)
            dgvDefaultMargins.Columns(2).DataPropertyName = Globals.PropName(Function() ProductMarginDefaults(0).RetailMargin)
            ' Only columns 0, 1, 2 and 6 get a binding here; the other columns keep their designer
            ' settings.
            dgvDefaultMargins.Columns(6).DataPropertyName = Globals.PropName(Function() ProductMarginDefaults(0).IsSubcategory)

        Catch ex As Exception
            MessageBox.Show("Could not load default margins." & vbCrLf & vbCrLf & ex.Message, "Load Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

    Private Async Function LoadSettingsLoyaltyPoints() As Task
        Try
            Await Task.Run(AddressOf LoadSettingsLoyaltyPoints_GetData)

            Await Task.Run(AddressOf LoadSettingsLoyaltyPoints_SetDataSource)

            dgvLoyaltyPoints.AutoGenerateColumns = False
            dgvLoyaltyPoints.DataSource = dtLoyaltyPointsDefaults
            dgvLoyaltyPoints.Columns(0).DataPropertyName = Globals.PropName(Function() LoyaltyPointsDefaults(0).Description)
            dgvLoyaltyPoints.Columns(1).DataPropertyName = Globals.PropName(Function() LoyaltyPointsDefaults(0).LoyaltyPoints)
            dgvLoyaltyPoints.Columns(2).DataPropertyName = Globals.PropName(Function() LoyaltyPointsDefaults(0).IsSubcategory)

        Catch ex As Exception
            MessageBox.Show("Could not load loyalty points." & vbCrLf & vbCrLf & ex.Message, "Load Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    Private Async Function LoadSettingsOrderTypes() As Task

        Try
            Await Task.Run(AddressOf LoadSettingsOrderTypes_GetData)

            Await Task.Run(AddressOf LoadSettingsOrderTypes_SetDataSource)

            dgvOrderTypes.AutoGenerateColumns = False
            dgvOrderTypes.DataSource = dtOrderTypes
            dgvOrderTypes.Columns(0).DataPropertyName = Globals.PropName(Function() OrderTypes(0).OrderTypeId)
            dgvOrderTypes.Columns(1).DataPropertyName = Globals.PropName(Function() OrderTypes(0).Description)

        Catch ex As Exception
            MessageBox.Show("Could not load order types." & vbCrLf & vbCrLf & ex.Message, "Load Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

#End Region

#Region "buttons"


#End Region

#Region "helpers"

    Private Async Sub btnAddPaymentRouting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddPaymentRouting.Click
        Using frm As New frmEditComputer()
        frm.CreateReason = frmEditComputer.CreateReasons.crAdd
        ' Cancel returns before the refresh, and the Using block still disposes the dialog on that
        ' path.
        If frm.ShowDialog() = DialogResult.Cancel Then
            Return
        End If
        End Using

        ' This runs only when the dialog closed without Cancel, so the list reloads after a
        ' possible addition.
        Await PopulateFinanceComputerListView()


    End Sub

#End Region

End Class
