' Loads the orders, default-margin and loyalty-point settings into the options form's controls.
' Each method runs its data loaders on the thread pool with Task.Run, then, after the await
' resumes, sets checkboxes or binds grids to the loaded tables. Any exception from a loader or
' from binding is caught and shown in an error message box rather than passed to the caller.
Imports System.Linq.Expressions
Imports System.Threading.Tasks
Imports Pelviria.Classes
Imports IXTETOR.Config
Imports IXTETOR.Config.Products
Partial Public Class OptionsForm
    Inherits DpiAwareForm

#Region " Load Settings "


    Private Async Function LoadsettingsOrders() As Task

        Try

            ' Both order loaders start at once and are awaited together, so they run concurrently;
            ' an exception from either surfaces at the WhenAll await and lands in the catch.
            Dim Tasks As New List(Of Task)

            dgvOrderTypes.Columns("OrderTypeIdDataGridViewTextBoxColumn").Visible = False

            Tasks.Add(Task.Run(AddressOf LoadOrderTypes))
            Tasks.Add(Task.Run(AddressOf LoadOrderMappings))

            Await Task.WhenAll(Tasks)

            ' These values are read only after both loaders have finished.
            cbShowSerialNumberColumn.Checked = _OriginalOrdersSerialNumberColumnVisible
            txtSerialNumberColumnName.Text = _OriginalOrdersSerialNumberColumnDescription

            ' Only enables the name field and its label; when the column is not visible, their
            ' current enabled state is left as it is.
            If _OriginalOrdersSerialNumberColumnVisible Then
                txtSerialNumberColumnName.Enabled = True
                lblOrdersSerialNumberCol.Enabled = True
            End If

        Catch ex As Exception

            MessageBox.Show("Could not load order settings." & vbNewLine & vbNewLine & ex.Message, "Load Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Function

    Private Async Function LoadSettingsDefaultMargins() As Task

        Try

            ' Unlike the order loaders, these run one after the other: the product load starts
            ' only after the category load completes.
            Await Task.Run(AddressOf LoadCategoryDefaults)

            Await Task.Run(AddressOf LoadProductDefaults)

            ' With auto generation off, the grid keeps its designer columns, and each is bound by
            ' position below; columns 3 and 4 get no property here.
            dgvDefaultMargins.AutoGenerateColumns = False

            dgvDefaultMargins.DataSource = dtProductMarginDefaults

            dgvDefaultMargins.Columns(0).DataPropertyName = PropName(Function() ProductMarginDefaults(0).Description)
            dgvDefaultMargins.Columns(1).DataPropertyName = PropName(Function() ProductMarginDefaults(0).TradeMargin)
            dgvDefaultMargins.Columns(2).DataPropertyName = PropName(Function() ProductMarginDefaults(0).RetailMargin)
            dgvDefaultMargins.Columns(5).DataPropertyName = PropName(Function() ProductMarginDefaults(0).CategoryOptionsId)
            dgvDefaultMargins.Columns(6).DataPropertyName = PropName(Function() ProductMarginDefaults(0).IsSubcategory)
            dgvDefaultMargins.Columns(7).DataPropertyName = PropName(Function() ProductMarginDefaults(0).OriginalCategoryId)
            dgvDefaultMargins.Columns(8).DataPropertyName = PropName(Function() ProductMarginDefaults(0).ParentCategoryId)

        Catch ex As Exception

            MessageBox.Show("Could not load default margins." & vbNewLine & vbNewLine & ex.Message, "Load Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Function

    Private Async Function LoadSettingsLoyaltyPoints() As Task

        Try

            Await Task.Run(AddressOf LoadProductLoyaltyPointsDefaults)
            Await Task.Run(AddressOf LoadCategoryLoyaltyPointsDefaults)

            dgvLoyaltyPoints.AutoGenerateColumns = False

            dgvLoyaltyPoints.DataSource = dtLoyaltyPointsDefaults

            ' Same positional mapping as the margins grid, with only the first three columns
            ' bound.
            dgvLoyaltyPoints.Columns(0).DataPropertyName = PropName(Function() LoyaltyPointsDefaults(0).Description)
            dgvLoyaltyPoints.Columns(1).DataPropertyName = PropName(Function() LoyaltyPointsDefaults(0).LoyaltyPoints)
            dgvLoyaltyPoints.Columns(2).DataPropertyName = PropName(Function() LoyaltyPointsDefaults(0).IsSubcategory)

        Catch ex As Exception

            MessageBox.Show("Could not load loyalty points." & vbNewLine & vbNewLine & ex.Message, "Load Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Function

#End Region

End Class
