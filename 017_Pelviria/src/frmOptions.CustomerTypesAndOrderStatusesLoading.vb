' Loads the customer-type and order-status sections of the options form. Each loader first runs
' its preparation steps on background tasks, then binds grids and dropdowns to the prepared data.
' Finally it records the default that was in effect at load time. Any failure is reported in a
' message box and is not rethrown.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports IXTETOR.CardPayments
Imports IXTETOR.CardPayments.WindCave
Imports IXTETOR.Config
Imports IXTETOR.Config.Stock
Imports IXTETOR.Currency
Imports IXTETOR.Customers.Helpers
Imports IXTETOR.Customers.Types
Imports IXTETOR.db
Imports IXTETOR.SystemCore
Imports IXTETOR.SystemCore.Encryption.Dto
Imports IXTETOR.SystemCore.EventLogging
Imports IXTETOR.Terminals.Commands
Imports Pelviria.Models

Partial Public Class frmOptions
  Inherits Form

  Private Async Function LoadsettingsCustomerTypesAsync() As Task

    Try
      ' The three steps are awaited one after another, so each starts only after the previous one
      ' has finished. The dropdown below is bound to the copy made here.
      Await Task.Run(Sub() CustomerTypes2 = CustomerTypes.CreateCopy())
      Await Task.Run(Sub() TerminalsToCustomerTypes())
      Await Task.Run(Sub() CustomerTypesToTerminals())

      ' Awaiting Task.Run inside a form resumes on the UI thread, so the control setup from here
      ' on runs where WinForms controls may be touched.
      Dim column1 As DataGridViewTextBoxColumn
      column1 = New DataGridViewTextBoxColumn() With {.DataPropertyName = NameOf(CustomerTypesList.CustomerTypeId), .HeaderText = "CustomerTypeId", .Name = "CustomerTypeId"}
      column1.ReadOnly = True
      column1.Visible = False

      Dim column2 As New DataGridViewTextBoxColumn With {.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill, .DataPropertyName = NameOf(CustomerTypesList.Description), .HeaderText = "Customer Type", .Name = "CustomerType"}
      dgvCustomerTypes.Columns.Add(column1)
      dgvCustomerTypes.Columns.Add(column2)
      ' With auto-generation off, only the two columns added above appear, even if dtCustomerTypes
      ' has more fields.
      dgvCustomerTypes.AutoGenerateColumns = False
      dgvCustomerTypes.DataSource = dtCustomerTypes
      dgvCustomerTypes.Columns("CustomerTypeId").DataPropertyName = Globals.PropName(Function() CustomerTypes(0).CustomerTypeId)
      dgvCustomerTypes.Columns("CustomerType").DataPropertyName = Globals.PropName(Function() CustomerTypes(0).Description)

      ddlDefaultCustomerType.ValueMember = Globals.PropName(Function() CustomerTypes(0).CustomerTypeId)
      ddlDefaultCustomerType.DisplayMember = Globals.PropName(Function() CustomerTypes(0).Description)
      ddlDefaultCustomerType.DataSource = CustomerTypes2
      ' The configured default is captured before it is applied to the dropdown, so
      ' _OriginalCustomerDefaultType holds the load-time value.
      _OriginalCustomerDefaultType = IXTETOR.Config.Customers.DefaultType
      ddlDefaultCustomerType.SelectedValue = _OriginalCustomerDefaultType

      dgvCustomerTypes.Columns(Globals.PropName(Function() CustomerTypes(0).CustomerTypeId)).Visible = False
    Catch ex As Exception
      ' The exception is caught here, so the awaiting caller sees the task complete normally.
      MessageBox.Show($"Could not load customer types.{vbNewLine}{vbNewLine}{ex.Message}", "Load Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try

  End Function


  Private Async Function LoadSettingsOrderStatuses() As Task

    Try
      ' Both tasks run concurrently. LoadOrderStatuses starts only after both have finished.
      Await Task.WhenAll(New List(Of Task) From {Task.Run(Sub() CreateOrderStatusCopy()),
                                                   Task.Run(Sub() ConvertStatusTypeBackToOrderStatuses())})

      Await Task.Run(Sub() LoadOrderStatuses())

      ddlOrderStatusTypes.DisplayMember = Globals.PropName(Function() OrderStatusTypes(0).Description)
      ddlOrderStatusTypes.ValueMember = Globals.PropName(Function() OrderStatusTypes(0).OrderStatusTypeId)
      ddlOrderStatusTypes.DataPropertyName = Globals.PropName(Function() OrderStatusTypes(0).OrderStatusTypeId)
      ddlOrderStatusTypes.DataSource = OrderStatusTypes

      dgvOrderStatuses.AutoGenerateColumns = False
      dgvOrderStatuses.DataSource = dtOrderStatuses

      'Setting Names of columns.
      dgvOrderStatuses.Columns(0).DataPropertyName = Globals.PropName(Function() OrderStatuses(0).OrderStatusId)
      ' Columns are addressed by position, so the grid must already hold at least five columns in
      ' this order.
      dgvOrderStatuses.Columns(1).DataPropertyName = Globals.PropName(Function() OrderStatuses(0).Description)
      dgvOrderStatuses.Columns(2).DataPropertyName = Globals.PropName(Function() OrderStatuses(0).OrderStatusTypeId)
      dgvOrderStatuses.Columns(3).DataPropertyName = Globals.PropName(Function() OrderStatuses(0).System)
      dgvOrderStatuses.Columns(4).DataPropertyName = Globals.PropName(Function() OrderStatuses(0).DefaultType)

      ddlDefaultOrderStatus.DisplayMember = Globals.PropName(Function() OrderStatuses(0).Description)
      ddlDefaultOrderStatus.ValueMember = Globals.PropName(Function() OrderStatuses(0).OrderStatusId)
      ddlDefaultOrderStatus.DataSource = OrderStatuses

      ddlDefaultOrderStatus.SelectedValue = InitialDefaultOrderStatusTypeId()

      ' If no item matched, SelectedValue is Nothing and CInt turns it into 0.
      _OriginalOrderDefaultOrderStatus = CInt(ddlDefaultOrderStatus.SelectedValue)


    Catch ex As Exception
      MessageBox.Show($"Could not load order status settings.{vbNewLine}{vbNewLine}{ex.Message}", "Load Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try

  End Function

End Class
