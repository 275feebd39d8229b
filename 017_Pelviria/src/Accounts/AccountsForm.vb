' Lists payment accounts in a grid and lets the user add, edit, delete or reconcile them. Each
' load fetches a summary list, rebuilds three grid columns and binds the list to the grid. A
' hidden id column holds the account id, and every action reads it from the first selected row.
' Add, edit and double-click open an account details view resolved from the IoC container, and
' reload the grid only when that dialog returns true. Delete refuses protected ids before it asks
' for confirmation. Reconcile opens a new-reconciliation dialog and then the reconciliation it
' produced.
Imports IXTETOR.Payments
Imports IXTETOR.db
Imports Pelviria.Pro.WPF
Imports Pelviria.Pro.WPF.Views.Finance.Reconciliation
Imports Pelviria.Pro.WPF.Views.ViewFactory
Imports Unity

Namespace Accounts
Public Class AccountsForm
   ''' <summary>
   ''' Holds the list last bound to the grid; each reload assigns a new list here.
   ''' </summary>
   Private _accounts As List(Of IXTETOR.Payments.Accounts.SummaryView) = Nothing

   ''' <summary>
   ''' Columns are cleared first so that repeated reloads do not stack duplicate columns. Each
   ''' DataPropertyName must match a property of the summary objects, or binding leaves that cell
   ''' empty.
   ''' </summary>
   Private Sub InitialiseColumns()
      ' The column stays hidden but must exist, because every action handler looks up the selected
      ' account through the cell named "PaymentAccountId".
      Dim accountIdColumn = New DataGridViewTextBoxColumn With {
          .DataPropertyName = "PaymentAccountId",
          .HeaderText = "PaymentAccountId",
          .Name = "PaymentAccountId",
          .ReadOnly = True,
          .Visible = False
      }

      Dim descriptionColumn = New DataGridViewTextBoxColumn With {
          .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill,
          .DataPropertyName = "AccountDescription",
          .HeaderText = "Account Description",
          .Name = "AccountDescription",
          .ReadOnly = True
      }

      Dim balanceColumn = New DataGridViewTextBoxColumn With {
          .DataPropertyName = "Balance",
          .HeaderText = "Balance",
          .Name = "Balance",
          .ReadOnly = True,
          .Width = 120
      }

      ' Positive balances show digit grouping and two decimals, and negatives show in brackets:
      ' 1234.5 appears as "1,234.50" and -1234.5 as "(1,234.50)".
      Dim balanceCellStyle = New DataGridViewCellStyle With {
          .Alignment = DataGridViewContentAlignment.MiddleRight,
          .Format = "#,##0.00;(#,##0.00)",
          .NullValue = Nothing
      }

      balanceColumn.DefaultCellStyle = balanceCellStyle

      DataGridView1.Columns.Clear()
      DataGridView1.Columns.Add(accountIdColumn)
      DataGridView1.Columns.Add(descriptionColumn)
      DataGridView1.Columns.Add(balanceColumn)
   End Sub

   Private Sub InitialiseAccounts()
      Try
         ' The cursor is reset in Finally, so a failed load does not leave the wait cursor
         ' showing.
         Cursor = Cursors.WaitCursor

         ' Columns are rebuilt only after this fetch succeeds, so a failed fetch leaves the
         ' previous columns and binding in place.
         _accounts = IXTETOR.Payments.Accounts.Summary(Nothing)

         InitialiseColumns()
         DataGridView1.Columns("PaymentAccountId").Visible = False

         ' Setting the data source last binds the rows into the columns just created.
         DataGridView1.DataSource = _accounts
      Catch ex As Exception
         MessageBox.Show("Failed to load Accounts - " & vbCrLf & vbCrLf & ex.ToString)
      Finally
         Cursor = Cursors.Default
      End Try
   End Sub

   Private Sub frmAccounts_Load(sender As Object, e As EventArgs) Handles Me.Load
      InitialiseAccounts()
   End Sub

   Private Sub tsbAddAccount_Click(sender As Object, e As EventArgs) Handles tsbAddAccount.Click
      Try
         Cursor = Cursors.WaitCursor

         Dim viewFactory = IoC.Container.Resolve(Of IViewFactory)()
         ' Passes 0 instead of a selected id, since adding an account does not involve a grid row.
         Dim accountDetailsView = viewFactory.CreateAccountDetailsView(0)

         ' The grid reloads only on a true dialog result, so a cancelled dialog keeps the current
         ' rows.
         If accountDetailsView.ShowDialog() Then
            InitialiseAccounts()
         End If
      Catch ex As Exception
         MessageBox.Show(IXTETOR.Exceptions.ToString(ex))
      Finally
         Cursor = Cursors.Default
      End Try
   End Sub

   Private Sub tsbEditAccount_Click(sender As Object, e As EventArgs) Handles tsbEditAccount.Click
      Try
         Cursor = Cursors.WaitCursor

         ' Exit Sub inside the Try still runs Finally, which restores the cursor.
         If DataGridView1.SelectedRows.Count <= 0 Then
            MessageBox.Show("No Account Selected", "No Account Selected", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
         End If

         Dim viewFactory = IoC.Container.Resolve(Of IViewFactory)()

         ' The cell value is passed to the factory without a conversion.
         Dim selectedAccountId = DataGridView1.SelectedRows(0).Cells("PaymentAccountId").Value
         Dim accountDetailsView = viewFactory.CreateAccountDetailsView(selectedAccountId)

         If accountDetailsView.ShowDialog() Then
            InitialiseAccounts()
         End If
      Catch ex As Exception
         MessageBox.Show(IXTETOR.Exceptions.ToString(ex))
      Finally
         Cursor = Cursors.Default
      End Try
   End Sub

   Private Sub tsbDeleteAccount_Click(sender As Object, e As EventArgs) Handles tsbDeleteAccount.Click
      Try
         Cursor = Cursors.WaitCursor

         If DataGridView1.SelectedRows.Count <= 0 Then
            MessageBox.Show("No Account Selected", "No Account Selected", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
         End If

         ' The value is converted to Integer here so it can be compared with the configured and
         ' fixed ids below.
         Dim selectedAccountId As Integer = DataGridView1.SelectedRows(0).Cells("PaymentAccountId").Value

         ' The configured cash-back account is protected only while that finance setting is
         ' enabled.
         If IXTETOR.Config.Finance.PaymentSenseEnabled AndAlso selectedAccountId = IXTETOR.Config.Finance.CashBackAccountId Then
            MessageBox.Show("You cannot delete this account as it is required for Payment Sense card processing.", "Cannot Delete Account", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
         End If

         ' These three ids are refused whatever the configuration says.
         If selectedAccountId = 1 Or selectedAccountId = 5 Or selectedAccountId = 6 Then
            MessageBox.Show("You cannot delete this account as it is required by Pelviria.", "Cannot Delete Account", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
         End If

         Select Case MessageBox.Show("Are you sure you want to delete this account?", "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            ' With Yes/No buttons the only other result is Yes, which goes on to the delete.
            Case Windows.Forms.DialogResult.No
               Exit Sub
         End Select

         Try
            IXTETOR.Payments.Accounts.Delete(selectedAccountId, Nothing)
            ' Any exception from the delete or the reload lands here and is shown with its details.
            InitialiseAccounts()
         Catch ex1 As Exception
            MessageBox.Show("Failed to delete the account. An account cannot be deleted if it contains payment records." & vbCrLf & vbCrLf & IXTETOR.Exceptions.ToString(ex1), "Cannot Delete Account", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
         End Try
      Catch ex As Exception
         MessageBox.Show(IXTETOR.Exceptions.ToString(ex))
      Finally
         Cursor = Cursors.Default
      End Try
   End Sub

   Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
      Try
         Cursor = Cursors.WaitCursor

         ' A double-click with no row selected is ignored silently, while the toolbar buttons show
         ' an error instead.
         If DataGridView1.SelectedRows.Count <= 0 Then Exit Sub

         Dim viewFactory = IoC.Container.Resolve(Of IViewFactory)()

         Dim selectedAccountId = DataGridView1.SelectedRows(0).Cells("PaymentAccountId").Value
         Dim accountDetailsView = viewFactory.CreateAccountDetailsView(selectedAccountId)

         If accountDetailsView.ShowDialog() Then
            InitialiseAccounts()
         End If
      Catch ex As Exception
         MessageBox.Show(IXTETOR.Exceptions.ToString(ex))
      Finally
         Cursor = Cursors.Default
      End Try
   End Sub

   Private Sub tsbReconcile_Click(sender As Object, e As EventArgs) Handles tsbReconcile.Click
      If DataGridView1.SelectedRows.Count <= 0 Then
         MessageBox.Show("No Account Selected", "No Account Selected", MessageBoxButtons.OK, MessageBoxIcon.Error)
         Exit Sub
      End If

      Dim viewFactory = IoC.Container.Resolve(Of IViewFactory)()
      Dim selectedAccount = DataGridView1.SelectedRows(0)
      ' Passes 0 as the first argument, along with the selected account's id and this form's
      ' window handle.
      Dim reconciliation = viewFactory.CreateReconciliationNewEditView(0, selectedAccount.Cells("PaymentAccountId").Value, Handle)

      If reconciliation.ShowDialog() Then
         ' The follow-up view opens without blocking this form. It takes the reconciliation id
         ' from the dialog's view model, which is read after the dialog has closed with a true
         ' result.
         viewFactory.CreateReconciliationView(reconciliation.ViewModel.ReconciliationId, Handle).Show()
      End If
   End Sub
End Class
End Namespace
