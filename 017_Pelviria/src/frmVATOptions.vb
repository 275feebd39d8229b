' Runs a dialog for the region's tax settings: the registered flag, the default tax rate and an
' editable grid of tax rates. Load fills the default-rate combo from Tax.FormattedList and binds
' the grid to a DataTable built from Tax.List. It also records the original default and the
' original registration status so later checks can compare against them. Edits stay in that table
' and on the controls until OK, or Yes on Cancel, checks for duplicate codes and may show a
' rate-change or registration-change dialog. CommitBindingData then writes the table changes and
' the registered flag. Choosing a default writes straight into the table's IsDefaultTaxCode
' column, so that choice is saved along with the other row changes.
Imports System.ComponentModel
Imports AquilaControls
Imports System
Imports System.Linq.Expressions
Imports IXTETOR

Public Class frmVATOptions

    ''' <summary>
    ''' Set by UserAddedRow and reset to -1 by RowLeave. The code only tests it against -1 and never
    ''' uses it as a row index.
    ''' </summary>
    Private AddedRow As Integer = -1

    ''' <summary>
    ''' The numeric values matter: a stored status is read back through CBool, so 0 means not
    ''' registered and any nonzero value means registered.
    ''' </summary>
    Private Enum _VATRegOriginalValues
        vroNotRegistered = 0
        vroRegistered = 1
        vroUnknown = 2
    End Enum

    ''' <summary>
    ''' Stays vroUnknown only when reading the stored status throws during Load.
    ''' </summary>
    Private _VATRegOriginal As _VATRegOriginalValues = _VATRegOriginalValues.vroUnknown
    Private _VATDefaultOriginal As Integer
    Private _UpdateProductListCheck As Boolean

    ''' <summary>
    ''' False for the whole of Load. Setting the combo's DataSource and SelectedValue raises
    ''' SelectedValueChanged before dtTaxRates exists or is ready. The flag keeps that handler from
    ''' touching the table, which would either fail or mark rows as changed before the user has done
    ''' anything.
    ''' </summary>
    Private _Initialised As Boolean = False
    ''' <summary>
    ''' Backs the default-rate combo. UserDeletingRow removes entries from it, so after a deletion
    ''' it can hold fewer items than the grid.
    ''' </summary>
    Private FormattedTaxRates As List(Of IXTETOR.Tax.FormattedTax) = Nothing
    Private TaxRates As List(Of IXTETOR.db.TaxRate) = Nothing
    ''' <summary>
    ''' Holds every edit made in the grid until CommitBindingData. Its GetChanges result is the
    ''' single test of whether any rate rows have changed.
    ''' </summary>
    Private dtTaxRates As DataTable = Nothing

    ''' <summary>
    ''' True while the mouse is over Cancel. CellLeave uses it so that pressing Cancel drops a
    ''' half-typed cell instead of validating it.
    ''' </summary>
    Private _CancelHover As Boolean = False

    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each caption formatted below carries a format placeholder that receives this tax name.
        Dim strTax As String = IXTETOR.Config.Finance.RegionCurrencyTaxName

        ' Prepare dialogue
        Me.Text = String.Format(Me.Text, strTax)
        Me.Label1.Text = String.Format(Me.Label1.Text, strTax)
        Me.cbVATRegistered.Text = String.Format(Me.cbVATRegistered.Text, strTax)
        Me.lblVATRegWarning.Text = String.Format(Me.lblVATRegWarning.Text, strTax)
        Me.GroupBox1.Text = String.Format(Me.GroupBox1.Text, strTax)
        Me.DataGridView1.Columns(0).HeaderText = String.Format(Me.DataGridView1.Columns(0).HeaderText, strTax)

        FormattedTaxRates = IXTETOR.Tax.FormattedList(Nothing)
        ' DisplayMember and ValueMember are set before DataSource, so the combo binds once with
        ' the right members. TaxId becomes the SelectedValue that other methods compare against.
        Me.cbxDefaultVATRate.DisplayMember = PropName(Function() FormattedTaxRates(0).FormattedDescription)
        Me.cbxDefaultVATRate.ValueMember = PropName(Function() FormattedTaxRates(0).TaxId)
        Me.cbxDefaultVATRate.DataSource = FormattedTaxRates

        ' Set data
        _VATDefaultOriginal = IXTETOR.Tax.Default(Nothing)

        TaxRates = IXTETOR.Tax.List(Nothing)

        ' The grid edits this table rather than the list, so that row states and original versions
        ' are available to GetChanges and to PromptChangeGrossOrMargin.
        dtTaxRates = ToDataTable(Of IXTETOR.db.TaxRate)(TaxRates)

        ' The grid's columns come from the designer, and only the first three are bound here by
        ' property name. Column 3 is read elsewhere as the row's tax id.
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = dtTaxRates

        DataGridView1.Columns(0).DataPropertyName = PropName(Function() TaxRates(0).Code)
        DataGridView1.Columns(1).DataPropertyName = PropName(Function() TaxRates(0).Rate)
        DataGridView1.Columns(2).DataPropertyName = PropName(Function() TaxRates(0).TaxDescription)
        Me.cbxDefaultVATRate.SelectedValue = _VATDefaultOriginal

        ' If reading the stored status throws, the form still opens, but in an undecided state.
        Try
            _VATRegOriginal = IXTETOR.Config.Finance.IsVATRegistered
        Catch ex As Exception
            ' Without a stored status the box shows Indeterminate, and _Initialised is still set
            ' before the early return.
            Me.cbVATRegistered.ThreeState = True
            ' Indeterminate is what HasVATRegisteredChanged treats as "no change" while the
            ' original status is unknown.
            Me.cbVATRegistered.CheckState = CheckState.Indeterminate
            Me.lblVATRegWarning.Visible = True
            _Initialised = True
            Return
        End Try
        ' Any nonzero stored value counts as registered.
        If _VATRegOriginal Then
            Me.cbVATRegistered.Checked = True
        Else
            Me.cbVATRegistered.Checked = False
        End If

        _Initialised = True

    End Sub

    Private Function DataChanged() As Boolean

        ' Or evaluates all three checks. Any one of them being true means there is something to
        ' save or to ask about.
        If HasTaxRatesChanged() Or HasVATRegisteredChanged() Or HasDefaultVATRateChanged() Then
            Return True
        End If

        Return False

    End Function

    Private Function HasTaxRatesChanged() As Boolean
        ' GetChanges returns Nothing when no rows are added, modified or deleted, so this is False
        ' right after AcceptChanges.
        Return dtTaxRates.GetChanges() IsNot Nothing
    End Function

    Private Function HasVATRegisteredChanged() As Boolean

        ' With no stored status, any definite choice counts as a change; leaving the box
        ' Indeterminate does not.
        If _VATRegOriginal = _VATRegOriginalValues.vroUnknown Then
            If Me.cbVATRegistered.CheckState = CheckState.Indeterminate Then
                Return False
            Else
                Return True
            End If
        Else
            If CBool(_VATRegOriginal) = Me.cbVATRegistered.Checked Then
                Return False
            Else
                Return True
            End If
        End If

    End Function

    Private Function HasDefaultVATRateChanged() As Boolean
        ' This compares an Integer with the combo's Object SelectedValue using late binding. The
        ' combo handler also flags the table, so a changed default usually makes
        ' HasTaxRatesChanged true as well.
        If _VATDefaultOriginal = Me.cbxDefaultVATRate.SelectedValue Then
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub CommitBindingData()

        ' VAT Rates
        If HasTaxRatesChanged() Then

            ' Only the changed rows, including deleted ones, are passed on, and IsDefaultTaxCode
            ' flags travel with them. AcceptChanges follows so that later checks see no pending
            ' changes and deleted rows leave the table.
            IXTETOR.Tax.Update(dtTaxRates.GetChanges(), Nothing)

            dtTaxRates.AcceptChanges()

        End If

        ' Write VAT registered status to preferences table
        If HasVATRegisteredChanged() Then
            ' Runs only when HasVATRegisteredChanged is true, so an undecided Indeterminate box
            ' writes nothing.
            IXTETOR.Config.SetConfigValue("IS_VAT_REGISTERED", IIf(Me.cbVATRegistered.Checked, "True", "False"), Nothing)
        End If

        ' No need to change the default VAT rate here as it is changed immediately by the cbxDefaultVATRate SelectedValueChanged event

    End Sub


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click


        ' With no changes, the form closes straight away at the end.
        If DataChanged Then

            ' Check for duplicate VAT codes and disallow if duplicates exist
            For Each dr As DataGridViewRow In DataGridView1.Rows
                ' Cells holding Nothing, such as the empty new-row line, are skipped. The trimmed
                ' texts of every pair of different rows are compared, so "S" and "S " count as the
                ' same code.
                If dr.Cells(0).Value IsNot Nothing Then
                    For Each dr2 As DataGridViewRow In DataGridView1.Rows
                        If dr2.Cells(0).Value IsNot Nothing Then
                            If dr2.Cells(0).Value.ToString.Trim = dr.Cells(0).Value.ToString.Trim And Not dr2.Index = dr.Index Then
                                MessageBox.Show("No two VAT codes can be the same.", "Duplicate VAT Codes", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Return
                            End If
                        End If
                    Next
                End If
            Next

            ' Ask user if he wants to save the data
            If HasVATRegisteredChanged() Then

                Dim f As frmVATRegistrationChanged = New frmVATRegistrationChanged

                If Me.cbVATRegistered.Checked Then
                    f.CreateReason = frmVATRegistrationChanged.CreateReasons.crHasBecomeVATRegistered
                Else
                    f.CreateReason = frmVATRegistrationChanged.CreateReasons.crIsNoLongerVATRegistered
                End If

                ' The dialog receives the tax id currently chosen in the combo, which
                ' cbVATRegistered_Click may have just changed.
                f.DefaultTaxId = Me.cbxDefaultVATRate.SelectedValue

                If f.ShowDialog() <> DialogResult.Cancel Then
                    ' The prompt has to run before CommitBindingData, because AcceptChanges erases
                    ' the original row versions that it compares.
                    PromptChangeGrossOrMargin()
                    CommitBindingData()
                    f.Dispose()
                    Me.Close()
                    Return
                Else
                    ' If the user presses cancel, he can still come back and click Exit directly
                    f.Dispose()
                    Return
                End If

            Else

                ' Cancel's own question has already been answered Yes when it calls this.
                Select Case If(sender Is btnCancel, DialogResult.Yes, MessageBox.Show("Would you like to save your changes?", "Save Changes", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question))
                    ' Answering No falls through to Close, and the edits are lost.
                    Case DialogResult.Yes
                        PromptChangeGrossOrMargin()
                        CommitBindingData()
                    Case DialogResult.Cancel
                        ' don't save, don't exit - simply return to the form the user has needlessly clicked OK on
                        Return
                    Case Else
                        ' DialogResult.No: just close without saving
                End Select

            End If

        End If

        Me.Close()

    End Sub

    Private Sub PromptChangeGrossOrMargin()
        ' Called from btnOK_Click
        ' only relevant when changing tax rates

        Try
            If HasTaxRatesChanged() Then

                ' Only rows that are neither Added nor Deleted are checked, because Added rows
                ' have no Original version and Deleted rows have no Current version. Either one
                ' would throw when read.
                For Each dr As DataRow In dtTaxRates.Rows

                    If dr.RowState <> DataRowState.Added AndAlso dr.RowState <> DataRowState.Deleted Then

                        ' Check if rate has changed                    
                        If dr(PropName(Function() TaxRates(0).Rate), DataRowVersion.Current) <> dr(PropName(Function() TaxRates(0).Rate), DataRowVersion.Original) Then
                            Dim f As frmVATChangeGrossOrMargin = New frmVATChangeGrossOrMargin()
                            ' The dialog gets the whole table, not just the changed row. Exit For
                            ' means it opens at most once, however many rates changed.
                            f.dtTaxRates = dtTaxRates
                            f.ShowDialog()
                            f.Dispose()
                            Exit For
                        End If

                    End If

                Next

            End If

        Catch ex As Exception
            ' An error here is reported and swallowed, so the caller still goes on to commit and
            ' close.
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Saves without closing the form. Unlike OK, it offers no Cancel choice, checks for no
    ''' duplicates and shows no rate or registration dialogs.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Check if data has changed.
        If DataChanged() Then

            ' Ask user if he wants to save the data
            If MessageBox.Show("Would you like to save your changes?", "Save Changes", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                CommitBindingData()
            End If

        End If


    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ' Check if data has changed.
        If DataChanged() Then

            ' Ask user if he wants to save the data
            Select Case MessageBox.Show("Would you like to save your changes?", "Save Changes", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                Case Windows.Forms.DialogResult.Yes
                    ' Passing this handler's sender lets btnOK_Click skip its own save question.
                    ' OK can still return without closing, for example on a duplicate code or a
                    ' cancelled registration dialog.
                    btnOK_Click(sender, e)
                    Return
                Case Windows.Forms.DialogResult.Cancel
                    Return
                Case Else
                    'just let it fall through to Me.Close()
            End Select

        End If

        Me.Close()

    End Sub


    ''' <summary>
    ''' Click is raised after the box has toggled, so Checked already holds the new state here.
    ''' </summary>
    Private Sub cbVATRegistered_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbVATRegistered.Click


        If Me.cbVATRegistered.ThreeState Then
            ' if currently unassigned ("fence-sitter"), "jump off the fence" and change to true or false
            Me.cbVATRegistered.ThreeState = False
            Me.lblVATRegWarning.Visible = False
        End If

        If Me.cbVATRegistered.Checked Then
            ' Tax ids 2 and 1 are the same two ids that UserDeletingRow refuses to delete. Setting
            ' SelectedValue raises SelectedValueChanged, which rewrites the IsDefaultTaxCode flags
            ' in the table.
            Me.cbxDefaultVATRate.SelectedValue = 2
        Else
            Me.cbxDefaultVATRate.SelectedValue = 1
        End If


    End Sub

    Private Sub DataGridView1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        ' Clear errors
        DataGridView1.Rows(e.RowIndex).ErrorText = String.Empty
    End Sub

    ''' <summary>
    ''' Every row is scanned, not just the one being left, but an error is attached to the row at
    ''' e.RowIndex. Cells are matched by column name, and the first failure cancels validation so
    ''' the focus stays on that row.
    ''' </summary>
    Private Sub DataGridView1_RowValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles DataGridView1.RowValidating


        ' Give error instantly if data is empty

        For Each dr As DataGridViewRow In DataGridView1.Rows

            For Each dc As DataGridViewCell In dr.Cells

                If DataGridView1.Columns(dc.ColumnIndex).Name = "Code" Then

                    If dc.FormattedValue.ToString.Trim IsNot Nothing AndAlso String.IsNullOrEmpty(dc.FormattedValue.ToString.Trim) Then
                        DataGridView1.Rows(e.RowIndex).ErrorText = "VAT Code must not be empty"
                        MessageBox.Show("VAT Code must not be empty." & vbCrLf & vbCrLf & _
                                                "Press [Esc] if you want to cancel changes.", _
                                                "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        e.Cancel = True
                        Return
                    Else
                        ' Make sure we save value as trimmed string
                        dc.Value = dc.Value.ToString.Trim
                    End If

                End If


                If DataGridView1.Columns(dc.ColumnIndex).Name = "Rate" Then

                    If dc.FormattedValue IsNot Nothing AndAlso String.IsNullOrEmpty(dc.FormattedValue.ToString) Then
                        DataGridView1.Rows(e.RowIndex).ErrorText = "Rate must not be empty"
                        MessageBox.Show("Rate must not be empty." & vbCrLf & vbCrLf & _
                                                "Press [Esc] if you want to cancel changes.", _
                                                "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        e.Cancel = True
                        Return
                    ElseIf Not IsNumeric(dc.FormattedValue) Then
                        DataGridView1.Rows(dc.RowIndex).ErrorText = "Rate must be a number"
                        MessageBox.Show("Rate must be a number." & vbCrLf & vbCrLf & _
                                                "Press [Esc] if you want to cancel changes.", _
                                                "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        e.Cancel = True
                        Return
                    ElseIf dc.FormattedValue < 0 Or dc.FormattedValue > 100 Then
                        DataGridView1.Rows(e.RowIndex).ErrorText = "Rate must be between 0 and 100"
                        MessageBox.Show("Rate must be between 0 and 100." & vbCrLf & vbCrLf & _
                                                "Press [Esc] if you want to cancel changes.", _
                                                "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        e.Cancel = True
                        Return
                    End If

                End If


                If DataGridView1.Columns(dc.ColumnIndex).Name = "Description" Then
                    If dc.FormattedValue.ToString.Trim IsNot Nothing AndAlso String.IsNullOrEmpty(dc.FormattedValue.ToString.Trim) Then
                        DataGridView1.Rows(e.RowIndex).ErrorText = "Description must not be empty"
                        MessageBox.Show("Description must not be empty." & vbCrLf & vbCrLf & _
                                                "Press [Esc] if you want to cancel changes.", _
                                                "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        e.Cancel = True
                        Return
                    Else
                        ' Make sure we save value as trimmed string
                        dc.Value = dc.Value.ToString.Trim
                    End If

                End If

            Next ' Cell

            ' The scan stops after the second-to-last grid row, so the new-row line at the end is
            ' not checked. For example, with Rows.Count = 4, rows 0 to 2 are checked and the scan
            ' returns after row 2.
            If dr.Index + 1 >= DataGridView1.Rows.Count - 1 Then Return

        Next ' Row


    End Sub

    Private Sub DataGridView1_CellValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DataGridView1.CellValidating

        ' Only the number test is done per cell. Emptiness and the 0 to 100 range are left to
        ' RowValidating. An empty entry also fails IsNumeric here.
        If DataGridView1.Columns(e.ColumnIndex).Name = "Rate" Then


            If Not IsNumeric(e.FormattedValue) Then
                DataGridView1.Rows(e.RowIndex).ErrorText = "Rate must be a number"
                MessageBox.Show("Rate must be a number." & vbCrLf & vbCrLf & _
                                "Press [Esc] if you want to cancel changes.", _
                                "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
                Return
            End If

        End If


    End Sub


    Private Sub DataGridView1_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        ' Shows the conversion or binding error on the row instead of the grid's default error
        ' dialog. Cancel keeps the bad value in edit.
        DataGridView1.Rows(e.RowIndex).ErrorText = e.Exception.Message
        e.Cancel = True
    End Sub

    Private Sub frmVATOptions_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        cbVATRegistered.Focus()

    End Sub

    Private Sub DataGridView1_RowLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.RowLeave

        'Don't do anything for simple moves to new rows by the user
        If AddedRow <> -1 Then
            ' Pushes the pending edit of a user-added row into the DataTable as soon as the user
            ' leaves it, so the new row is counted by GetChanges.
            DataGridView1.CommitEdit(DataGridViewDataErrorContexts.Commit)
            AddedRow = -1
        End If

    End Sub

    Private Sub DataGridView1_UserAddedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DataGridView1.UserAddedRow
        ' When typing starts on the new-row line, e.Row is the fresh placeholder created below it,
        ' so the row being edited sits one index above.
        AddedRow = e.Row.Index - 1
    End Sub

    Private Sub DataGridView1_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles DataGridView1.UserDeletingRow

        ' We block the deletion of default VAT and No VAT

        If e.Row.Cells(3).FormattedValue = 1 OrElse e.Row.Cells(3).FormattedValue = 2 Then
            MessageBox.Show("You cannot delete this VAT rate as it is required in order for Pelviria to work." & vbCrLf & vbCrLf & "However you can rename it, change its VAT code or alter its rate.", "Delete Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
            Return
        End If

        ' We block the deletion of the default VAT rate, even if it has been changed from Standard

        If e.Row.Cells(3).FormattedValue = Me.cbxDefaultVATRate.SelectedValue Then
            MessageBox.Show("You cannot delete your default VAT rate.", "Delete Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
            Return
        End If

        ' We block the deletion of a VAT rate that is being used by an order or by a product
        If IXTETOR.Tax.IsBeingUsed(e.Row.Cells(3).FormattedValue, Nothing) Then
            MessageBox.Show("You cannot delete this VAT rate as it is being used by either a product, a quote or an order.", "Delete Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
            Return
        End If

        ' Let's remove the deleted entry from our list of all tax and discount rates in order to make it invisible
        Dim i As Integer = 0, Index As Integer = -1
        ' This finds the combo entry with the row's tax id. If several entries match, the last one
        ' wins; if none match, the index stays -1 and the combo is left alone.
        For Each ft As IXTETOR.Tax.FormattedTax In FormattedTaxRates
            If ft.TaxId = e.Row.Cells(3).FormattedValue Then
                Index = i
            End If
            i += 1
        Next
        If Index <> -1 Then
            Dim SelectedTaxId As Object = cbxDefaultVATRate.SelectedValue
            ' The list is unbound before it is changed, because a plain List does not tell the
            ' combo about removals. It is then rebound with the same members, and the previous
            ' selection is restored so the default does not jump.
            cbxDefaultVATRate.DataSource = Nothing
            FormattedTaxRates.RemoveAt(Index)
            cbxDefaultVATRate.Items.Clear()
            cbxDefaultVATRate.DisplayMember = PropName(Function() FormattedTaxRates(0).FormattedDescription)
            cbxDefaultVATRate.ValueMember = PropName(Function() FormattedTaxRates(0).TaxId)
            cbxDefaultVATRate.DataSource = FormattedTaxRates
            cbxDefaultVATRate.SelectedValue = SelectedTaxId
        End If

    End Sub

    Private Sub DataGridView1_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellLeave
        'Discard if we are leaving cell by use of a click on the cancel button
        If _CancelHover Then
            ' CellLeave fires before cell validation, so cancelling here lets the Cancel click go
            ' through without a validation error.
            DataGridView1.CancelEdit()
        End If
    End Sub


    Private Sub btnCancel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.MouseLeave
        _CancelHover = False
    End Sub

    Private Sub btnCancel_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnCancel.MouseMove
        _CancelHover = True
    End Sub

    Private Sub cbxDefaultVATRate_SelectedValueChanged(sender As Object, e As EventArgs) Handles cbxDefaultVATRate.SelectedValueChanged

        If _Initialised Then

            ' Deleted rows are skipped because reading their fields throws. For example, choosing
            ' tax id 3 clears the flag on the old default row and sets it on id 3, which leaves
            ' both rows pending for the save.
            For Each dr As DataRow In dtTaxRates.Rows
                If dr.RowState <> DataRowState.Deleted Then
                    dr(PropName(Function() TaxRates(0).IsDefaultTaxCode)) = False
                    If dr(PropName(Function() TaxRates(0).TaxId)) = Me.cbxDefaultVATRate.SelectedValue Then
                        dr(PropName(Function() TaxRates(0).IsDefaultTaxCode)) = True
                    End If
                End If
            Next

        End If

    End Sub

End Class
