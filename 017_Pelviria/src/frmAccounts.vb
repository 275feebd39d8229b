Public Class frmAccounts

    Private Accounts As List(Of IXTETOR.Payments.Accounts.SummaryView) = Nothing

    Private Sub InitialiseColumns()
        Dim ColumnId As New DataGridViewTextBoxColumn
        ColumnId.DataPropertyName = "PaymentAccountId"
        ColumnId.HeaderText = "PaymentAccountId"
        ColumnId.Name = "PaymentAccountId"
        ColumnId.ReadOnly = True
        ColumnId.Visible = False

        Dim ColumnDescription As New DataGridViewTextBoxColumn
        ColumnDescription.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ColumnDescription.DataPropertyName = "AccountDescription"
        ColumnDescription.HeaderText = "Account Description"
        ColumnDescription.Name = "AccountDescription"
        ColumnDescription.ReadOnly = True

        Dim ColumnValue As New DataGridViewTextBoxColumn
        ColumnValue.DataPropertyName = "Balance"
        ColumnValue.HeaderText = "Balance"
        ColumnValue.Name = "Balance"
        ColumnValue.ReadOnly = True
        ColumnValue.Width = 120

        Dim Format As New DataGridViewCellStyle
        Format.Alignment = DataGridViewContentAlignment.MiddleRight
        ' With this format, 1234.5 shows as "1,234.50", -1234.5 as "(1,234.50)" and zero as
        ' "0.00".
        Format.Format = "#,##0.00;(#,##0.00)"
        ' A null balance shows as an empty cell.
        Format.NullValue = Nothing
        ColumnValue.DefaultCellStyle = Format

        With DataGridView1
            ' InitialiseAccounts runs again after every add, edit and delete. Clearing the columns
            ' first stops them being added twice.
            .Columns.Clear()
            .Columns.Add(ColumnId)
            .Columns.Add(ColumnDescription)
            .Columns.Add(ColumnValue)
        End With
    End Sub

    Private Sub InitialiseAccounts()
        Try
            ' Set the Mouse as busy
            Me.Cursor = Cursors.WaitCursor

            ' Get the Accounts from the DB
            Accounts = IXTETOR.Payments.Accounts.Summary(Nothing)

            ' Configure the grid
            InitialiseColumns()
            DataGridView1.Columns("PaymentAccountId").Visible = False
            ' AutoGenerateColumns is off in the designer, so only the three columns added above
            ' appear. Any other property on the list items stays hidden.
            DataGridView1.DataSource = Accounts

        Catch ex As Exception
            MessageBox.Show("Failed to load Accounts - " & vbNewLine & vbNewLine & ex.ToString)
        Finally
            ' Set the Mouse to available
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub frmAccounts_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        InitialiseAccounts()
    End Sub

    Private Sub tsbAddAccount_Click(sender As System.Object, e As System.EventArgs) Handles tsbAddAccount.Click
        Try
            ' Set the Mouse as busy
            Me.Cursor = Cursors.WaitCursor

            ' Open the Account Details Form, setting it to create a
            ' new account.
            Dim frm As New frmAccount
            frm.reason = frmAccount.FormCreateReason.rsnNew

            ' Display the form modally, if they click OK, refresh the grid
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Cancelling the dialog leaves the grid as it was, without a reload.
                InitialiseAccounts()
            End If

            ' Cleanup
            frm.Dispose()
        Catch ex As Exception
            MessageBox.Show("Failed to add Account - " & vbNewLine & vbNewLine & ex.Message, "Add Account", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Set the Mouse to available
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub tsbEditAccount_Click(sender As System.Object, e As System.EventArgs) Handles tsbEditAccount.Click
        Try
            ' Set the Mouse as busy
            Me.Cursor = Cursors.WaitCursor

            ' Check that a record is selected
            If DataGridView1.SelectedRows.Count <= 0 Then
                MessageBox.Show("No Account Selected", "No Account Selected", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Returning inside the Try still runs Finally, so the cursor is restored.
                Return
            End If

            ' Open the Account Details Form, setting it to view an
            ' existing account.
            Dim frm As New frmAccount
            frm.reason = frmAccount.FormCreateReason.rsnEdit
            ' MultiSelect is off and whole rows are selected, so row 0 is the only selected row.
            ' The cell is looked up by the column name set in InitialiseColumns.
            frm.AccountId = CInt(DataGridView1.SelectedRows(0).Cells("PaymentAccountId").Value)

            ' Display the form modally, if they click OK, refresh the grid
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                InitialiseAccounts()
            End If

            ' Cleanup
            frm.Dispose()
        Catch ex As Exception
            MessageBox.Show("Failed to edit Account - " & vbNewLine & vbNewLine & ex.Message, "Edit Account", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Set the Mouse to available
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub tsbDeleteAccount_Click(sender As Object, e As EventArgs) Handles tsbDeleteAccount.Click
        Try
            ' Set the Mouse as busy
            Me.Cursor = Cursors.WaitCursor

            ' Check that an account is selected
            If DataGridView1.SelectedRows.Count <= 0 Then
                MessageBox.Show("No Account Selected", "No Account Selected", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            ' Get the ID of the account
            Dim AccountId As Integer = CInt(DataGridView1.SelectedRows(0).Cells("PaymentAccountId").Value)

            ' Is the Payment Sense Gateway enabled?
            If IXTETOR.Config.Finance.PaymentSenseEnabled Then
                ' Is this account the account used for cashback from the Payment Sense gateway?
                If AccountId = IXTETOR.Config.Finance.CashBackAccountId Then
                    ' Only reached while the gateway is enabled. With it disabled, the cashback
                    ' account falls through to the remaining checks and can be deleted like any
                    ' other.
                    MessageBox.Show("You cannot delete this account as it is required for Payment Sense card processing.", "Cannot Delete Account", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If

            End If

            ' Is this a system account?
            If AccountId = 1 Or AccountId = 5 Or AccountId = 6 Then
                MessageBox.Show("You cannot delete this account as it is required by Pelviria.", "Cannot Delete Account", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            ' Check the user confirmed the deletion
            If MessageBox.Show("Are you aure you want to delete this account?", "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Return

            ' Delete the account
            Try
                ' The reload follows the delete inside the same Try, so the list is refreshed only
                ' when the delete succeeds.
                IXTETOR.Payments.Accounts.Delete(AccountId, Nothing)
                ' Refresh the accounts
                InitialiseAccounts()
            Catch ex As Exception
                ' Every exception from Delete is shown as this message, whatever its cause. The
                ' grid is not reloaded in that case.
                MessageBox.Show("Cannot not delete an account if it contains payment records.", "Cannot Delete Account", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        Catch ex As Exception
            MessageBox.Show("Failed to delete Account - " & vbNewLine & vbNewLine & ex.Message, "Cannot Delete Account", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Set the Mouse to available
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As System.EventArgs) Handles DataGridView1.DoubleClick
        Try
            ' Set the Mouse as busy
            Me.Cursor = Cursors.WaitCursor


            ' Check that a record is selected
            If DataGridView1.SelectedRows.Count <= 0 Then
                ' Unlike the toolbar button, a double-click with no selection does nothing and
                ' shows no message.
                Return
            End If

            ' Open the Account Details Form, setting it to view an
            ' existing account.
            Dim frm As New frmAccount
            frm.reason = frmAccount.FormCreateReason.rsnEdit
            frm.AccountId = CInt(DataGridView1.SelectedRows(0).Cells("PaymentAccountId").Value)

            ' Display the form modally, if they click OK, refresh the grid
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                InitialiseAccounts()
            End If

            ' Cleanup
            frm.Dispose()
        Catch ex As Exception
            MessageBox.Show("Failed to edit Account - " & vbNewLine & vbNewLine & ex.Message, "Edit Account", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Set the Mouse to available
            Me.Cursor = Cursors.Default
        End Try
    End Sub
End Class
