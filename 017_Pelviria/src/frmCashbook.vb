' Shows payments in a grid that the user can filter by search text, account, payment method, type,
' reconciled state and date range, with totals panels lined up under the money columns. It also
' offers optional per-tax breakdown columns, CSV export, row deletion and a reconciliation mode.
' Each filter handler writes its private field and calls LoadPayments, which fetches the rows,
' binds them as a DataTable and then recomputes the totals, breakdown cells and panel positions in
' that order. The Shown handler must finish binding the combos, building the columns and creating
' the date pickers before it sets _Initialised, because LoadPayments does nothing until then. In
' reconciliation mode the Reconciled column becomes visible, each tick also stamps ReconciledDate,
' and a running total sums the ticked rows.
Imports System.IO
Imports System.Linq
Imports System.Text
Imports IXTETOR
Imports IXTETOR.Payments
''' <summary>
''' Cashbook grid of payments. Every filter lives in a private field and is passed to
''' IXTETOR.Payments.List on each LoadPayments. The grid is bound to a DataTable, so reconciliation
''' ticks stay pending row changes until IXTETOR.Payments.Update saves them or RejectChanges rolls them
''' back.
''' </summary>
Public Class frmCashbook

    Private TaxName As String = String.Empty
    ''' <summary>
    ''' Reconciled rows use a darker shade of their type's colour. CellFormatting picks the colour
    ''' from PaymentTypeId (1 sale, 2 purchase, 3 transfer) and IsRowReconciled.
    ''' </summary>
    Private ReadOnly RECONCILED_SALE_COLOUR As Color = Color.FromArgb(0, 110, 200)
    Private ReadOnly RECONCILED_PURCHASE_COLOUR As Color = Color.FromArgb(0, 110, 0)
    Private ReadOnly RECONCILED_TRANSFER_COLOUR As Color = Color.FromArgb(83, 23, 0)
    Private ReadOnly SALE_COLOUR As Color = Color.FromArgb(40, 170, 255)
    Private ReadOnly PURCHASE_COLOUR As Color = Color.FromArgb(50, 170, 0)
    Private ReadOnly TRANSFER_COLOUR As Color = Color.FromArgb(133, 73, 10)

    ''' <summary>
    ''' Filter fields are read only by LoadPayments, so changing one has no effect until the next
    ''' reload.
    ''' </summary>
    Dim _FindFilter As String = String.Empty
    Dim _AccountFilter As String = String.Empty
    Dim _PaymentMethodFilter As String = String.Empty
    ''' <summary>
    ''' Holds the chosen type text with its leading indent removed. _TransferType holds the group
    ''' heading it falls under.
    ''' </summary>
    Dim _PurchaseTypeFilter As String = String.Empty
    ''' <summary>
    ''' Nothing lists all rows, 0 lists rows not reconciled and -1 lists reconciled rows, as set in
    ''' ReconciledViewChanged and btnReconcile_Click.
    ''' </summary>
    Dim _ReconciledFilter As Integer?

    Dim _FromDateFilter As DateTime = Date.Now
    Dim _ToDateFilter As DateTime = Date.Now

    ''' <summary>
    ''' Stays False until the Shown handler has built the grid, so the combo events raised while
    ''' binding do not trigger LoadPayments or label layout.
    ''' </summary>
    Dim _Initialised As Boolean = False
    ''' <summary>
    ''' Holds the reconciled-view index last accepted. It starts at 2, the index that
    ''' btnReconcile_Click selects when reconcile mode starts.
    ''' </summary>
    Dim _OriginalReconciliationViewIndex As Integer = 2
    ''' <summary>
    ''' Holds the grid's horizontal scroll offset in pixels, subtracted when the totals panels are
    ''' placed.
    ''' </summary>
    Dim _ScrollPos As Integer = 0

    ''' <summary>
    ''' The date pickers are created in the Shown handler and hosted in tsDateRange. They are
    ''' Nothing before that.
    ''' </summary>
    Dim dtStartDate As DateTimePicker
    Dim dtEndDate As DateTimePicker

    ''' <summary>
    ''' Holds the per-tax columns added by tsbShowVatBreakdown_Click, so they can be removed again
    ''' and matched by Tag in DoVATBreakdowns.
    ''' </summary>
    Dim VatBreakdownColumnsArray As New ArrayList

    Dim PaymentMethods As List(Of db.PaymentMethod) = Nothing
    Dim PaymentAccounts As List(Of db.PaymentAccount) = Nothing
    Dim Payments As List(Of PaymentsListView) = Nothing
    Dim dtPayments As DataTable = Nothing
    Dim _TransferType As String = String.Empty

    ''' <summary>
    ''' Setting this only updates the field and the search box. The caller must call LoadPayments to
    ''' apply it.
    ''' </summary>
    Public Property FindFilter() As String
        Get
            Return _FindFilter
        End Get
        Set(ByVal value As String)
            _FindFilter = value
            txtSearch.Text = _FindFilter
        End Set
    End Property

    ''' <summary>
    ''' The setter writes to dtStartDate, which only exists after the Shown handler has run, so this
    ''' property must not be set before the form is shown.
    ''' </summary>
    Public Property FromDateFilter() As DateTime
        Get
            Return _FromDateFilter
        End Get
        Set(ByVal value As DateTime)
            _FromDateFilter = value
            dtStartDate.Text = _FromDateFilter.ToShortDateString()
        End Set
    End Property

    ''' <summary>
    ''' Like FromDateFilter, this needs dtEndDate to exist and does not reload the grid.
    ''' </summary>
    Public Property ToDateFilter() As DateTime
        Get
            Return _ToDateFilter
        End Get
        Set(ByVal value As DateTime)
            _ToDateFilter = value
            dtEndDate.Text = _ToDateFilter.ToShortDateString()
        End Set
    End Property

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' The base handler runs first, so the window has already been restored when its bounds are
        ' checked.
        MyBase.WndProc(m)
        ' 0x112 with 0xF120 is WM_SYSCOMMAND with SC_RESTORE.
        If (m.Msg = &H112) AndAlso (m.WParam.ToInt32 = &HF120) Then
            'restore option has been clicked
            InitialiseWindowSettings()
        End If
    End Sub

    Private Sub RestoreWindowSizeDefaults()
        ' Used when a restored window would fall outside the visible area: it moves to the
        ' top-left corner at the default client size.
        Me.Location = New Point(0, 0)

        Me.ClientSize = New System.Drawing.Size(734, 512)
    End Sub

    Private Sub InitialiseWindowSettings()
        ' Uses the width of the parent's pnSideBar as the horizontal limit. Find(...)(0) throws if
        ' the parent has no control of that name.
        Dim w As Integer = Me.ParentForm.Controls.Find("pnSideBar", True)(0).Width

        ' Only a Normal window is checked. For example, with a client width of 734, Location.X of
        ' 400 and a limit w of 1000, the sum 1134 exceeds 1000, so the defaults are restored.
        If Me.WindowState = FormWindowState.Normal And (Me.ClientSize.Width - My.Settings.CashBookClientLocation.X < 0 _
            Or Me.ClientSize.Height - My.Settings.CashBookClientLocation.Y < 0 _
            Or Me.ClientSize.Width + Me.Location.X > w _
            Or Me.ClientSize.Height + Me.Location.Y > Me.ParentForm.Height) Then RestoreWindowSizeDefaults()
    End Sub

    Private Sub InitialiseCashbookForm()
        Me.Location = My.Settings.CashBookClientLocation

        ' A negative saved coordinate puts the form at (0,0) instead.
        If My.Settings.CashBookClientLocation.X < 0 Or My.Settings.CashBookClientLocation.Y < 0 Then
            Me.Location = New Point(0, 0)
        Else
            Me.Location = My.Settings.CashBookClientLocation
        End If

        Me.Size = My.Settings.CashBookClientSize
        Me.WindowState = My.Settings.CashBookWindowState
    End Sub

    ''' <summary>
    ''' This handler, like the click handlers on the panels and toolstrips further down, hides the
    ''' month calendar when the user clicks outside it.
    ''' </summary>
    Private Sub frmCashbook_Click(sender As Object, e As EventArgs) Handles Me.Click
        If MonthCalendar1.Visible Then MonthCalendar1.Visible = False
    End Sub

    Private Sub frmCashbook_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If Me.WindowState = vbNormal Then
            My.Settings.CashBookClientSize = Me.Size
            My.Settings.CashBookClientLocation = Me.Location
        End If
    End Sub

    Private Sub InitialisePaymentAccounts()
        ' Account zero is a blank entry inserted at index 0. Choosing it leaves the combo text
        ' empty, and ddlAccount_SelectedIndexChanged then clears the account filter.
        PaymentAccounts = IXTETOR.Payments.Accounts.List(True, Nothing)
        'add blank row
        Dim oBlank As New db.PaymentAccount
        oBlank.Active = True
        oBlank.Description = String.Empty
        oBlank.PaymentAccountId = 0

        PaymentAccounts.Insert(0, oBlank)

        ' PropName turns the lambda into the property name string that the binding needs, so
        ' ValueMember and DisplayMember follow the db.PaymentAccount members.
        ddlAccount.ComboBox.ValueMember = Helpers.PropName(Of Integer)(Function() PaymentAccounts(0).PaymentAccountId)
        ddlAccount.ComboBox.DisplayMember = Helpers.PropName(Of String)(Function() PaymentAccounts(0).Description)
        ddlAccount.ComboBox.DataSource = PaymentAccounts
    End Sub

    Private Sub InitialisePaymentMethods()
        ' Like the accounts, the list gets a blank first entry so that choosing it clears the
        ' payment-method filter.
        PaymentMethods = Methods.List(Nothing)

        'add blank row
        Dim oBlank As New db.PaymentMethod
        oBlank.Active = True
        oBlank.Description = String.Empty
        oBlank.PaymentMethodTypeId = 0

        PaymentMethods.Insert(0, oBlank)

        ddlPaymentMethods.ComboBox.DisplayMember = Helpers.PropName(Of String)(Function() PaymentMethods(0).Description)
        ddlPaymentMethods.ComboBox.ValueMember = Helpers.PropName(Of Integer)(Function() PaymentMethods(0).PaymentMethodsId)
        ddlPaymentMethods.ComboBox.DataSource = PaymentMethods
    End Sub

    ''' <summary>
    ''' Builds every grid column in code. Other methods depend on the order of the Add calls below:
    ''' index 1 is the image column that the export skips, and MoneyIn, MoneyOut and VAT sit next to
    ''' each other for the totals panels.
    ''' </summary>
    Private Sub InitialiseColumns()
        Dim PaymentIdColumn As New DataGridViewTextBoxColumn
        Dim ImageColumn As New DataGridViewImageColumn

        Dim ReconciledColumnCheckBox As New DataGridViewCheckBoxColumn
        Dim DateColumn As New DataGridViewTextBoxColumn
        Dim RefColumn As New DataGridViewTextBoxColumn
        Dim DescriptionColumn As New DataGridViewTextBoxColumn
        Dim AccountColumn As New DataGridViewTextBoxColumn
        Dim MoneyInColumn As New DataGridViewTextBoxColumn
        Dim MoneyOutColumn As New DataGridViewTextBoxColumn
        Dim VATColumn As New DataGridViewTextBoxColumn
        Dim TotalColumn As New DataGridViewTextBoxColumn
        Dim TransactionRefColumn As New DataGridViewTextBoxColumn

        Dim PaymentMethodsColumn As New DataGridViewTextBoxColumn
        Dim UserIdColumn As New DataGridViewTextBoxColumn
        Dim PurchaseTypeColumn As New DataGridViewTextBoxColumn

        Dim INV_CommentsCol As New DataGridViewTextBoxColumn
        Dim PaymentTypeIdColumn As New DataGridViewTextBoxColumn
        Dim PaymentAccountIdColumn As New DataGridViewTextBoxColumn
        Dim PaymentMethodsIdColumn As New DataGridViewTextBoxColumn
        Dim ReconciledDateColumn As New DataGridViewTextBoxColumn
        Dim InvoiceDateColumn As New DataGridViewTextBoxColumn


        ' 
        ' PaymentIdDataGridViewTextBoxColumn
        ' 
        PaymentIdColumn.DataPropertyName = "PaymentId"
        ' Kept hidden because the edit dialog and DoVATBreakdowns read the payment id from it.
        PaymentIdColumn.HeaderText = "PaymentId"
        PaymentIdColumn.Name = "PaymentId"
        PaymentIdColumn.ReadOnly = True
        PaymentIdColumn.Visible = False
        ' 
        ' PaymentTypeIdDataGridViewImageColumn
        ' 
        ImageColumn.HeaderText = ""
        ImageColumn.MinimumWidth = 22 * gScreenScaling
        ImageColumn.Name = "ImageColumn"
        ImageColumn.ReadOnly = True
        ImageColumn.Resizable = DataGridViewTriState.False
        ImageColumn.Width = 22 * gScreenScaling

        ' 
        ' ReconciledColumnCheckBox
        ' 
        ReconciledColumnCheckBox.DataPropertyName = "Reconciled"
        ReconciledColumnCheckBox.HeaderText = "Reconciled"
        ReconciledColumnCheckBox.Name = "Reconciled"
        ReconciledColumnCheckBox.Visible = False
        ReconciledColumnCheckBox.Width = 75 * gScreenScaling
        ' 
        ' PaymentDateDataGridViewTextBoxColumn
        ' 
        DateColumn.DataPropertyName = "PaymentDate"
        DateColumn.HeaderText = "Date"
        DateColumn.Name = "PaymentDate"
        DateColumn.ReadOnly = True
        DateColumn.Width = 85 * gScreenScaling

        ' The format "d" shows the short date pattern of the current culture.
        Dim dgvCellStyle7 As New System.Windows.Forms.DataGridViewCellStyle()
        dgvCellStyle7.Format = "d"
        dgvCellStyle7.NullValue = Nothing
        DateColumn.DefaultCellStyle = dgvCellStyle7

        ' 
        ' RefDataGridViewTextBoxColumn
        ' 
        RefColumn.DataPropertyName = "OurRef"
        RefColumn.HeaderText = "Our Ref"
        RefColumn.Name = "OurRef"
        RefColumn.ReadOnly = True
        RefColumn.Width = 70 * gScreenScaling
        Dim dgvCellStyle5 As New System.Windows.Forms.DataGridViewCellStyle
        dgvCellStyle5.Alignment = DataGridViewContentAlignment.MiddleCenter
        RefColumn.DefaultCellStyle = dgvCellStyle5

        ' 
        ' DescriptionDataGridViewTextBoxColumn
        ' 
        DescriptionColumn.DataPropertyName = "Description"
        DescriptionColumn.HeaderText = "Description"
        DescriptionColumn.Name = "Comments"
        DescriptionColumn.ReadOnly = True
        DescriptionColumn.Width = 200 * gScreenScaling
        ' 
        ' AccountDataGridViewTextBoxColumn
        ' 
        AccountColumn.DataPropertyName = "Account"
        AccountColumn.HeaderText = "Account"
        AccountColumn.Name = "Account"
        AccountColumn.ReadOnly = True

        Dim dgvCellStyle1 As New System.Windows.Forms.DataGridViewCellStyle()
        dgvCellStyle1.Alignment = DataGridViewContentAlignment.MiddleRight
        ' The third section "#" makes a zero show as a blank cell, and the second section puts
        ' negatives in brackets, so -12.5 displays as (12.50).
        dgvCellStyle1.Format = "#,##0.00;(#,##0.00);#"
        dgvCellStyle1.NullValue = Nothing



        ' 
        ' MoneyInDataGridViewTextBoxColumn
        ' 
        MoneyInColumn.DataPropertyName = "MoneyIn"
        MoneyInColumn.HeaderText = "Money In"
        MoneyInColumn.Name = "MoneyIn"
        MoneyInColumn.ReadOnly = True
        MoneyInColumn.Width = 85 * gScreenScaling
        MoneyInColumn.DefaultCellStyle = dgvCellStyle1

        ' 
        ' MoneyOutDataGridViewTextBoxColumn
        ' 
        MoneyOutColumn.DataPropertyName = "MoneyOut"
        MoneyOutColumn.HeaderText = "Money Out"
        MoneyOutColumn.Name = "MoneyOut"
        MoneyOutColumn.ReadOnly = True
        MoneyOutColumn.Width = 85 * gScreenScaling

        Dim dgvCellStyle2 As New System.Windows.Forms.DataGridViewCellStyle()
        dgvCellStyle2.Alignment = DataGridViewContentAlignment.MiddleRight
        dgvCellStyle2.Format = "#,##0.00;(#,##0.00);#"
        dgvCellStyle2.NullValue = Nothing
        MoneyOutColumn.DefaultCellStyle = dgvCellStyle2

        ' 
        ' TaxAmountDataGridViewTextBoxColumn
        ' 
        VATColumn.DataPropertyName = "Tax"
        VATColumn.HeaderText = IXTETOR.Config.Finance.RegionCurrencyTaxName
        VATColumn.Name = "VAT"
        VATColumn.ReadOnly = True
        VATColumn.Width = 80 * gScreenScaling

        Dim dgvCellStyle3 As New System.Windows.Forms.DataGridViewCellStyle()
        dgvCellStyle3.Alignment = DataGridViewContentAlignment.MiddleRight
        dgvCellStyle3.Format = "#,##0.00;(#,##0.00);#"
        dgvCellStyle3.NullValue = Nothing
        VATColumn.DefaultCellStyle = dgvCellStyle3


        ' 
        ' TotalDataGridViewTextBoxColumn
        ' 
        TotalColumn.HeaderText = "Total"
        TotalColumn.Name = "Total"
        TotalColumn.ReadOnly = True
        TotalColumn.Visible = False
        TotalColumn.Width = 85 * gScreenScaling
        Dim dgvCellStyle4 As New System.Windows.Forms.DataGridViewCellStyle()
        dgvCellStyle4.Alignment = DataGridViewContentAlignment.MiddleRight
        dgvCellStyle4.Format = "#,##0.00;(#,##0.00);#"
        TotalColumn.DefaultCellStyle = dgvCellStyle4

        ' 
        ' TransactionRefDataGridViewTextBoxColumn
        ' 
        TransactionRefColumn.DataPropertyName = "TransactionRef"
        TransactionRefColumn.HeaderText = "Transaction Ref"
        TransactionRefColumn.Name = "TransactionRef"
        TransactionRefColumn.ReadOnly = True
        TransactionRefColumn.Width = 110 * gScreenScaling

        Dim dgvStyle5 As New System.Windows.Forms.DataGridViewCellStyle()
        dgvStyle5.Alignment = DataGridViewContentAlignment.MiddleLeft
        TransactionRefColumn.DefaultCellStyle = dgvStyle5

        ' 
        ' PaymentMethodsDataGridViewTextBoxColumn
        ' 
        PaymentMethodsColumn.DataPropertyName = "PaymentMethod"
        PaymentMethodsColumn.HeaderText = "Payment Method"
        PaymentMethodsColumn.Name = "PaymentMethod"
        PaymentMethodsColumn.ReadOnly = True
        PaymentMethodsColumn.Width = 120 * gScreenScaling

        ' 
        ' UserIdDataGridViewTextBoxColumn
        ' 
        UserIdColumn.DataPropertyName = "UserId"
        UserIdColumn.HeaderText = "UserId"
        UserIdColumn.Name = "UserId"
        UserIdColumn.ReadOnly = True
        UserIdColumn.Visible = False
        ' 
        ' PaymentTypeDataGridViewTextBoxColumn
        ' 
        PurchaseTypeColumn.DataPropertyName = "PurchaseType"
        PurchaseTypeColumn.HeaderText = "Type"
        PurchaseTypeColumn.Name = "PurchaseType"
        PurchaseTypeColumn.ReadOnly = True
        PurchaseTypeColumn.Width = 150 * gScreenScaling

        ' 
        ' CommentsDataGridViewTextBoxColumn
        ' 
        INV_CommentsCol.DataPropertyName = "Comments"
        INV_CommentsCol.HeaderText = "Comments"
        INV_CommentsCol.Name = "DataGridViewTextBoxColumn1"
        INV_CommentsCol.ReadOnly = True
        INV_CommentsCol.Width = 150 * gScreenScaling


        ' 
        ' PaymentTypeIdDataGridViewTextBoxColumn
        ' 
        PaymentTypeIdColumn.DataPropertyName = "PaymentTypeId"
        PaymentTypeIdColumn.HeaderText = "PaymentTypeId"
        PaymentTypeIdColumn.Name = "PaymentTypeId"
        PaymentTypeIdColumn.ReadOnly = True
        PaymentTypeIdColumn.Visible = False
        ' 
        ' PaymentAccountIdDataGridViewTextBoxColumn
        ' 
        PaymentAccountIdColumn.DataPropertyName = "PaymentAccountId"
        PaymentAccountIdColumn.HeaderText = "PaymentAccountId"
        PaymentAccountIdColumn.Name = "PaymentAccountId"
        PaymentAccountIdColumn.ReadOnly = True
        PaymentAccountIdColumn.Resizable = DataGridViewTriState.True
        PaymentAccountIdColumn.Visible = False
        PaymentAccountIdColumn.Width = 120 * gScreenScaling
        ' 
        ' PaymentMethodIdDataGridViewTextBoxColumn
        ' 
        PaymentMethodsIdColumn.DataPropertyName = "PaymentMethodId"
        PaymentMethodsIdColumn.HeaderText = "PaymentMethodId"
        PaymentMethodsIdColumn.Name = "PaymentMethodId"
        PaymentMethodsIdColumn.ReadOnly = True
        PaymentMethodsIdColumn.Resizable = DataGridViewTriState.True
        PaymentMethodsIdColumn.Visible = False
        PaymentMethodsIdColumn.Width = 120 * gScreenScaling

        ' 
        ' ReconciledDateDataGridViewTextBoxColumn
        ' 
        ReconciledDateColumn.DataPropertyName = "ReconciledDate"
        ReconciledDateColumn.HeaderText = "Reconciled Date"
        ReconciledDateColumn.Name = "ReconciledDate"
        ReconciledDateColumn.ReadOnly = True
        ReconciledDateColumn.Visible = False
        ReconciledDateColumn.Width = 75 * gScreenScaling

        ' 
        ' InvoiceDateDataGridViewTextBoxColumn
        ' 
        InvoiceDateColumn.DataPropertyName = "InvoiceDate"
        InvoiceDateColumn.HeaderText = "InvoiceDate"
        InvoiceDateColumn.Name = "InvoiceDate"
        InvoiceDateColumn.ReadOnly = True
        InvoiceDateColumn.Visible = False
        InvoiceDateColumn.DefaultCellStyle.NullValue = String.Empty

        Dim dgvCellStyle6 As New System.Windows.Forms.DataGridViewCellStyle()
        dgvCellStyle6.Format = "d"
        InvoiceDateColumn.DefaultCellStyle = dgvCellStyle6

        ' Clears any existing columns first, so running this again does not duplicate them.
        DataGridView1.Columns.Clear()
        DataGridView1.Columns.Add(PaymentIdColumn)

        DataGridView1.Columns.Add(ImageColumn)
        DataGridView1.Columns.Add(ReconciledDateColumn)
        DataGridView1.Columns.Add(ReconciledColumnCheckBox)
        DataGridView1.Columns.Add(DateColumn)
        DataGridView1.Columns.Add(RefColumn)
        DataGridView1.Columns.Add(DescriptionColumn)
        DataGridView1.Columns.Add(AccountColumn)
        DataGridView1.Columns.Add(MoneyInColumn)
        DataGridView1.Columns.Add(MoneyOutColumn)
        DataGridView1.Columns.Add(VATColumn)
        DataGridView1.Columns.Add(TotalColumn)
        DataGridView1.Columns.Add(TransactionRefColumn)
        DataGridView1.Columns.Add(PaymentMethodsColumn)
        DataGridView1.Columns.Add(UserIdColumn)
        DataGridView1.Columns.Add(PurchaseTypeColumn)
        DataGridView1.Columns.Add(INV_CommentsCol)
        DataGridView1.Columns.Add(PaymentTypeIdColumn)
        DataGridView1.Columns.Add(PaymentAccountIdColumn)
        DataGridView1.Columns.Add(PaymentMethodsIdColumn)
        DataGridView1.Columns.Add(InvoiceDateColumn)


    End Sub

    ''' <summary>
    ''' Loads/Reloads the datagrid and loads totals in the bottom panel
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LoadPayments()
        If _Initialised Then
            Try
                Me.Cursor = Cursors.WaitCursor
                ' Column generation is off, so only the columns from InitialiseColumns appear,
                ' whatever fields the DataTable has.
                Me.DataGridView1.AutoGenerateColumns = False

                ' Unbinding before the fetch leaves the grid empty, not stale, if
                ' IXTETOR.Payments.List throws.
                DataGridView1.DataSource = Nothing
                ' Every filter field goes in on each call. Any pending ticks in the old dtPayments
                ' are dropped when the new table replaces it.
                Payments = IXTETOR.Payments.List(_FindFilter, _AccountFilter, _PaymentMethodFilter, _ReconciledFilter, _PurchaseTypeFilter, _TransferType, _FromDateFilter, _ToDateFilter, Nothing)
                dtPayments = ToDataTable(Payments)

                ' The steps after binding need the new grid rows. DoTotals and DoVATBreakdowns
                ' walk DataGridView1.Rows, and the label layout uses the column widths.
                DataGridView1.DataSource = dtPayments
                DoTotals()
                LockReconciled()
                DoVATBreakdowns()
                UpdateTotalLabelPositions()

            Catch ex As Exception
                ' An exception whose message contains "timeout" in any case is taken as a result
                ' set that is too large, and the user is asked for a narrower date range.
                If ex.Message.ToUpper().Contains("TIMEOUT") Then
                    MessageBox.Show("Your selection returned too many results. Please choose a smaller range of dates to view.", "Timeout Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    MessageBox.Show("Could not cashbook transactions." + vbCrLf + vbCrLf + ex.Message, "Cashbook Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Finally
                Me.Cursor = Cursors.Default
            End Try

        End If
    End Sub

    Private Sub DataGridView1_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DataGridView1.CellFormatting
        Try
            ' Check for the bound column.
            If e.ColumnIndex < 0 Then Return
            If Me.DataGridView1.Columns(e.ColumnIndex).Name = "ImageColumn" Then

                ' Only the image cell's formatting sets the whole row's ForeColor, so every cell's
                ' text takes the type colour. A PaymentTypeId other than 1, 2 or 3 gets no image
                ' and keeps its previous colour.
                Select Case Me.DataGridView1.Rows(e.RowIndex).Cells("PaymentTypeId").Value
                    Case 1
                        ' Sales use image 1, purchases image 0 and transfers image 2 of
                        ' ImageList1.
                        e.Value = ImageList1.Images(1)
                        If IsRowReconciled(e.RowIndex) Then
                            Me.DataGridView1.Rows(e.RowIndex).DefaultCellStyle.ForeColor = RECONCILED_SALE_COLOUR
                        Else
                            Me.DataGridView1.Rows(e.RowIndex).DefaultCellStyle.ForeColor = SALE_COLOUR
                        End If
                    Case 2
                        e.Value = ImageList1.Images(0)
                        If IsRowReconciled(e.RowIndex) Then
                            Me.DataGridView1.Rows(e.RowIndex).DefaultCellStyle.ForeColor = RECONCILED_PURCHASE_COLOUR
                        Else
                            Me.DataGridView1.Rows(e.RowIndex).DefaultCellStyle.ForeColor = PURCHASE_COLOUR
                        End If
                    Case 3
                        e.Value = ImageList1.Images(2)
                        If IsRowReconciled(e.RowIndex) Then
                            Me.DataGridView1.Rows(e.RowIndex).DefaultCellStyle.ForeColor = RECONCILED_TRANSFER_COLOUR
                        Else
                            Me.DataGridView1.Rows(e.RowIndex).DefaultCellStyle.ForeColor = TRANSFER_COLOUR
                        End If

                End Select
            End If

        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    'Returns whether or not a row is marked as reconciled.
    Private Function IsRowReconciled(RowNum As Integer) As Boolean
        ' Header rows, DBNull and False all count as not reconciled, so a row whose value was
        ' never set is treated as unticked.
        If RowNum < 0 Then
            Return False
        ElseIf Me.DataGridView1.Rows(RowNum).Cells("Reconciled").Value Is DBNull.Value Then
            Return False
        ElseIf Me.DataGridView1.Rows(RowNum).Cells("Reconciled").Value = False Then
            Return False
        Else
            Return True
        End If
    End Function

    Private Function PaymentsHaveChanges() As Boolean
        If dtPayments Is Nothing Then
            Return False
        Else
            ' GetChanges returns Nothing when no row has been added, modified or deleted since the
            ' last AcceptChanges or RejectChanges.
            Return dtPayments.GetChanges IsNot Nothing
        End If
    End Function

    Private Sub DataGridView1_CellMouseUp(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseUp
        If btnReconcile.Checked Then
            ' Clearing the current cell ends the checkbox edit, and EndEdit pushes it into the
            ' DataRow, so the change check below sees the tick just made.
            DataGridView1.CurrentCell = Nothing
            DataGridView1.EndEdit()
            ' The apply and cancel buttons stay enabled only while pending changes exist.
            ' Unticking a row again leaves the row modified, so the buttons stay enabled.
            If PaymentsHaveChanges() Then
                btnApplyReconcile.Enabled = True
                btnCancelReconciliation.Enabled = True
            Else
                btnApplyReconcile.Enabled = False
                btnCancelReconciliation.Enabled = False
            End If

            UpdateReconcileTotal()
        End If
    End Sub

    Private Sub PositionCalendar(ByVal TextBox As Control)
        ' Places the calendar under the date toolstrip with its right edge on the given control's
        ' right edge. If that would start left of zero, for example a right edge of 150 with a
        ' calendar 227 wide, it aligns to the control's left edge instead, offset by the
        ' toolstrip.
        MonthCalendar1.Top = tsDateRange.Bottom

        If TextBox.Right - MonthCalendar1.Width < 0 Then
            MonthCalendar1.Left = tsDateRange.Left + TextBox.Left
        Else
            MonthCalendar1.Left = TextBox.Right - MonthCalendar1.Width
        End If

    End Sub

    Private Sub frmAccounts_Resize(sender As System.Object, e As EventArgs) Handles Me.Resize
    End Sub

    'Changing these combos refreshes the payments 

    Private Sub ddlReconciled_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddlReconciled.SelectedIndexChanged
        ' Each of the three texts leads to the same call. Any other text, such as one typed into
        ' the combo, does nothing.
        If Me.ddlReconciled.Text = String.Empty Then ReconciledViewChanged()
        If Me.ddlReconciled.Text = "Reconciled" Then ReconciledViewChanged()
        If Me.ddlReconciled.Text = "Not Reconciled" Then ReconciledViewChanged()
    End Sub

    Private Sub ddlAccount_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddlAccount.SelectedIndexChanged
        If Me.ddlAccount.Text = String.Empty Then
            _AccountFilter = String.Empty

        Else
            ' The filter passed to Payments.List is the account Description, not its id.
            _AccountFilter = DirectCast(Me.ddlAccount.SelectedItem, db.PaymentAccount).Description
        End If
        LoadPayments()
    End Sub

    Private Sub ddlType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddlType.SelectedIndexChanged
        ' The blank separator entries between groups also land here, so choosing one clears both
        ' the type and group filters.
        If Me.ddlType.Text = String.Empty Then
            _PurchaseTypeFilter = String.Empty
            _TransferType = String.Empty
        Else

            ' Finds where each heading sits in the list, then takes the last heading at or before
            ' the selection as the group. For example, with items "", "SALES ", "   Retail", "",
            ' "PURCHASES ", "   Stock", "", "TRANSFERS ", index 5 is below 7 and at least 4, so
            ' the group is PURCHASES and the filter is "Stock".
            Dim CurrentIndex As Integer = ddlType.SelectedIndex

            Dim SalesIndex As Integer = 0
            Dim PurchasesIndex As Integer = 0
            Dim TransfersIndex As Integer = 0
            Dim Index As Integer = 0

            For Each ddlItem As String In ddlType.Items
                Select Case ddlItem
                    ' The headings carry a trailing space, so these literals must match the text
                    ' added in the Shown handler exactly.
                    Case "SALES "
                        SalesIndex = Index
                    Case "PURCHASES "
                        PurchasesIndex = Index
                    Case "TRANSFERS "
                        TransfersIndex = Index

                End Select
                Index += 1
            Next

            ' The headings are checked from the last group upward, because each test is only a
            ' lower bound.
            If CurrentIndex >= TransfersIndex Then
                _TransferType = "TRANSFERS"
            ElseIf CurrentIndex >= PurchasesIndex Then
                _TransferType = "PURCHASES"
            ElseIf CurrentIndex >= SalesIndex Then
                _TransferType = "SALES"
            End If

            ' TrimStart removes the three-space indent of a sub-type but keeps a heading's
            ' trailing space, so choosing "SALES " sends "SALES " as the type filter.
            _PurchaseTypeFilter = ddlType.Text.TrimStart()

        End If

        LoadPayments()

    End Sub

    Private Sub LockReconciled()

    End Sub
    ''' <summary>
    ''' Sums the money and tax cells of every grid row into the footer labels. Its totals only
    ''' change after LoadPayments or a header click, not after reconciliation ticks.
    ''' </summary>
    Private Sub DoTotals()
        Dim TotalMoneyIn As Decimal = 0
        Dim TotalMoneyOut As Decimal = 0
        Dim TotalTax As Decimal = 0
        Dim TotalDifference As Decimal

        For Each row As DataGridViewRow In DataGridView1.Rows()

            ' DBNull cells are skipped, so a row with only MoneyOut adds nothing to TotalMoneyIn.
            If Not row.Cells("MoneyIn").Value Is DBNull.Value Then
                TotalMoneyIn += row.Cells("MoneyIn").Value
                If DataGridView1.Columns("Total").Visible Then
                    If row.Cells("PaymentTypeId").Value = 1 Then
                        row.Cells("Total").Value = row.Cells("MoneyIn").Value
                    ElseIf row.Cells("PaymentTypeId").Value = 2 Then
                        row.Cells("Total").Value = row.Cells("MoneyIn").Value
                    ElseIf row.Cells("PaymentTypeId").Value = 3 Then
                        row.Cells("Total").Value = row.Cells("MoneyIn").Value
                    End If
                End If
            End If
            If Not row.Cells("MoneyOut").Value Is DBNull.Value Then

                TotalMoneyOut += row.Cells("MoneyOut").Value
                If DataGridView1.Columns("Total").Visible Then
                    If row.Cells("PaymentTypeId").Value = 1 Then
                        ' In the Total column money out is shown negated, so 40 out shows as
                        ' (40.00).
                        row.Cells("Total").Value = row.Cells("MoneyOut").Value * -1
                    ElseIf row.Cells("PaymentTypeId").Value = 2 Then
                        row.Cells("Total").Value = row.Cells("MoneyOut").Value * -1
                    ElseIf row.Cells("PaymentTypeId").Value = 3 Then
                        row.Cells("Total").Value = row.Cells("MoneyOut").Value * -1
                    End If
                End If

            End If
            If Not row.Cells("VAT").Value Is DBNull.Value Then
                TotalTax += row.Cells("VAT").Value
            End If

        Next

        ' Difference is in minus out. For example, 150 in and 40 out shows 110.00, while 10 in and
        ' 25 out shows (15.00).
        TotalDifference = TotalMoneyIn + TotalMoneyOut * -1
        lblMoneyIn.Text = TotalMoneyIn.ToString("#,##0.00;(#,##0.00)")
        lblMoneyOut.Text = TotalMoneyOut.ToString("#,##0.00;(#,##0.00)")
        lblVAT.Text = TotalTax.ToString("#,##0.00;(#,##0.00)")
        lblDifference.Text = TotalDifference.ToString("#,##0.00;(#,##0.00)")

    End Sub

    Private Sub DataGridView1_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles DataGridView1.ColumnWidthChanged
        UpdateTotalLabelPositions()
    End Sub

    ''' <summary>
    ''' Lines the MoneyIn, MoneyOut and VAT total panels up under their columns by adding the widths
    ''' of the visible columns from the left. For example, with no scroll, 41 for row headers, and
    ''' widths of 22, 85, 70, 200, 100 and 85 up to MoneyIn, X is 603 and pnMoneyIn.Left is 603 - 85
    ''' + 3 = 521.
    ''' </summary>
    Private Sub UpdateTotalLabelPositions()
        ' Column lookups by name would fail before InitialiseColumns has run, so nothing happens
        ' until setup is done.
        If Not _Initialised Then Exit Sub

        Dim FirstTotalColIndex As Integer = Me.DataGridView1.Columns("MoneyIn").Index
        Dim i As Integer

        ' Starting from minus the scroll offset keeps the panels under their columns while the
        ' grid scrolls sideways.
        Dim X As Integer = _ScrollPos * -1
        Dim MoneyInColIndex As Integer = 0

        X += DataGridView1.RowHeadersWidth

        ' The loop includes MoneyIn itself. Since MoneyIn is visible, MoneyInColIndex ends on it.
        For i = 0 To FirstTotalColIndex

            If DataGridView1.Columns(i).Visible Then
                X += DataGridView1.Columns(i).Width + DataGridView1.Columns(i).DividerWidth
                MoneyInColIndex = i
            End If

        Next

        pnMoneyIn.Width = DataGridView1.Columns(MoneyInColIndex).Width
        pnMoneyIn.Left = X - pnMoneyIn.Width + 3

        ' MoneyOut and VAT are assumed to be the next two columns, which is why the breakdown
        ' columns are inserted after VAT and not before it.
        X += DataGridView1.Columns(MoneyInColIndex + 1).Width
        pnMoneyOut.Width = DataGridView1.Columns(MoneyInColIndex + 1).Width
        pnMoneyOut.Left = X - pnMoneyOut.Width + 3

        X += DataGridView1.Columns(MoneyInColIndex + 2).Width
        pnVAT.Width = DataGridView1.Columns(MoneyInColIndex + 2).Width
        pnVAT.Left = X - pnVAT.Width + 3


    End Sub

    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        Try
            If e.RowIndex = -1 Then
                Exit Sub
            End If

            ' A double-click on the Reconciled column is ignored, so ticking rows does not open an
            ' editor.
            If DataGridView1.SelectedCells(0).OwningColumn.Name = "Reconciled" Then
                Exit Sub
            End If

            Dim RowIndex As Integer = DataGridView1.SelectedCells(0).RowIndex

            ' A double-click on OurRef or the column named "Comments" opens the source order or
            ' purchase, except for transfers, which fall through to the transfer dialog below.
            If (DataGridView1.SelectedCells(0).OwningColumn.Name = "OurRef" Or DataGridView1.SelectedCells(0).OwningColumn.Name = "Comments") _
                And Not CInt(DataGridView1.Rows(RowIndex).Cells("PaymentTypeId").Value) = 3 Then
                'Open last customer's Order form
                If DataGridView1.Rows(RowIndex).Cells("PaymentTypeId").Value = 1 Then
                    For Each childForm As Form In Me.MdiChildren
                        ' The lookarounds make OurRef match only as a whole number in the window
                        ' title, so 12 does not match an order titled 123.
                        If childForm.Text.Contains("Order") AndAlso System.Text.RegularExpressions.Regex.IsMatch(childForm.Text, "(?<!\d)" & System.Text.RegularExpressions.Regex.Escape(CStr(DataGridView1.Rows(RowIndex).Cells("OurRef").Value)) & "(?!\d)") Then

                            If childForm.WindowState = FormWindowState.Minimized Then
                                childForm.WindowState = FormWindowState.Normal
                            End If

                            childForm.BringToFront()
                            Exit Sub

                        End If
                    Next

                    Try
                        Me.Cursor = Cursors.WaitCursor

                        Dim oForm As New OrderForm
                        ' For a sale, OurRef is used as the order number. An already open window
                        ' for that order is brought to the front instead of opening a second one.
                        oForm.OrderNo = DataGridView1.Rows(RowIndex).Cells("OurRef").Value
                        oForm.FormCreateReason = FormCreateReasons.fcrEdit
                        oForm.MdiParent = Me.ParentForm
                        oForm.Show()

                    Catch ex As Exception

                    Finally
                        Me.Cursor = Cursors.Default
                    End Try

                ElseIf DataGridView1.Rows(RowIndex).Cells("PaymentTypeId").Value = 2 Then
                    'Open last Supplier's Purchase form
                    For Each childForm As Form In Me.MdiChildren
                        ' For a purchase, the OurRef match is a plain substring test, without the
                        ' digit boundaries used for orders.
                        If childForm.Text.Contains("Purchase") And childForm.Text.Contains(DataGridView1.Rows(RowIndex).Cells("OurRef").Value) Then

                            If childForm.WindowState = FormWindowState.Minimized Then
                                childForm.WindowState = FormWindowState.Normal
                            End If

                            childForm.BringToFront()
                            Exit Sub

                        End If
                    Next

                    Try
                        Me.Cursor = Cursors.WaitCursor

                        Dim oForm As New PurchaseForm
                        oForm.PurchaseNo = DataGridView1.Rows(RowIndex).Cells("OurRef").Value
                        oForm.reason = FormCreateReasons.fcrEdit
                        oForm.MdiParent = Me.ParentForm
                        oForm.Show()

                    Catch ex As Exception

                    Finally
                        Me.Cursor = Cursors.Default
                    End Try
                End If

                Exit Sub
            End If

            ' Open new edit form depending on PaymentTypeId

            Select Case CInt(DataGridView1.Rows(RowIndex).Cells("PaymentTypeId").Value)

                ' Sales and purchases both open frmPaymentEdit on the PaymentId. The grid reloads
                ' only when the dialog returns OK.
                Case 2
                    Dim dlg As New frmPaymentEdit
                    dlg.PaymentId = DataGridView1.Rows(RowIndex).Cells("PaymentId").Value
                    If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        LoadPayments()
                    End If
                    dlg.Dispose()

                Case 1
                    Dim dlg As New frmPaymentEdit
                    dlg.PaymentId = DataGridView1.Rows(RowIndex).Cells("PaymentId").Value
                    If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        LoadPayments()
                    End If
                    dlg.Dispose()

                Case 3
                    ' For a transfer, OurRef holds the TransferId that the transfer dialog loads.
                    Dim dlg As New frmTransfer
                    dlg.CreateReason = FormCreateReasons.fcrEdit
                    dlg.TransferId = DataGridView1.Rows(RowIndex).Cells("OurRef").Value
                    If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        LoadPayments()
                    End If
                    dlg.Dispose()


            End Select

        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try

    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
    End Sub

    Private Sub tsbSetDay_Click(sender As Object, e As EventArgs) Handles tsbSetDay.Click
        ' Each quick-range button passes its range through ConvertDateFirstThing and
        ' ConvertDateLastThing, updates the pickers and reloads. The week button starts 7 days
        ' back, the month button one month back and the year button one year back, all ending now.
        _FromDateFilter = ConvertDateFirstThing(Date.Now)
        _ToDateFilter = ConvertDateLastThing(Date.Now)
        dtStartDate.Text = _FromDateFilter.ToShortDateString()
        dtEndDate.Text = _ToDateFilter.ToShortDateString()
        LoadPayments()
    End Sub

    Private Sub tsbSetWeek_Click(sender As Object, e As EventArgs) Handles tsbSetWeek.Click
        _FromDateFilter = ConvertDateFirstThing(Date.Now.AddDays(-7))
        _ToDateFilter = ConvertDateLastThing(Date.Now)
        dtStartDate.Text = _FromDateFilter.ToShortDateString()
        dtEndDate.Text = _ToDateFilter.ToShortDateString()
        LoadPayments()
    End Sub

    Private Sub tsbSetMonth_Click(sender As Object, e As EventArgs) Handles tsbSetMonth.Click
        _FromDateFilter = ConvertDateFirstThing(Date.Now.AddMonths(-1))
        _ToDateFilter = ConvertDateLastThing(Date.Now)
        dtStartDate.Text = _FromDateFilter.ToShortDateString()
        dtEndDate.Text = _ToDateFilter.ToShortDateString()
        LoadPayments()
    End Sub

    Private Sub tsbSetYear_Click(sender As Object, e As EventArgs) Handles tsbSetYear.Click
        _FromDateFilter = ConvertDateFirstThing(Date.Now.AddYears(-1))
        _ToDateFilter = ConvertDateLastThing(Date.Now)
        dtStartDate.Text = _FromDateFilter.ToShortDateString()
        dtEndDate.Text = _ToDateFilter.ToShortDateString()
        LoadPayments()
    End Sub

    Private Sub frmAccounts_Shown(sender As System.Object, e As EventArgs) Handles Me.Shown

        Try
            ' The steps below have to run in this order. The combos and columns exist before any
            ' load, and the date pickers exist before anything writes their Text. _Initialised is
            ' set last, so the combo events raised while binding do not load the grid early.
            Me.Cursor = Cursors.WaitCursor

            Me.Size = My.Settings.CashBookClientSize

            If My.Settings.CashBookClientLocation.X < 0 Or My.Settings.CashBookClientLocation.Y < 0 Then
                Me.Location = New Point(0, 0)
            Else
                Me.Location = My.Settings.CashBookClientLocation
            End If

            ' TaxName is read once here and used for the tax total label and the breakdown
            ' tooltip.
            TaxName = IXTETOR.Config.Finance.RegionCurrencyTaxName

            _FromDateFilter = ConvertDateFirstThing(Date.Now)
            _ToDateFilter = ConvertDateLastThing(Date.Now)

            InitialisePaymentAccounts()
            InitialisePaymentMethods()
            InitialiseColumns()

            ' The reconciliation toolbar is shown only when gClient shares a bit with the mask
            ' 544.
            If (gClient And 544) <> 0 Then
                tsReconcilliation.Visible = True
            Else
                tsReconcilliation.Visible = False
            End If
            ' The type list is built as groups: a blank entry, a heading with a trailing space,
            ' then indented sub-types. ddlType_SelectedIndexChanged depends on this layout to find
            ' the group.
            ddlType.Items.Add("")
            ddlType.Items.Add("SALES ")

            For Each oType As db.OrderType In IXTETOR.Orders.Types.List(Nothing)
                ddlType.Items.Add("   " + oType.Description)
            Next
            ddlType.Items.Add("")
            ddlType.Items.Add("PURCHASES ")

            Dim PurchaseTypes As List(Of db.PurchaseType) = IXTETOR.Purchases.Types.List(Nothing)
            For Each pType In PurchaseTypes
                ddlType.Items.Add("   " + pType.Description)
            Next

            ddlType.Items.Add("")
            ddlType.Items.Add("TRANSFERS ")

            ' Keeps the calendar above the grid and toolbars when it is shown.
            MonthCalendar1.BringToFront()

            dtStartDate = New DateTimePicker
            dtStartDate.Width = 196 * gScreenScaling
            dtStartDate.Text = _FromDateFilter.ToShortDateString()

            Dim tsStartHost As ToolStripControlHost = New ToolStripControlHost(dtStartDate)

            ' The pickers go in at toolstrip positions 1 and 3, so they sit between the
            ' toolstrip's existing items.
            tsDateRange.Items.Insert(1, tsStartHost)

            dtEndDate = New DateTimePicker
            dtEndDate.Width = 196 * gScreenScaling
            dtEndDate.Text = _ToDateFilter.ToShortDateString()

            Dim tsEndHost As ToolStripControlHost = New ToolStripControlHost(dtEndDate)
            tsDateRange.Items.Insert(3, tsEndHost)

            If Not IXTETOR.Config.Finance.IsVATRegistered Then pnVAT.Visible = False
            lblTaxTotal.Text = "Total " + TaxName
            ' Formats the tax name into the tooltip text set in the designer.
            tsbShowVatBreakdown.ToolTipText = String.Format(tsbShowVatBreakdown.ToolTipText, TaxName)

            LockReconciled()
            txtSearch.Focus()
            _Initialised = True

            UpdateTotalLabelPositions()

            LoadPayments()
            ' Without VAT registration the VAT column is hidden after the first load. The pnVAT
            ' panel was already hidden above.
            If Not IXTETOR.Config.Finance.IsVATRegistered Then
                DataGridView1.Columns("VAT").Visible = False
                lblVAT.Visible = False
            End If
        Catch ex As Exception
            ' The exception is rethrown after the Finally block resets the cursor, so a setup
            ' failure is not hidden.
            Throw

        Finally
            Me.UseWaitCursor = False
            Me.Cursor = Cursors.Default

        End Try

    End Sub

    Private Sub tsbExport_Click(sender As Object, e As EventArgs) Handles tsbExport.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            ' Ends any open edit first, so a pending checkbox change shows in the exported values.
            DataGridView1.EndEdit()
            Me.SaveFileDialog1.Title = "Export Current View to CSV"
            Dim strHeader As String = String.Empty

            If Me.SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                'loop through each column and add a comma to the end
                For Each dgvc As DataGridViewColumn In Me.DataGridView1.Columns

                    ' Column 1 is the image column. It and UserId are left out of the file. Every
                    ' other column is written, including the hidden id and date columns.
                    If dgvc.Index = 1 OrElse dgvc.HeaderText = "UserId" Then
                        Continue For
                    End If
                    Dim strColHeader As String = dgvc.HeaderText
                    If dgvc.HeaderText = "PaymentTypeId" Then strColHeader = "Transaction Type"

                    strHeader += strColHeader + ","

                Next

                'trim the end comma off
                strHeader = strHeader.TrimEnd(",")

                'add a carriage return (vbCr)
                strHeader += vbCr + vbLf

                'loop through each row in the data grid view
                For Each dgvr As DataGridViewRow In Me.DataGridView1.Rows

                    ' DoEvents runs for each row so the window keeps repainting during a long
                    ' export.
                    System.Windows.Forms.Application.DoEvents()

                    Dim strCellValue As String = String.Empty

                    For Each dgvc As DataGridViewCell In dgvr.Cells

                        If DataGridView1.Columns(dgvc.ColumnIndex).HeaderText = "Account" Or DataGridView1.Columns(dgvc.ColumnIndex).HeaderText = "Payment Method" Then
                            If dgvc.FormattedValue Is Nothing Then
                                System.Console.WriteLine("Got NULL cell!!!")
                            End If
                        End If

                        If dgvc.ColumnIndex = 1 OrElse DataGridView1.Columns(dgvc.ColumnIndex).HeaderText = "UserId" Then
                            Continue For
                        End If

                        ' An empty Reconciled cell is written as "No". Other empty cells become an
                        ' empty field.
                        If dgvc.Value Is DBNull.Value OrElse dgvc.Value Is Nothing Then
                            If DataGridView1.Columns(dgvc.ColumnIndex).HeaderText = "Reconciled" Then
                                strCellValue = "No"
                            Else
                                strCellValue = String.Empty
                            End If
                        Else
                            ' The PaymentTypeId code is written as a word: 1 is Sale, 2 is
                            ' Purchase and 3 is Transfer.
                            If DataGridView1.Columns(dgvc.ColumnIndex).HeaderText = "PaymentTypeId" Then
                                Select Case CInt(dgvc.FormattedValue)
                                    Case 1
                                        strCellValue = "Sale"
                                    Case 2
                                        strCellValue = "Purchase"
                                    Case 3
                                        strCellValue = "Transfer"
                                End Select

                            ElseIf DataGridView1.Columns(dgvc.ColumnIndex).HeaderText = "Reconciled" Then
                                If dgvc.FormattedValue = "True" Then
                                    strCellValue = "Yes"
                                Else
                                    strCellValue = "No"
                                End If
                            ElseIf DataGridView1.Columns(dgvc.ColumnIndex).HeaderText = "InvoiceDate" Then
                                'dd/MM/yyyy HH:mm:ss
                                If Date.MinValue = dgvc.Value Then
                                    strCellValue = String.Empty
                                Else
                                    strCellValue = String.Empty
                                    If IsDate(dgvc.Value) Then
                                        Dim FDate As Date = CDate(dgvc.Value)
                                        strCellValue = FDate.ToString("dd/MM/yyyy HH:mm:ss")
                                    End If

                                End If
                            Else
                                ' Values are not quoted, so commas are removed to keep the fields
                                ' aligned. A formatted 1,234.50 becomes 1234.50, and a zero
                                ' amount, formatted as blank, stays blank.
                                strCellValue = dgvc.FormattedValue.ToString.Replace(",", "")
                                ' Because CR is replaced first, "a" CR LF "b" becomes "a.b", and
                                ' the later vbCrLf replace finds nothing.
                                strCellValue = strCellValue.Replace(vbCr, ".")
                                strCellValue = strCellValue.Replace(vbLf, "")
                                strCellValue = strCellValue.Replace(vbTab, " ")
                                strCellValue = strCellValue.Replace(vbCrLf, ".")
                            End If

                        End If

                        strHeader += strCellValue + ","

                    Next

                    'trim the end comma off
                    strHeader = strHeader.TrimEnd(",")

                    'add a carriage return (vbCr)
                    strHeader += vbCr + vbLf


                Next

                ' Removing the final CR LF means the file does not end with a line break.
                strHeader = strHeader.TrimEnd(ControlChars.Cr, ControlChars.Lf)

                ' Encoding.UTF8 writes a byte order mark at the start of the file. The writer
                ' overwrites any existing file.
                Dim strmWriter As New StreamWriter(Me.SaveFileDialog1.FileName, False, Encoding.UTF8)

                strmWriter.Write(strHeader)

                strmWriter.Close()

                MessageBox.Show("Export to CSV Completed", "Export Complete", MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If

        Catch ex As Exception
            MessageBox.Show("Could not save cashbook to CSV file." + vbCrLf + vbCrLf + ex.Message, "Export Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try


    End Sub

    Private Sub txtSearch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Enter is marked handled so the text box does not act on the key itself. Only the search
        ' text is applied here, without the date pickers.
        If e.KeyChar = Chr(Keys.Enter) Then
            e.Handled = True

            _FindFilter = txtSearch.Text
            LoadPayments()
        End If
    End Sub

    Private Sub tsbSearch_Click(sender As Object, e As EventArgs) Handles tsbSearch.Click
        ' Search also reads both date pickers, so typed dates take effect together with the search
        ' text.
        _FindFilter = txtSearch.Text
        _FromDateFilter = ConvertDateFirstThing(dtStartDate.Text)
        _ToDateFilter = ConvertDateLastThing(dtEndDate.Text)
        LoadPayments()
    End Sub

    Private Sub tsbResetSearch_Click(sender As Object, e As EventArgs) Handles tsbResetSearch.Click
        ' Reset sends "%" as the find filter while clearing the box, instead of an empty string.
        _FindFilter = "%"
        txtSearch.Text = ""
        LoadPayments()
    End Sub

    Private Sub txtSearch_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyUp
        If e.KeyCode = Keys.Enter Then
            ' Enter in the search box runs the same path as the search button, dates included.
            Me.tsbSearch_Click(Me, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Set when a deletion is confirmed, to the row of the first selected cell, and reset to -1
    ''' when it is declined.
    ''' </summary>
    Dim RowToBeDeleted As Integer = -1

    Private Sub DataGridView1_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DataGridView1.UserDeletingRow
        If MessageBox.Show("Are you sure you want to delete the selected transaction?" & vbCrLf & vbCrLf & _
                           "Please note that if you are deleting a Transfer, then both the related transactions " & _
                           "(the 'From' and 'To' transactions) will be deleted for the Transfer.", "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            ' Cancelling here leaves the row and the DataTable unchanged.
            e.Cancel = True
            RowToBeDeleted = -1
        Else
            If Not DataGridView1.SelectedCells.Count = 0 Then
                RowToBeDeleted = DataGridView1.SelectedCells(0).RowIndex
                If RowToBeDeleted <> -1 Then
                    Dim r As DataGridViewRow = DataGridView1.Rows(RowToBeDeleted)

                    ' Deleting a sale removes loyalty points before the row goes. For example,
                    ' 20.00 in with DiscountLoyaltyPointsPerPoundValue at 2 deducts 40 points from
                    ' the customer of the order number in OurRef.
                    If r.Cells("PaymentTypeId").Value = IXTETOR.Payments.PaymentType.Sale Then
                        'an order
                        Dim MoneyIn As Decimal = 0
                        Dim MoneyOut As Decimal = 0

                        Decimal.TryParse(r.Cells("MoneyIn").Value, MoneyIn)
                        Decimal.TryParse(r.Cells("MoneyOut").Value, MoneyOut)
                        Dim Orderno As Integer = 0
                        ' If OurRef does not parse, Orderno stays 0, and that is what is passed to
                        ' CustomerNo.
                        Int32.TryParse(r.Cells("OurRef").Value.ToString, Orderno)

                        Dim CustNo As Integer = IXTETOR.Orders.CustomerNo(Orderno, Nothing)

                        Dim Points_Off_WithDraw As Decimal = IXTETOR.Config.DiscountLoyaltyPointsPerPoundValue
                        Dim TotalPayment As Decimal = (MoneyIn + MoneyOut) * Points_Off_WithDraw

                        IXTETOR.Discount.LoyaltyPoints.DeductPoints(CustNo, TotalPayment, Nothing)

                    End If

                End If
            End If

        End If

    End Sub

    Private Sub DataGridView1_UserDeletedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DataGridView1.UserDeletedRow
        Try

            ' The grid has already removed the row from dtPayments as a pending deletion.
            ' Payments.Update saves all pending changes, so any unapplied reconciliation ticks are
            ' saved with it.
            DataGridView1.EndEdit()

            IXTETOR.Payments.Update(dtPayments, Nothing)
            LoadPayments()

        Catch ex As Exception
            MessageBox.Show("Could not delete transactions." + vbCrLf + vbCrLf + ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub DataGridView1_Scroll(sender As Object, e As ScrollEventArgs) Handles DataGridView1.Scroll
        ' Only horizontal scrolling moves the total panels. Vertical scrolling does not change
        ' column positions.
        If e.ScrollOrientation = ScrollOrientation.HorizontalScroll Then
            _ScrollPos = e.NewValue
            UpdateTotalLabelPositions()
        End If
    End Sub

    Private Sub MonthCalendar1_LostFocus(sender As Object, e As EventArgs) Handles MonthCalendar1.LostFocus
        ' DoEvents lets the hidden calendar repaint away before anything else handles the focus
        ' change.
        MonthCalendar1.Visible = False
        System.Windows.Forms.Application.DoEvents()

    End Sub

    Private Sub pnBottom_Click(sender As Object, e As EventArgs) Handles pnBottom.Click
        If MonthCalendar1.Visible Then MonthCalendar1.Visible = False
    End Sub

    Private Sub ToolStrip1_Click(sender As Object, e As EventArgs) Handles tsSearch.Click
        If MonthCalendar1.Visible Then MonthCalendar1.Visible = False
    End Sub

    Private Sub ToolStrip2_Click(sender As Object, e As EventArgs) Handles tsDateRange.Click
        If MonthCalendar1.Visible Then MonthCalendar1.Visible = False
    End Sub

    Private Sub ToolStripContainer1_Click(sender As Object, e As EventArgs) Handles ToolStripContainer1.Click
        If MonthCalendar1.Visible Then MonthCalendar1.Visible = False
    End Sub

    Private Sub RefreshCashbookDataGridView()
        ' Need to call ConvertDateFirstThing/ConvertDateLastThing.  Fixes missing transactions created today
        _FromDateFilter = ConvertDateFirstThing(dtStartDate.Text)
        _ToDateFilter = ConvertDateLastThing(dtEndDate.Text)
        LoadPayments()
    End Sub

    Private Sub txtFromdate_KeyUp(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            Dim t As ToolStripTextBox = DirectCast(sender, ToolStripTextBox)

            ' A valid date reloads the grid. An invalid one shows an error and puts today's
            ' converted date back in the box.
            If IsDate(t.Text) Then
                RefreshCashbookDataGridView()
            Else
                MessageBox.Show("Please provide a valid date", "From Date", MessageBoxButtons.OK, MessageBoxIcon.Error)
                t.Text = ConvertDateFirstThing(Date.Now).Date
            End If
            e.Handled = True
        End If
    End Sub

    Private Sub txtFromdate_Leave(sender As Object, e As EventArgs)
        Dim t As ToolStripTextBox = DirectCast(sender, ToolStripTextBox)

        If IsDate(t.Text) Then
            RefreshCashbookDataGridView()
        Else
            MessageBox.Show("Please provide a valid date", "From Date", MessageBoxButtons.OK, MessageBoxIcon.Error)
            t.Text = ConvertDateFirstThing(Date.Now).Date
        End If

    End Sub

    Private Sub txtToDate_KeyUp(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            Dim t As ToolStripTextBox = DirectCast(sender, ToolStripTextBox)

            If IsDate(t.Text) Then
                RefreshCashbookDataGridView()
            Else
                MessageBox.Show("Please provide a valid date", "To Date", MessageBoxButtons.OK, MessageBoxIcon.Error)
                t.Text = ConvertDateLastThing(Date.Now).Date
            End If
            e.Handled = True
        End If
    End Sub

    Private Sub txtToDate_Leave(sender As Object, e As EventArgs)
        Dim t As ToolStripTextBox = DirectCast(sender, ToolStripTextBox)

        If IsDate(t.Text) Then
            RefreshCashbookDataGridView()
        Else
            MessageBox.Show("Please provide a valid date", "To Date", MessageBoxButtons.OK, MessageBoxIcon.Error)
            t.Text = ConvertDateLastThing(Date.Now).Date
        End If
    End Sub

    Private Sub btnReconcile_Click(sender As Object, e As EventArgs) Handles btnReconcile.Click
        'Enable/Disable Reconcile Buttons
        Try
            ' When reconcile mode is switched off with pending ticks, the user chooses to save or
            ' discard them, since the LoadPayments below replaces dtPayments either way.
            If Not btnReconcile.Checked Then
                'save reconciliations 
                DataGridView1.EndEdit()

                If PaymentsHaveChanges() Then
                    If MessageBox.Show("Do you want to apply the reconciliations you have entered during this session?", "Apply Reconciliations", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        ApplyReconciliations()
                    Else
                        dtPayments.RejectChanges()
                    End If
                End If
            End If

            ' Every item on the reconciliation toolstrip except the toggle, apply, cancel and view
            ' combo follows the toggle's state.
            For Each tsItem As ToolStripItem In tsReconcilliation.Items
                If Not tsItem Is btnReconcile And Not tsItem Is btnApplyReconcile And Not tsItem Is btnCancelReconciliation AndAlso Not tsItem Is ddlViewReconciled Then
                    tsItem.Enabled = btnReconcile.Checked
                End If
            Next

            DataGridView1.Columns("Reconciled").Visible = btnReconcile.Checked

            ' While reconciling, the date and search toolbars are locked and the view switches to
            ' not-reconciled rows. Setting SelectedIndex can itself trigger ReconciledViewChanged,
            ' and the explicit filter and load here then apply the not-reconciled view.
            If btnReconcile.Checked Then
                UpdateReconcileTotal()
                tsDateRange.Enabled = False
                tsSearch.Enabled = False
                ddlViewReconciled.SelectedIndex = 2
                _ReconciledFilter = 0 'Not Reconciled
                LoadPayments()
            Else
                tsDateRange.Enabled = True
                tsSearch.Enabled = True
                ' Leaving reconcile mode clears the reconciled filter, so all rows return.
                _ReconciledFilter = Nothing
                LoadPayments()
            End If

            UpdateTotalLabelPositions()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnApplyReconcile_Click(sender As Object, e As EventArgs) Handles btnApplyReconcile.Click
        If MessageBox.Show("Are you sure you want to apply the reconciliations you have entered during this session?", "Apply Reconciliation", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        ApplyReconciliations()
    End Sub

    ''' <summary>
    ''' IXTETOR.Payments.Update sends every pending change in dtPayments, not only ticks. The reload
    ''' always runs, so the grid returns to a table with no pending changes. The running total
    ''' resets to "0.00", not to the start balance.
    ''' </summary>
    Private Sub ApplyReconciliations()
        Try
            ' Commits any open checkbox edit, so the last tick is saved too.
            DataGridView1.EndEdit()
            If PaymentsHaveChanges() Then
                ' The apply and cancel buttons are disabled only when something was sent.
                ' LoadPayments then reloads the saved state either way.
                IXTETOR.Payments.Update(dtPayments, Nothing)
                btnApplyReconcile.Enabled = False
                btnCancelReconciliation.Enabled = False
            End If

            LoadPayments()

            txtReconcileTotal.Text = "0.00"

        Catch ex As Exception
            MessageBox.Show("Could not apply reconciliation." + vbCrLf + vbCrLf + ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Adds the money of each visible ticked row to the start balance. For example, a start of
    ''' 100.00, a ticked 25.00 in and a ticked 10.00 out give 115.00. An unparsable start balance
    ''' counts as 0.
    ''' </summary>
    Private Sub UpdateReconcileTotal()
        Dim Total As Decimal = 0

        Try
            Total = CDec(txtReconcileStartBalance.Text)
        Catch ex As Exception

        End Try


        For Each row As DataGridViewRow In DataGridView1.Rows
            If row.Visible Then
                ' Blank money cells, which is how a zero or null amount is formatted, fail
                ' conversion and are skipped by the empty catches, so only one side of each row
                ' counts.
                If row.Cells("Reconciled").FormattedValue = True Then
                    Try
                        Total += row.Cells("MoneyIn").FormattedValue
                    Catch ex As Exception

                    End Try

                    Try
                        Total -= row.Cells("MoneyOut").FormattedValue
                    Catch ex As Exception

                    End Try

                End If
            End If
        Next

        txtReconcileTotal.Text = Total.ToString

    End Sub

    Private Sub btnCancelReconciliation_Click(sender As Object, e As EventArgs) Handles btnCancelReconciliation.Click

        Try
            If MessageBox.Show("Are you sure you want to cancel the reconciliations you have entered during this session?", "Cancel Reconciliation", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If

            ' RejectChanges rolls back every pending change, ReconciledDate stamps included. The
            ' total is then recomputed from the start balance.
            dtPayments.RejectChanges()
            btnApplyReconcile.Enabled = False
            btnCancelReconciliation.Enabled = False
            txtReconcileTotal.Text = txtReconcileStartBalance.Text
            UpdateReconcileTotal()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub txtReconcileStartBalance_KeyUp(sender As Object, e As KeyEventArgs) Handles txtReconcileStartBalance.KeyUp
        ' While the user types, the total just mirrors the start balance. Leaving the box formats
        ' the number and recomputes the sum of ticked rows.
        txtReconcileTotal.Text = txtReconcileStartBalance.Text
    End Sub

    Private Sub txtReconcileStartBalance_Leave(sender As Object, e As EventArgs) Handles txtReconcileStartBalance.Leave
        ' An empty box becomes 0.00. Non-numeric text keeps focus in the box with the text
        ' selected until it is corrected.
        If String.IsNullOrEmpty(txtReconcileStartBalance.Text) Then txtReconcileStartBalance.Text = "0.00"
        If Not IsNumeric(txtReconcileStartBalance.Text) Then
            MessageBox.Show("Reconciliation start balance is not a valid number.")
            txtReconcileStartBalance.Focus()
            txtReconcileStartBalance.SelectAll()
            Exit Sub
        End If

        Dim A As Decimal = CDec(txtReconcileStartBalance.Text)
        ' Reformats with thousands separators and brackets for negatives, so 1234.5 shows as
        ' 1,234.50.
        txtReconcileStartBalance.Text = A.ToString("#,##0.00;(#,##0.00)")
        UpdateReconcileTotal()

    End Sub

    ''' <summary>
    ''' Only checks and formats the end balance. Nothing in this form compares it with the running
    ''' total.
    ''' </summary>
    Private Sub txtReconcileEndBalance_Leave(sender As Object, e As EventArgs) Handles txtReconcileEndBalance.Leave
        If String.IsNullOrEmpty(txtReconcileEndBalance.Text) Then txtReconcileEndBalance.Text = "0.00"
        If Not IsNumeric(txtReconcileEndBalance.Text) Then
            MessageBox.Show("Reconciliation end balance is not a valid number.")
            txtReconcileEndBalance.Focus()
            txtReconcileEndBalance.SelectAll()
            Exit Sub
        End If

        Dim A As Decimal = CDec(txtReconcileEndBalance.Text)
        txtReconcileEndBalance.Text = A.ToString("#,##0.00;(#,##0.00)")

    End Sub

    Private Sub ReconciledViewChanged()
        ' Changing the view would reload and drop the pending ticks. Instead the combo goes back
        ' to its last accepted index, and its change handler returns early because that index
        ' matches.
        If PaymentsHaveChanges() Then
            MessageBox.Show("You have unsaved reconciliations for this reconciliation session." + vbCrLf + vbCrLf + _
                            "Please apply or cancel your changes before changing the reconciliation view.", "Unsaved changes", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ddlViewReconciled.SelectedIndex = _OriginalReconciliationViewIndex
            Exit Sub
        End If

        ' Reads ddlViewReconciled: blank shows all rows, "Reconciled" sets -1 and "Not Reconciled"
        ' sets 0.
        Select Case ddlViewReconciled.Text
            Case String.Empty
                _ReconciledFilter = Nothing
            Case "Reconciled"
                _ReconciledFilter = -1 'True
            Case "Not Reconciled"
                _ReconciledFilter = 0 'False
        End Select

        LoadPayments()
        UpdateReconcileTotal()
        ' Records the accepted index only after a successful reload, so a later revert returns
        ' here.
        _OriginalReconciliationViewIndex = ddlViewReconciled.SelectedIndex
    End Sub
    Private Sub ddlViewReconciled_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddlViewReconciled.SelectedIndexChanged

        ' Skipping the current index stops the revert in ReconciledViewChanged from running the
        ' change a second time.
        If ddlViewReconciled.SelectedIndex = _OriginalReconciliationViewIndex Then Exit Sub

        ReconciledViewChanged()

    End Sub

    ''' <summary>
    ''' Sort order for the Account header: 1 for ascending, 2 for descending. Its values match the
    ''' SortOrder enum, so it also sets the header glyph.
    ''' </summary>
    Dim Sort As Integer = 1
    Private Sub DataGridView1_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.ColumnHeaderMouseClick
        If DataGridView1.Columns(e.ColumnIndex).Name = "Account" Then
            ' Starting from 1, the first click sorts by account descending and the next returns to
            ' ascending. Rows of the same account stay in PaymentDate order.
            Select Case Sort
                Case 0
                    dtPayments.DefaultView.Sort = "PaymentAccountId, PaymentDate"
                    Sort = 1
                Case 1
                    dtPayments.DefaultView.Sort = "PaymentAccountId DESC, PaymentDate"
                    Sort = 2
                Case 2
                    dtPayments.DefaultView.Sort = "PaymentAccountId, PaymentDate"
                    Sort = 1
            End Select

            ' Rebinds so the grid shows the re-sorted DefaultView.
            DataGridView1.DataSource = dtPayments
            DataGridView1.Columns(e.ColumnIndex).HeaderCell.SortGlyphDirection = CType(Sort, SortOrder)
        End If

        ' Every header click recomputes the totals and refills the breakdown cells, because the
        ' breakdown values are unbound cells on grid rows and do not move with the sort.
        DoTotals()
        DoVATBreakdowns()

    End Sub

    Private Sub tsbShowVatBreakdown_Click(sender As Object, e As EventArgs) Handles tsbShowVatBreakdown.Click
        Dim c As DataGridViewColumn

        ' Unchecking removes exactly the columns this button added and empties the list, so
        ' checking it again rebuilds them from the current tax list.
        If Not tsbShowVatBreakdown.Checked Then
            For Each c In VatBreakdownColumnsArray
                DataGridView1.Columns.Remove(c)

            Next
            VatBreakdownColumnsArray.Clear()
            Exit Sub
        End If

        Dim TaxList As List(Of Tax.FormattedTax) = Tax.FormattedList(Nothing)
        Dim dtTax As DataTable = ToDataTable(TaxList)

        For Each dr As DataRow In dtTax.Rows

            ' The VAT index is read again on each pass, so every new column goes straight after
            ' VAT. Taxes A, B and C therefore end up in the order VAT, C, B, A.
            Dim i As Integer = DataGridView1.Columns("VAT").Index

            Dim Col As New DataGridViewColumn
            Col.Name = dr(PropName(Of String)(Function() TaxList(0).FormattedDescription))
            Dim Cell As DataGridViewCell = New DataGridViewTextBoxCell
            Col.CellTemplate = Cell
            ' Tag holds the TaxId. DoVATBreakdowns matches breakdown rows to columns by it.
            Col.Tag = dr(PropName(Of Integer)(Function() TaxList(0).TaxId))
            Col.DefaultCellStyle.Format = "#,##0.00;(#,##0.00)"
            Col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DataGridView1.Columns.Insert(i + 1, Col)
            i += 1
            VatBreakdownColumnsArray.Add(Col)

        Next
        DoVATBreakdowns()
    End Sub

    ''' <summary>
    ''' Fills the breakdown columns for each grid row with one Maths.TaxBreakdown call per payment.
    ''' Only nonzero amounts are written, so cells for unused rates stay blank.
    ''' </summary>
    Private Sub DoVATBreakdowns()
        Dim PaymentId As Integer


        If tsbShowVatBreakdown.Checked Then
            Try
                Me.Cursor = Cursors.WaitCursor
                Dim VatRateList As List(Of db.TaxRate) = Tax.List(Nothing)
                For Each r As DataGridViewRow In DataGridView1.Rows

                    PaymentId = r.Cells("PaymentId").FormattedValue

                    ' Errors are caught and logged per row, so one failing payment does not stop
                    ' the rest from being filled.
                    Try
                        Dim TaxBreakdowns As List(Of Tax.ListTaxBreakdown) = Maths.TaxBreakdown(PaymentId, VatRateList, Nothing)
                        If TaxBreakdowns Is Nothing Then Continue For
                        For Each breakdown As Tax.ListTaxBreakdown In TaxBreakdowns
                            If breakdown.TaxAmount <> 0 Then
                                Try

                                    For Each Col As DataGridViewColumn In VatBreakdownColumnsArray
                                        If Col.Tag = breakdown.TaxId Then r.Cells(Col.Index).Value = breakdown.TaxAmount

                                    Next

                                Catch ex As Exception
                                    Console.WriteLine("Column Error: " + ex.Message)

                                End Try
                            End If
                        Next
                    Catch ex As Exception
                        Console.WriteLine("Reader Error: " & PaymentId & " - " & ex.Message)
                    End Try
                Next

            Catch ex As Exception
                Console.WriteLine("Datagridview row error: " + ex.Message)

            Finally
                Me.Cursor = Cursors.Default
            End Try
        End If
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Try
            ' Runs the same search as the search button. Any exception it throws is discarded.
            Me.tsbSearch_Click(Me, Nothing)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ddlPaymentMethods_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddlPaymentMethods.SelectedIndexChanged
        If Me.ddlPaymentMethods.Text = String.Empty Then
            _PaymentMethodFilter = String.Empty

        Else
            ' Like the account filter, this filters on the method's Description, and the blank
            ' first entry clears it.
            _PaymentMethodFilter = DirectCast(Me.ddlPaymentMethods.SelectedItem, db.PaymentMethod).Description
        End If
        LoadPayments()
    End Sub

    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        Dim l As String = "https://www.vendor-help.example/Help/finance_cashbook"
        ' Opens the cashbook help page through the shared help button.
        AquilaControls.PelviriaHelpButton.LaunchHelp(l)
    End Sub
    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick

    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        If e.RowIndex = -1 Then Exit Sub
        If DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).OwningColumn.Name = "Reconciled" Then
            ' Committing on the click raises CellValueChanged at once, instead of when the cell
            ' loses focus, so the ReconciledDate stamp follows each tick.
            DataGridView1.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If

    End Sub
    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        If DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).OwningColumn.Name = "Reconciled" Then
            ' A tick stamps the current time. Unticking writes Date.MinValue, which the export
            ' writes as blank.
            If DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).FormattedValue = True Then
                DataGridView1.Rows(e.RowIndex).Cells("ReconciledDate").Value = Date.Now
            Else
                DataGridView1.Rows(e.RowIndex).Cells("ReconciledDate").Value = Date.MinValue
            End If
        End If
    End Sub

    Private Sub frmCashbook_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Scales the designer line shapes by gScreenScaling, the same factor used for the column
        ' widths.
        LineShape1.X2 *= gScreenScaling
        LineShape3.X2 *= gScreenScaling

        lsIn.Y1 *= gScreenScaling
        lsIn.Y2 *= gScreenScaling

        lsOut.Y1 *= gScreenScaling
        lsOut.Y2 *= gScreenScaling

        lsVAT.Y1 *= gScreenScaling
        lsVAT.Y2 *= gScreenScaling
    End Sub
End Class
