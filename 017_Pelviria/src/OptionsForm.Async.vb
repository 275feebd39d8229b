
' Loads the customer-type and order-status sections of the options form. Each method runs its data
' loaders as thread-pool tasks, awaits them, then sets up grid columns and drop-downs from the
' fields those loaders fill. Binding only starts after the loaders finish, because it reads that
' loaded data. Any exception in a section is caught and reported in a message box, and the other
' section is unaffected.
Partial Public Class OptionsForm
	Inherits Pelviria.Classes.DpiAwareForm

Private Async Function LoadsettingsCustomerTypesAsync() As Task
	Try
		' The three steps are awaited one at a time, so each can rely on what the previous one
		' filled.
		Await Task.Run(AddressOf Me.LoadCustomerTypes)
		Await Task.Run(AddressOf Me.LoadCustomerTypesBindings)
		Await Task.Run(AddressOf Me.CustomerTypesBindings)

		' These columns are built in code. AutoGenerateColumns is turned off before DataSource is
		' set, so binding adds no extra columns next to them.
		Dim c1id As New DataGridViewTextBoxColumn() With {
			.DataPropertyName = "CustomerTypeId",
			.HeaderText = "CustomerTypeId",
			.Name = "CustomerTypeId"
		}
		c1id.ReadOnly = True
		c1id.Visible = False
		Dim c2type As New DataGridViewTextBoxColumn() With {
			.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill,
			.DataPropertyName = "Description",
			.HeaderText = "Customer Type",
			.Name = "CustomerType"
		}

		Me.dgvCustomerTypes.Columns.Add(c1id)
		Me.dgvCustomerTypes.Columns.Add(c2type)
		Me.dgvCustomerTypes.AutoGenerateColumns = False
		Me.dgvCustomerTypes.DataSource = Me.dtCustomerTypes

		' Replaces the literal property names given above with names taken from the CustomerTypes
		' member expressions.
		Me.dgvCustomerTypes.Columns("CustomerTypeId").DataPropertyName = PropName(Function() Me.CustomerTypes(0).CustomerTypeId)
		Me.dgvCustomerTypes.Columns("CustomerType").DataPropertyName = PropName(Function() Me.CustomerTypes(0).Description)

		' Add Drop Down values
		' Default Customer Type
		Me.ddlDefaultCustomerType.ValueMember = PropName(Function() Me.CustomerTypes(0).CustomerTypeId)
		Me.ddlDefaultCustomerType.DisplayMember = PropName(Function() Me.CustomerTypes(0).Description)
		Me.ddlDefaultCustomerType.DataSource = Me.CustomerTypes2
		' The configured default is kept in a field before it is applied to the drop-down.
		Me._OriginalCustomerDefaultType = IXTETOR.Config.Customers.DefaultType
		Me.ddlDefaultCustomerType.SelectedValue = Me._OriginalCustomerDefaultType

		Me.dgvCustomerTypes.Columns(PropName(Function() Me.CustomerTypes(0).CustomerTypeId)).Visible = False
	Catch ex As Exception
		MessageBox.Show("Could not load customer types." & ControlChars.NewLine & ControlChars.NewLine & ex.Message, "Load Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
	End Try
End Function

Private Async Function LoadSettingsOrderStatuses() As Task
	Try
		' Statuses and status types load in parallel. OrderStatusBindings starts only after both
		' have completed.
		Await Task.WhenAll(New List(Of Task) From {
			Task.Run(AddressOf Me.LoadOrderStatuses),
			Task.Run(AddressOf Me.LoadOrderStatusTypes)
		})

		Await Task.Run(AddressOf Me.OrderStatusBindings)

		Me.ddlOrderStatusTypes.DisplayMember = PropName(Function() Me.OrderStatusTypes(0).Description)
		Me.ddlOrderStatusTypes.ValueMember = PropName(Function() Me.OrderStatusTypes(0).OrderStatusTypeId)
		Me.ddlOrderStatusTypes.DataPropertyName = PropName(Function() Me.OrderStatusTypes(0).OrderStatusTypeId)
		Me.ddlOrderStatusTypes.DataSource = Me.OrderStatusTypes

		Me.dgvOrderStatuses.AutoGenerateColumns = False
		Me.dgvOrderStatuses.DataSource = Me.dtOrderStatuses

		' Columns are addressed by position, so the grid's column order must be id, description,
		' type id, system, then default type.
		Me.dgvOrderStatuses.Columns(0).DataPropertyName = PropName(Function() Me.OrderStatuses(0).OrderStatusId)
		Me.dgvOrderStatuses.Columns(1).DataPropertyName = PropName(Function() Me.OrderStatuses(0).Description)
		Me.dgvOrderStatuses.Columns(2).DataPropertyName = PropName(Function() Me.OrderStatuses(0).OrderStatusTypeId)
		Me.dgvOrderStatuses.Columns(3).DataPropertyName = PropName(Function() Me.OrderStatuses(0).System)
		Me.dgvOrderStatuses.Columns(4).DataPropertyName = PropName(Function() Me.OrderStatuses(0).DefaultType)


		Me.ddlDefaultOrderStatus.DisplayMember = PropName(Function() Me.OrderStatuses(0).Description)
		Me.ddlDefaultOrderStatus.ValueMember = PropName(Function() Me.OrderStatuses(0).OrderStatusId)
		Me.ddlDefaultOrderStatus.DataSource = Me.OrderStatuses
		Me.ddlDefaultOrderStatus.SelectedValue = Me.InitialDefaultOrderStatusTypeId()
		' The value is read back from SelectedValue, so it reflects what the list accepted. If
		' nothing is selected, CInt of Nothing gives 0.
		Me._OriginalOrderDefaultOrderStatus = CInt(Me.ddlDefaultOrderStatus.SelectedValue)
	Catch ex As Exception
		MessageBox.Show("Could not load order status settings." & ControlChars.NewLine & ControlChars.NewLine & ex.Message, "Load Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
	End Try
End Function

End Class
