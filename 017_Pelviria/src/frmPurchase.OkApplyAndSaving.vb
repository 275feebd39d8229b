' Runs the purchase form's printing, first-time tab loading, grid edit guards and the OK, Apply
' and close save workflow. Every save goes through SaveChanges, which writes the purchase header
' (update when editing, add otherwise), then the detail rows if they differ from the original
' copy, then payments, the purchase list, assignments and the active jobs list. btnOk, btnApply
' and FormClosing each call ValidateForm and ask the user before saving. Clearing
' _QuestionCloseAction after a save or discard stops the next Close from prompting again, and
' _Initialised keeps the tab handler idle while the form reloads.
#Region " Imports "

Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports IXTETOR.DocumentManagement
Imports IXTETOR.Purchases
Imports IXTETOR.Purchases.PurchaseQuestionFactory
Imports IXTETOR.ReportService
Imports IXTETOR.UserProfiles
Imports DundasWinChart

#End Region

Partial Public Class frmPurchase
    Inherits Form

#Region " Private Variables "

#End Region

#Region " Controls "

#End Region

    ''' <summary>
    ''' Prints using the report row stored in the clicked menu item's Tag, and refuses while there
    ''' are unapplied changes so the report matches what is stored.
    ''' </summary>
    Private Sub OnPrintMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)

        If DataChanged() Then
            MessageBox.Show("You have made changes to this purchase." _
            + ControlChars.NewLine + ControlChars.NewLine +
            "Please apply your changes before printing", "Apply Changes", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If

        Try

            Dim menuItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)

            Dim drRowView As DataRow = CType(menuItem.Tag, DataRow)

            Dim purchaseIdList As New List(Of Integer)

            ' The column name comes from the ReportMenuPrint.ReportTypeId property via PropName,
            ' so renaming that property changes which column is read.
            Dim reportType As IXTETOR.Paperwork.ReportTypes = CType(drRowView(PropName(Of Integer)(Function() ReportMenuPrint.ReportTypeId)), IXTETOR.Paperwork.ReportTypes)

            ' Purchase order reports get the purchase number and Purchase reports get the supplier
            ' id. Any other type throws, and the Catch below shows it.
            Select Case reportType
                Case IXTETOR.Paperwork.ReportTypes.PurchaseOrderReport
                    purchaseIdList.Add(PurchaseNo)
                Case IXTETOR.Paperwork.ReportTypes.Purchase
                    purchaseIdList.Add(Supplier.SupplierId)
                Case Else
                    Throw New Exception("OnPrintMenuItemClick() has not been coded to work with report type " & drRowView(PropName(Of Integer)(Function() ReportMenuPrint.ReportTypeId)) & ".")
            End Select

            Pelviria.ReportMenuHandler.HandlePrintRequest(drRowView, purchaseIdList, drRowView("ReportId"), Nothing, DocumentForm)

        Catch ex As Exception

            ' ToString shows the full exception text, including the stack trace.
            MessageBox.Show(ex.ToString)

        End Try


    End Sub

    ''' <summary>
    ''' Goes through every row in DataGrid1.Rows, including the new-row placeholder when the grid
    ''' shows one.
    ''' </summary>
    Private Sub UpdateAllProductTotals()

        For Each objRow As DataGridViewRow In DataGrid1.Rows

            UpdateTotalColumn(objRow)

        Next

    End Sub

#Region " Tab Control "

    Private Delegate Sub TabInitialiser()

    ''' <summary>
    ''' Loads a tab's content the first time it is selected, using that tab's own flag. Nothing
    ''' happens until _Initialised is set, so tab changes made during setup or reload load nothing.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged

        If Not _Initialised Then Return

        Dim TabInitialiser As TabInitialiser = Nothing

        If TabControl1.SelectedTab Is tpSchedule Then
            If Not ScheduleTabInitialised Then
                TabInitialiser = AddressOf Me.InitTaskScheduler
            End If
        ElseIf TabControl1.SelectedTab Is tpInternalNotes Then
            If Not InternalNotesInitialised Then
                TabInitialiser = AddressOf Me.InitaliseInternalNotes
            End If
        ElseIf TabControl1.SelectedTab Is tpAssignUsers Then
            If Not JobAssignmentsTabInitialised Then
                TabInitialiser = AddressOf Me.PopulatePurchaseAssignmentListView
            End If
        ElseIf TabControl1.SelectedTab Is tpPayment Then
            If Not PaymentTabInitialised Then
                TabInitialiser = AddressOf Me.InitalisePaymentHistory
            End If
        ElseIf TabControl1.SelectedTab Is tpDocuments Then
            If Not DMSTabInitialised Then
                TabInitialiser = AddressOf InitialiseDMS
            End If
        End If

        Try

            ' Returning here still runs the Finally, so the cursor is always reset.
            If TabInitialiser Is Nothing Then Return

            Me.Cursor = Cursors.WaitCursor

            ' The Finally restores the cursor even if the initialiser throws.
            TabInitialiser.Invoke()

        Finally

            Me.Cursor = Cursors.Default

        End Try

    End Sub

    ''' <summary>
    ''' Builds the print menu on first opening only; once it has items the existing menu is reused.
    ''' Document management is initialised before the menu is populated.
    ''' </summary>
    Private Sub tsddbPrint_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsddbPrint.DropDownOpening

        Try

            If tsddbPrint.DropDownItems.Count > 0 Then Return

            Me.Cursor = Cursors.WaitCursor

            InitialiseDMS()

            PopulatePrintMenu()

        Finally

            Me.Cursor = Cursors.Default

        End Try

    End Sub

#End Region

#Region " Grid Event Handlers "

    ''' <summary>
    ''' Stops edits to rows whose Received cell is ticked. The Received column itself stays editable
    ''' so the user can untick it.
    ''' </summary>
    Private Sub DataGrid1_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles DataGrid1.CellBeginEdit

        Try

            If DataGrid1.Rows(e.RowIndex).IsNewRow Then Return

            ' When the grid holds exactly one row, no Received check is made.
            If DataGrid1.Rows.Count - 1 = 0 Then Return

            If DataGrid1.Columns(e.ColumnIndex).Name = "Received" Then Return

            ' The value may be DBNull for rows never marked; only a true value cancels the edit.
            Dim objIsDispatched As Object = DataGrid1.Rows(e.RowIndex).Cells("Received").Value

            If Not IXTETOR.Helpers.IsDBNull(objIsDispatched) Then

                ' The Object value is converted to Boolean at runtime.
                If objIsDispatched Then

                    MessageBox.Show("Please untick the Received box to edit this product.", "Cannot Edit Received Item", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                    e.Cancel = True

                    Return

                End If

            End If

            UpdateTotals()

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Deleted rows stay in the DataTable until AcceptChanges, so Count is still 1 after the only
    ''' row is deleted.
    ''' </summary>
    Private Sub DataGrid1_UserDeletedRow(sender As Object, e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DataGrid1.UserDeletedRow

        'Test for that circumstance when only one row in the grid is left and the user
        'deletes it. In this case the following property will be True.
        If dtPurchaseDetails.Rows.Count = 1 AndAlso
            dtPurchaseDetails.Rows(0).RowState = DataRowState.Deleted Then
            txtComments.Focus()
        End If

    End Sub

    Private Sub DataGrid1_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles DataGrid1.RowsAdded
        ' e.RowIndex is the first of the rows just added.
        UpdateTotalColumn(DataGrid1.Rows(e.RowIndex))
    End Sub

    ''' <summary>
    ''' Runs only while _QuestionCloseAction is set, and only when data changed and _PurchaseNo
    ''' differs from Nothing, which is the default value of its type.
    ''' </summary>
    Private Async Sub frmPurchase_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try

            If _QuestionCloseAction Then

                e.Cancel = False

                If DataChanged() AndAlso _PurchaseNo <> Nothing Then

                    'If some pending update didn't validate then abort the form closing procedure.
                    If Not ValidateForm() Then

                        e.Cancel = True

                        Return

                    End If

                    If Me._AskSaveChangesQuestion Then

                        ' Yes saves and No discards, and both clear the flag so the close goes
                        ' ahead. Cancel keeps the form open.
                        Dim objResult As DialogResult = MessageBox.Show("Would you like to save changes to this purchase before closing?", "Save Changes", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                        If objResult = DialogResult.Yes Then

                            Await SaveChanges()

                            Me._QuestionCloseAction = False

                        End If

                        If objResult = DialogResult.No Then Me._QuestionCloseAction = False

                        If objResult = DialogResult.Cancel Then

                            e.Cancel = True

                        End If

                    Else 'If not asking save question, save the changes automatically.

                        Await SaveChanges()

                        Me._QuestionCloseAction = False

                    End If

                End If

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

#End Region

#Region " Button Events "

    ''' <summary>
    ''' Validates, confirms, applies document management changes, saves and closes. A failed save
    ''' leaves the form open with _QuestionCloseAction still set.
    ''' </summary>
    Private Async Sub btnOk_Click(ByVal sender As System.Object, e As System.EventArgs) Handles btnOk.Click

        Try

            If ValidateForm() Then

                Dim objResult As DialogResult = MessageBox.Show("Are you sure you want to save changes to this purchase?", "Save Changes", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                If objResult = DialogResult.Yes Then

                    ' A False result stops the save and keeps the form open.
                    If Not HandleDocumentManagementChanges() Then
                        Return
                    End If

                    If Await SaveChanges() Then

                        _QuestionCloseAction = False

                        Me.Close()

                    End If

                ElseIf objResult = DialogResult.No Then

                    _QuestionCloseAction = False

                    Me.Close()

                End If

            End If

            ' Runs after whatever the user chose, so a form with no pending changes closes here,
            ' including after Cancel.
            If Not DataChanged() Then

                Me.Close()

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Saves without closing, then reloads the scheduler, purchase data, payment history and tasks
    ''' form from the saved state.
    ''' </summary>
    Private Async Sub btnApply_Click(ByVal sender As System.Object, e As System.EventArgs) Handles btnApply.Click

        Try

            If ValidateForm Then

                If MessageBox.Show("Are you sure you want to save changes to this purchase?", "Save Changes", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                    ' A True result lets the save go ahead; False ends the handler without saving.
                    Dim documentsToRemove As Boolean = HandleDocumentManagementChanges()

                    If documentsToRemove Then
                        If Await SaveChanges() Then
                            ' With _Initialised cleared, TabControl1_SelectedIndexChanged does
                            ' nothing while the form is rebuilt.
                            _Initialised = False
                            InitTaskScheduler()

                            InitEditPurchase()
                            PopulatePaymentHistory()

                            If TaskSchedulerEnabled Then
                                ' For a new purchase this number was assigned inside SaveChanges.
                                TasksForm.PurchaseId = _PurchaseNo

                                TasksForm.InitControls()
                            End If

                            _Initialised = True
                        End If
                    Else
                        Return
                    End If

                End If

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Returns True when every step succeeds. Any exception is shown to the user and returns False,
    ''' so callers leave the form open.
    ''' </summary>
    Private Async Function SaveChanges() As Task(Of Boolean)

        Try

            If PurchaseHasChanged Then

                If _Reason = FormCreateReasons.fcrEdit Then

                    IXTETOR.Purchases.Update(Purchase, PurchaseContext)

                Else

                    ' A new purchase gets a fresh tracking context. It is kept in PurchaseContext,
                    ' so later saves update through the same context.
                    PurchaseContext = IXTETOR.RenvaTraConnector.ContextWithTracking(Nothing)

                    PurchaseNo = IXTETOR.Purchases.Add(Purchase, PurchaseContext)

                    ' Switching _Reason makes a second Apply update this purchase rather than add
                    ' it again.
                    _Reason = FormCreateReasons.fcrEdit

                End If

            End If

            ' Details are written only when they differ from the original copy, under PurchaseNo,
            ' which for a new purchase was set just above.
            If Not IXTETOR.Helpers.Equals(dtPurchaseDetails, OriginalPurchaseDetails) Then

                IXTETOR.Purchases.PurchaseDetails.Update(dtPurchaseDetails, PurchaseNo, Nothing)

                HandleItemReceivedChanges()

                ' AcceptChanges clears the Added, Modified and Deleted states and drops deleted
                ' rows once they are stored.
                dtPurchaseDetails.AcceptChanges()

                UpdateTotals()

            End If

            ' Runs on every save, whether or not the header or details changed.
            HandleChangesAffectingPayments()

            If PurchasesForm IsNot Nothing Then

                If Not PurchasesForm.IsDisposed Then

                    PurchasesForm.ResetListView()

                End If

            End If

            UpdatePurchaseAssignments()

            ' The active jobs list is refreshed when assignments or the header changed, then the
            ' assignment flag is reset.
            If _AssignedUsersChanged Or PurchaseHasChanged Then
                Await Pelviria.frmMain.PopulateActiveJobsListAsync()

                _AssignedUsersChanged = False
            End If

            Return True

        Catch ex As DBConcurrencyException

            ' The concurrency message includes the exception's own text after a blank line.
            MessageBox.Show("Could not save your changes as the purchase has been changed by someone else since you opened it." + _
                ControlChars.NewLine + ControlChars.NewLine + ex.Message, "Concurrency Violation", MessageBoxButtons.OK)

            Return False

        Catch ex As Exception

            MessageBox.Show("Could not save your changes." + _
                ControlChars.NewLine + ControlChars.NewLine + ex.Message, "Save Error", MessageBoxButtons.OK)

            Return False

        End Try


    End Function

End Class
