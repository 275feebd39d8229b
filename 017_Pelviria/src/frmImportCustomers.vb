' Runs a wizard that imports customer records from a comma or tab delimited text file into the
' IXTETOR customer store. The first step picks a file. LoadImportFile then splits the file into
' the strarray grid and builds one ImportMapping entry per header column. The user maps those
' columns to customer fields. PreviewImportData then builds Customer objects through
' GetMappingName and ImportField, shows them in a grid and marks each row valid or with warnings.
' Button clicks move WizardState through browse, map, preview and processing. Each step relies on
' fields filled by the step before it, so the steps must run in that order.
Imports System.IO
Imports System.Text

Public Class frmImportCustomers

    Private num_rows As Long
    ''' <summary>
    ''' Highest column index taken from the header line. A header with three fields gives 2, and
    ''' every later line is read for columns 0 to num_cols.
    ''' </summary>
    Private num_cols As Long
    Private strarray(1, 1) As String
    Private CSV As String = String.Empty
    ''' <summary>
    ''' Field separator chosen from the file extension: a comma for .CSV and a tab for .TAB. Any
    ''' other extension leaves the previous value in place, which starts out empty.
    ''' </summary>
    Private _Delimiter As String = String.Empty
    ''' <summary>
    ''' One entry per header column, in file column order, so GetMappingName can look a file column
    ''' up by its index. The user's chosen target name ends up in PelviriaColumnName through the map
    ''' grid.
    ''' </summary>
    Private ImportMapping As List(Of IXTETOR.db.ProductImportMapping)
    Private PreviewCustomers As List(Of IXTETOR.db.Customer)
    ''' <summary>
    ''' Current wizard step. btnNext_Click and btnBack_Click use it to decide which panel to show
    ''' next.
    ''' </summary>
    Private WizardState As WizardStates = WizardStates.wsBrowse
    ''' <summary>
    ''' Field warnings from ImportField, keyed by file line index. BringPreviewToFront recreates it
    ''' on every preview, so warnings never carry over between previews.
    ''' </summary>
    Private InvalidRows As List(Of CustomerImportRow) = Nothing

    Private Enum WizardStates
        wsBrowse
        wsMap
        wsPreviewing
        wsProcessing
        wsDone
    End Enum

    ''' <summary>
    ''' Warnings collected for one data line. RowNo is the file line index, where 1 is the first
    ''' line after the header. Status holds the ImportField messages joined end to end.
    ''' </summary>
    Private Class CustomerImportRow
        Public RowNo As Integer
        Public Status As String
    End Class

    ''' <summary>
    ''' Stores the chosen path and sets the delimiter from its extension. The path is saved to
    ''' settings at once, so the next time the form opens it starts with this file. A cancelled
    ''' dialog changes nothing.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If OpenFileDialog1.ShowDialog <> DialogResult.Cancel Then
            txtFilePath.Text = OpenFileDialog1.FileName
            If Path.GetExtension(txtFilePath.Text).ToUpper() = ".CSV" Then
                _Delimiter = ","
            End If
            If Path.GetExtension(txtFilePath.Text).ToUpper() = ".TAB" Then
                _Delimiter = ControlChars.Tab
            End If
            btnNext.Enabled = True
            My.Settings.CustomerImportFilenameMRU = txtFilePath.Text
            My.Settings.Save()
        End If
    End Sub

    ''' <summary>
    ''' Restores the last used path and its delimiter, and enables Next without checking that the
    ''' file still exists; LoadImportFile reports an unreadable file later. Both step panels fill
    ''' the form and sit on top of each other, so BringToFront alone decides which step is visible.
    ''' </summary>
    Private Sub frmImportCustomers_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtFilePath.Text = My.Settings.CustomerImportFilenameMRU
        If txtFilePath.Text <> String.Empty Then
            If Path.GetExtension(txtFilePath.Text).ToUpper() = ".CSV" Then
                _Delimiter = ","
            End If
            If Path.GetExtension(txtFilePath.Text).ToUpper() = ".TAB" Then
                _Delimiter = ControlChars.Tab
            End If
            btnNext.Enabled = True
        End If

        pnBrowseForFile.Dock = DockStyle.Fill
        pnMapColumns.Dock = DockStyle.Fill

        pnBrowseForFile.BringToFront()
    End Sub

    ''' <summary>
    ''' Steps back one panel. Back from mapping disables Back again, because browse is the first
    ''' step. Back from preview puts the Next caption back from Import to Next. Any other state
    ''' changes nothing.
    ''' </summary>
    Private Sub btnBack_Click(sender As Object, e As EventArgs) Handles btnBack.Click
        Select Case WizardState
            Case Is = WizardStates.wsMap
                pnBrowseForFile.BringToFront()
                btnBack.Enabled = False
                WizardState = WizardStates.wsBrowse
            Case Is = WizardStates.wsPreviewing
                pnMapColumns.BringToFront()
                WizardState = WizardStates.wsMap
                btnNext.Text = "&Next >>"
            Case Is = WizardStates.wsDone
        End Select
    End Sub

    ''' <summary>
    ''' Moves the wizard forward. Each state checks its own input before it calls the routine that
    ''' shows the next panel, and that routine sets the new WizardState. In wsProcessing, set once
    ''' the import has run, Next has become Finish and closes the form.
    ''' </summary>
    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        Select Case WizardState
            Case Is = WizardStates.wsBrowse
                BringMapColumnsToFront()
            Case Is = WizardStates.wsMap
                ' Check that at least one column has been selected for import.
                Dim SelectedForImport As Boolean = False
                ' Mapping counts as selected if any column has a non-empty target name. A target
                ' that GetMappingName does not know still passes this check.
                For Each col In ImportMapping
                    If Not String.IsNullOrEmpty(col.PelviriaColumnName) Then
                        SelectedForImport = True
                    End If
                Next
                If Not SelectedForImport Then
                    MessageBox.Show("No columns have been mapped for import. Please select at least one column to import.", "Nothing Selected for Import", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    BringPreviewToFront()
                End If
            Case Is = WizardStates.wsPreviewing
                Dim SelectedForImport As Boolean = False
                ' The Import check box cells start out as set by PreviewImportData, and the user
                ' may change them before this check runs.
                For Each row As DataGridViewRow In dgvPreviewCustomers.Rows
                    If row.Cells("Import").Value = True Then
                        SelectedForImport = True
                    End If
                Next
                If Not SelectedForImport Then
                    MessageBox.Show("No rows have been selected for import. Please select at least one row to import.", "Nothing Selected for Import", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    BringProcessingToFront()
                End If
            Case Is = WizardStates.wsProcessing
                Me.Close()
            Case Is = WizardStates.wsDone
        End Select
    End Sub

    ''' <summary>
    ''' Writes the customers the user checked. A row is written only when its status is exactly
    ''' "Data is Valid", so a row that has warnings and is checked by hand is still skipped. Each
    ''' grid row's bound DataRow is turned back into a Customer rather than read from
    ''' PreviewCustomers, so the data written is what the grid holds. The first exception stops the
    ''' loop, and rows before it have already been passed to Add. Either way, Finally shows the done
    ''' panel and leaves Next as Finish.
    ''' </summary>
    Private Sub BringProcessingToFront()
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Try
            For Each row As DataGridViewRow In dgvPreviewCustomers.Rows
                Dim chk = DirectCast(row.Cells("Import"), System.Windows.Forms.DataGridViewCheckBoxCell)
                If chk.Value = True Then
                    Dim ImportStatus = DirectCast(row.Cells("ImportStatus"), DataGridViewTextBoxCell)
                    If ImportStatus.Value = "Data is Valid" Then
                        Dim customer As IXTETOR.db.Customer = IXTETOR.Customers.DataRowToEntity(DirectCast(row.DataBoundItem, System.Data.DataRowView).Row)
                        Dim SaveMeResult = IXTETOR.Customers.Add(customer, Nothing, True)
                    End If
                End If
            Next
            ' Only one of the OK and failed sub-panels is made visible, which tells the user
            ' whether the whole loop finished.
            pnDoneOk.Visible = True
            pnDoneOk.Dock = DockStyle.Fill
        Catch ex As Exception
            MessageBox.Show("Could not import customer records." & ControlChars.NewLine & ControlChars.NewLine & ex.Message, "Import Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            pnDoneFailed.Visible = True
            txtDoneFailed.Text = ex.Message
            pnDoneFailed.Dock = DockStyle.Fill
        Finally
            pnDone.BringToFront()
            btnBack.Enabled = False
            btnNext.Text = "&Finish"
            btnNext.Enabled = True
            ' Setting wsProcessing here is what makes the next Next click close the form, whether
            ' or not the import succeeded.
            WizardState = WizardStates.wsProcessing
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Binds the preview grid to the customer list. Only the grid's defined columns are used.
    ''' Columns 2 to 38 are bound by position, so their order in the grid must match this list.
    ''' Columns 0 and 1 are not bound here; PreviewImportData finds them by the names Import and
    ''' ImportStatus.
    ''' </summary>
    Private Sub BindControls()
        dgvPreviewCustomers.AutoGenerateColumns = False
        dgvPreviewCustomers.DataSource = ToDataTable(PreviewCustomers)
        dgvPreviewCustomers.Columns(2).DataPropertyName = PropName(Function() PreviewCustomers(0).Title)
        dgvPreviewCustomers.Columns(3).DataPropertyName = PropName(Function() PreviewCustomers(0).FirstName)
        dgvPreviewCustomers.Columns(4).DataPropertyName = PropName(Function() PreviewCustomers(0).Surname)
        dgvPreviewCustomers.Columns(5).DataPropertyName = PropName(Function() PreviewCustomers(0).JobTitle)
        dgvPreviewCustomers.Columns(6).DataPropertyName = PropName(Function() PreviewCustomers(0).Department)
        dgvPreviewCustomers.Columns(7).DataPropertyName = PropName(Function() PreviewCustomers(0).Company)
        dgvPreviewCustomers.Columns(8).DataPropertyName = PropName(Function() PreviewCustomers(0).Address1)
        dgvPreviewCustomers.Columns(9).DataPropertyName = PropName(Function() PreviewCustomers(0).Address2)
        dgvPreviewCustomers.Columns(10).DataPropertyName = PropName(Function() PreviewCustomers(0).Address3)
        dgvPreviewCustomers.Columns(11).DataPropertyName = PropName(Function() PreviewCustomers(0).Town)
        dgvPreviewCustomers.Columns(12).DataPropertyName = PropName(Function() PreviewCustomers(0).County)
        dgvPreviewCustomers.Columns(13).DataPropertyName = PropName(Function() PreviewCustomers(0).Postcode)
        dgvPreviewCustomers.Columns(14).DataPropertyName = PropName(Function() PreviewCustomers(0).Country)
        dgvPreviewCustomers.Columns(15).DataPropertyName = PropName(Function() PreviewCustomers(0).WorkTel)
        dgvPreviewCustomers.Columns(16).DataPropertyName = PropName(Function() PreviewCustomers(0).HomeTel)
        dgvPreviewCustomers.Columns(17).DataPropertyName = PropName(Function() PreviewCustomers(0).MobileTel)
        dgvPreviewCustomers.Columns(18).DataPropertyName = PropName(Function() PreviewCustomers(0).OtherTel)
        dgvPreviewCustomers.Columns(19).DataPropertyName = PropName(Function() PreviewCustomers(0).Fax)
        dgvPreviewCustomers.Columns(20).DataPropertyName = PropName(Function() PreviewCustomers(0).Email)
        dgvPreviewCustomers.Columns(21).DataPropertyName = PropName(Function() PreviewCustomers(0).Notes)
        dgvPreviewCustomers.Columns(22).DataPropertyName = PropName(Function() PreviewCustomers(0).SubscribeToNewsletter)
        dgvPreviewCustomers.Columns(23).DataPropertyName = PropName(Function() PreviewCustomers(0).TradeAccount)
        dgvPreviewCustomers.Columns(24).DataPropertyName = PropName(Function() PreviewCustomers(0).CreditLimit)
        dgvPreviewCustomers.Columns(25).DataPropertyName = PropName(Function() PreviewCustomers(0).DelTitle)
        dgvPreviewCustomers.Columns(26).DataPropertyName = PropName(Function() PreviewCustomers(0).DelFirstname)
        dgvPreviewCustomers.Columns(27).DataPropertyName = PropName(Function() PreviewCustomers(0).DelSurname)
        dgvPreviewCustomers.Columns(28).DataPropertyName = PropName(Function() PreviewCustomers(0).DelJobTitle)
        dgvPreviewCustomers.Columns(29).DataPropertyName = PropName(Function() PreviewCustomers(0).DelDepartment)
        dgvPreviewCustomers.Columns(30).DataPropertyName = PropName(Function() PreviewCustomers(0).DelCompany)
        dgvPreviewCustomers.Columns(31).DataPropertyName = PropName(Function() PreviewCustomers(0).DelAddress1)
        dgvPreviewCustomers.Columns(32).DataPropertyName = PropName(Function() PreviewCustomers(0).DelAddress2)
        dgvPreviewCustomers.Columns(33).DataPropertyName = PropName(Function() PreviewCustomers(0).DelAddress3)
        dgvPreviewCustomers.Columns(34).DataPropertyName = PropName(Function() PreviewCustomers(0).DelTown)
        dgvPreviewCustomers.Columns(35).DataPropertyName = PropName(Function() PreviewCustomers(0).DelCounty)
        dgvPreviewCustomers.Columns(36).DataPropertyName = PropName(Function() PreviewCustomers(0).DelPostcode)
        dgvPreviewCustomers.Columns(37).DataPropertyName = PropName(Function() PreviewCustomers(0).DelTelephone)
        dgvPreviewCustomers.Columns(38).DataPropertyName = PropName(Function() PreviewCustomers(0).DelEmail)
    End Sub

    ''' <summary>
    ''' Resets the warning list and the customer list before it calls PreviewImportData, so going
    ''' Back and then Next again rebuilds the preview from the current mapping.
    ''' </summary>
    Private Sub BringPreviewToFront()
        InvalidRows = New List(Of CustomerImportRow)
        pnPreviewing.BringToFront()
        btnBack.Enabled = True
        btnNext.Text = "&Import!"
        WizardState = WizardStates.wsPreviewing
        PreviewCustomers = New List(Of IXTETOR.db.Customer)
        PreviewImportData()
    End Sub

    ''' <summary>
    ''' Builds one Customer per data line from the mapped columns, then sets each grid row's Import
    ''' check box and ImportStatus text. The example below traces a data line with a blank first
    ''' name and surname and a 60-character title. ImportField stores the first 50 title characters
    ''' and records a truncation warning under that line. The grid row then gets "Warning: First
    ''' Name and Surname are both blank, Title longer than 50 chars, truncated." and its box is left
    ''' unchecked.
    ''' </summary>
    Private Sub PreviewImportData()
        Dim ErrorString As String = String.Empty
        BindControls()

        ' Row 0 is the header, so data starts at 1 and runs to the last line of the file.
        For CustomerCount As Int32 = 1 To num_rows
            ' We need to create a new object here, as otherwise ALL products end up in the same SINGLE object upon add.
            Dim customer As IXTETOR.db.Customer = Nothing

            ' Cols 0 -> UBOUND
            For ColumnCount As Integer = 0 To num_cols
                ' A file column that maps to nothing is skipped, so unmapped columns never create
                ' or touch a customer.
                Dim mappingName As String = GetMappingName(ColumnCount)

                If mappingName <> String.Empty Then
                    ' The customer is created at the first mapped column. Because mapping depends
                    ' only on the column, every data line gets a customer once any column is
                    ' mapped. This includes blank lines, whose cells are Nothing, and that keeps
                    ' grid rows aligned with file lines.
                    If customer Is Nothing Then
                        customer = New IXTETOR.db.Customer
                        ' Fixed defaults are set before any field is imported, so a mapped Trade
                        ' Account or Credit Limit column overrides the values set here.
                        customer.Active = True
                        customer.DefaultPaymentTerms = 1
                        customer.TradeAccount = False
                        customer.CreditLimit = 0D
                        customer.CustomerRelationshipId = 1
                        customer.CustomerTypeId = 1
                    End If
                    ' The returned text is empty on success. Otherwise it is a warning, and the
                    ' field may still have been set, for example to a truncated value.
                    Dim ImportError As String = ImportField(mappingName, strarray(CustomerCount, ColumnCount), customer)
                    If ImportError <> String.Empty Then
                        ' Do we already have this row?
                        If InvalidRows.Any(Function(x) x.RowNo = CustomerCount) Then
                            ' A second warning on the same line is joined straight onto the first
                            ' with no separator.
                            InvalidRows.FirstOrDefault(Function(x) x.RowNo = CustomerCount).Status &= ImportError
                        Else
                            InvalidRows.Add(New CustomerImportRow() With {.RowNo = CustomerCount, .Status = ImportError})
                        End If
                    End If
                End If
            Next
            If customer IsNot Nothing Then
                PreviewCustomers.Add(customer)
            End If
        Next

        ' Rebinding after the loop makes the grid show the filled list. The earlier bind in
        ' BindControls only set up the column property names.
        dgvPreviewCustomers.DataSource = ToDataTable(PreviewCustomers)

        ' Now mark any checkboxes etc that contain errors.
        For I = 0 To dgvPreviewCustomers.Rows.Count - 1
            Dim row As DataGridViewRow = dgvPreviewCustomers.Rows(I)
            Dim RowData As CustomerImportRow = InvalidRows.FirstOrDefault(Function(x) x.RowNo = (I + 1))

            ErrorString = String.Empty
            If Not row Is Nothing Then
                Dim RowError As String = String.Empty
                Dim FirstNameError As Boolean = False
                Dim SurnameError As Boolean = False

                ' Cells are found by column name, not fixed index, so this keeps working if the
                ' Import and ImportStatus columns move.
                Dim FirstName As Object = dgvPreviewCustomers.Rows(I).Cells(ColumnIndexByName(row, "FirstName")).Value
                Dim Surname As Object = dgvPreviewCustomers.Rows(I).Cells(ColumnIndexByName(row, "Surname")).Value

                ' Checks for a database null first, because the value comes from a bound DataTable
                ' row. A name counts as blank if it is null or an empty string.
                If IXTETOR.Helpers.IsDBNull(FirstName) Then
                    FirstNameError = True
                ElseIf String.IsNullOrEmpty(FirstName) Then
                    FirstNameError = True
                End If

                If IXTETOR.Helpers.IsDBNull(Surname) Then
                    SurnameError = True
                ElseIf String.IsNullOrEmpty(Surname) Then
                    SurnameError = True
                End If

                ' The row is flagged only when both names are blank. One name alone is enough to
                ' be valid.
                If FirstNameError And SurnameError Then
                    RowError = "First Name and Surname are both blank"
                End If

                ' ErrorString was reset just above, so this always takes the first branch. It
                ' leaves ErrorString as RowError or as empty.
                If ErrorString = String.Empty Then
                    ErrorString &= RowError
                ElseIf RowError <> String.Empty Then
                    ErrorString &= ", " & RowError
                End If

                If ErrorString = String.Empty Then
                    ErrorString = "Data is Valid"
                Else
                    ErrorString = "Warning: " & ErrorString
                End If
                ' ImportField warnings are merged in. A row that passed the name check is turned
                ' from "Data is Valid" into "Warning: " plus its messages, and a row already
                ' carrying the name warning gets ", " and then the messages.
                If RowData IsNot Nothing AndAlso RowData.Status <> String.Empty Then
                    If ErrorString = "Data is Valid" Then ErrorString = String.Empty
                    If Not ErrorString.Contains("Warning: ") Then
                        ErrorString = "Warning: "
                    End If
                    ErrorString &= IIf(ErrorString = "Warning: ", "", ", ") & RowData.Status
                End If
                ' The box is ticked only for a fully valid row. Any warning, even a harmless
                ' truncation, leaves the row unchecked by default.
                dgvPreviewCustomers.Rows(I).Cells(ColumnIndexByName(row, "Import")).Value = (ErrorString = "Data is Valid")
                dgvPreviewCustomers.Rows(I).Cells(ColumnIndexByName(row, "ImportStatus")).Value = ErrorString
            End If
        Next
    End Sub

    ''' <summary>
    ''' Finds a column index by name, ignoring case, by walking the row's cells. It falls back to 0
    ''' when no column has that name.
    ''' </summary>
    Private Function ColumnIndexByName(row As System.Windows.Forms.DataGridViewRow, columnName As String) As Integer
        For Each cell As DataGridViewCell In row.Cells
            If dgvPreviewCustomers.Columns(cell.ColumnIndex).Name.ToLower = columnName.ToLower Then
                Return cell.ColumnIndex
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Sets one Customer property by reflection and returns a warning, or an empty string when
    ''' nothing needs reporting. FieldName must be the exact property name produced by
    ''' GetMappingName. Text fields are capped at 50 characters: a 57-character value keeps its
    ''' first 50 and returns a truncation message. Notes has no cap. Names with no case here set
    ''' nothing and return an empty string.
    ''' </summary>
    Private Function ImportField(FieldName As String, Value As String, dr As IXTETOR.db.Customer) As String
        ' Nulls
        If Value Is Nothing Then
            ' A Nothing value means the cell was never filled, for example on a blank line or one
            ' rejected by the column check. The property is then set to Nothing rather than an
            ' empty string.
            dr.GetType.GetProperty(FieldName).SetValue(dr, Nothing, Nothing)
            Return String.Empty
        End If

        Select Case FieldName
            Case Is = "Title"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "Title longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "FirstName"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "First Name longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "Surname"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "Surname longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "JobTitle"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "Job Title longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "Department"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "Department longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "Company"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "Company Name longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "Address1"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "Address 1 longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "Address2"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "Address 2 longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "Address3"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "Address 3 longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "Town"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "Town longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "County"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "County longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "Postcode"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "Postcode longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "Country"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "Country longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "WorkTel"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "Work Tel. longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "HomeTel"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "Home Tel. longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "MobileTel"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "Mobile longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "OtherTel"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "Other Tel. longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "Fax"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "Fax longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "Email"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "Email longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "Notes"
                dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
            ' An empty cell is treated as False. Otherwise the string is converted with VB Boolean
            ' rules, so "True" or "False" in any case and any number are accepted. Zero gives
            ' False and any other number gives True.
            Case Is = "SubscribeToNewsletter"
                If Value = String.Empty Then
                    Value = "FALSE"
                End If
                Dim ConvertedBoolValue As Boolean
                Try
                    ConvertedBoolValue = Value
                Catch ex As InvalidCastException
                    Return "Subscribe to Newsletter must be 0, 1, False or True."
                End Try
                dr.GetType.GetProperty(FieldName).SetValue(dr, ConvertedBoolValue, Nothing)
            ' History is accepted as a target but nothing is stored for it.
            Case Is = "History"
                Return ""

            Case Is = "TradeAccount"
                If Value = String.Empty Then
                    Value = "FALSE"
                End If
                Dim ConvertedBoolValue As Boolean
                Try
                    ConvertedBoolValue = Value
                Catch ex As InvalidCastException
                    Return "Trade Account must be 0, 1, False or True."
                End Try
                dr.GetType.GetProperty(FieldName).SetValue(dr, ConvertedBoolValue, Nothing)

            ' CDec must succeed and the result must fit in Int32 as a check, but the Decimal value
            ' itself is stored. An empty or non-numeric cell gives the message below. Only
            ' InvalidCastException is turned into a message; any other exception goes to the
            ' caller.
            Case Is = "CreditLimit"
                Try
                    Dim ConvertedDecimalValue As Integer = Convert.ToInt32(CDec(Value))
                Catch ex As InvalidCastException
                    Return "Credit Limit not a valid number."
                End Try
                dr.GetType.GetProperty(FieldName).SetValue(dr, CDec(Value), Nothing)

            Case Is = "DelTitle"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "Delivery Title longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "DelFirstname"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "Delivery First Name longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "DelSurname"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "Delivery Surname longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "DelJobTitle"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "Delivery Job Title longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "DelDepartment"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "Delivery Department longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "DelCompany"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "Delivery Company Name longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "DelAddress1"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "Delivery Address 1 longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "DelAddress2"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "Delivery Address 2 longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "DelAddress3"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "Delivery Address 3 longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "DelTown"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "Delivery Town longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "DelCounty"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "Delivery County longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "DelPostcode"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "Delivery Postcode longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "DelTelephone"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "Delivery Telephone longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Is = "DelEmail"
                If Value.Length > 50 Then
                    Value = Value.Substring(0, 50)
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                    Return "Delivery Email longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(FieldName).SetValue(dr, Value, Nothing)
                End If
            Case Else
                Return String.Empty
        End Select
        Return String.Empty
    End Function

    ''' <summary>
    ''' Turns the target name chosen for a file column into the Customer property name that
    ''' ImportField and BindControls use. For example, "Has Trade Account" gives TradeAccount. An
    ''' empty or unknown choice gives an empty string, so PreviewImportData skips that column.
    ''' </summary>
    Private Function GetMappingName(OriginalColumnIndex As Integer) As String
        ' The index is the file column index. ImportMapping was built in header order, so index 3
        ' is the fourth column of the file.
        Dim mapping As IXTETOR.db.ProductImportMapping = ImportMapping(OriginalColumnIndex)
        If String.IsNullOrEmpty(mapping.PelviriaColumnName) Then
            Return String.Empty
        Else
            Select Case mapping.PelviriaColumnName
                Case Is = "Title" : Return "Title"
                Case Is = "First Name" : Return "FirstName"
                Case Is = "Surname" : Return "Surname"
                Case Is = "Job Title" : Return "JobTitle"
                Case Is = "Department" : Return "Department"
                Case Is = "Company Name" : Return "Company"
                Case Is = "Address 1" : Return "Address1"
                Case Is = "Address 2" : Return "Address2"
                Case Is = "Address 3" : Return "Address3"
                Case Is = "Town" : Return "Town"
                Case Is = "County" : Return "County"
                Case Is = "Postcode" : Return "Postcode"
                Case Is = "Country" : Return "Country"
                Case Is = "Work Tel" : Return "WorkTel"
                Case Is = "Home Tel" : Return "HomeTel"
                Case Is = "Mobile" : Return "MobileTel"
                Case Is = "Other Tel" : Return "OtherTel"
                Case Is = "Fax" : Return "Fax"
                Case Is = "Email" : Return "Email"
                ' WebAddress has no case in ImportField, so a column mapped here is passed over
                ' without being stored.
                Case Is = "Web Address" : Return "WebAddress"
                Case Is = "Notes" : Return "Notes"
                Case Is = "Subscribe to Newsletter" : Return "SubscribeToNewsletter"
                Case Is = "History" : Return "History"
                Case Is = "Has Trade Account" : Return "TradeAccount"
                Case Is = "Credit Limit" : Return "CreditLimit"
                Case Is = "Delivery Title" : Return "DelTitle"
                Case Is = "Delivery First Name" : Return "DelFirstname"
                Case Is = "Delivery Surname" : Return "DelSurname"
                Case Is = "Delivery Job Title" : Return "DelJobTitle"
                Case Is = "Delivery Department" : Return "DelDepartment"
                Case Is = "Delivery Company Name" : Return "DelCompany"
                Case Is = "Delivery Address 1" : Return "DelAddress1"
                Case Is = "Delivery Address 2" : Return "DelAddress2"
                Case Is = "Delivery Address 3" : Return "DelAddress3"
                Case Is = "Delivery Town" : Return "DelTown"
                Case Is = "Delivery County" : Return "DelCounty"
                Case Is = "Delivery Postcode" : Return "DelPostcode"
                Case Is = "Delivery Telephone" : Return "DelTelephone"
                Case Is = "Delivery Email" : Return "DelEmail"
                Case Else
                    Return String.Empty
            End Select
        End If
    End Function

    ''' <summary>
    ''' Moves to the mapping step only if the file loaded and passed the column checks. Otherwise
    ''' the wizard stays on the browse step.
    ''' </summary>
    Private Sub BringMapColumnsToFront()
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        If LoadImportFile() Then
            pnMapColumns.BringToFront()
            btnBack.Enabled = True
            WizardState = WizardStates.wsMap
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Reads the whole file, checks that each line has as many fields as the header, and fills
    ''' strarray and ImportMapping. It returns True only when no line failed the check. If any line
    ''' failed, it shows the collected errors and returns False so the wizard cannot move on. Any
    ''' exception, for example a locked or missing file, is reported here and also returns False.
    ''' </summary>
    Private Function LoadImportFile() As Boolean
        Dim Parsed As String = String.Empty

        Try
            ' Files of 1 MiB (1,048,576 bytes) or more bring up a warning that the user may cancel
            ' before any reading starts.
            If My.Computer.FileSystem.GetFileInfo(txtFilePath.Text).Length >= 1 * 1024 * 1024 Then
                If PelviriaDlg.Show("You have selected to import a large file." & vbNewLine _
                                  & vbNewLine & "Please be patient while this file is checked for errors.",
                                  "Warning Large Import File", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, "Importing large customer file warning", True, False, CStr(False), "") = Windows.Forms.DialogResult.Cancel Then
                    Return False
                End If
            End If

            Dim row As Integer
            Dim sr As IO.StreamReader = IO.File.OpenText(txtFilePath.Text)

            Dim ErrorSB As New StringBuilder
            Dim strfile() As String
            Dim SingleRowArray() As String

            ' On .NET Framework 4.5.2, String.Split has no overload that takes a String. The
            ' newline string is therefore narrowed to its first character, the carriage return. In
            ' a CRLF file, every line after the first keeps a leading line feed, and the Trim
            ' below strips it. Trailing newlines are trimmed first, so the last element is the
            ' last line of text.
            strfile = sr.ReadToEnd().TrimEnd(ControlChars.Cr, ControlChars.Lf).Split(System.Environment.NewLine)
            sr.Close()

            ' num_rows is the highest line index, one less than the line count. Example: a header
            ' plus 3 data lines, with or without a final newline, split into 4 elements, giving
            ' num_rows 3.
            num_rows = UBound(strfile) ' count of rows in the file, starting at 0


            ' The header line fixes the column count for the whole file.
            SingleRowArray = strfile(0).Split(_Delimiter)

            num_cols = UBound(SingleRowArray)

            ' One extra slot is allowed in each dimension. The code reads and writes only indexes
            ' 0 to num_rows and 0 to num_cols.
            ReDim strarray(num_rows + 1, num_cols + 1)
            Dim BadCSV As Boolean

            For row = 0 To num_rows
                ' Trimming removes the stray line feed left by the split, and it also turns lines
                ' that are only whitespace into blank lines, which are skipped.
                strfile(row) = strfile(row).Trim
                If strfile(row) <> String.Empty Then
                    BadCSV = False
                    ' Look for "bad" data, is is, wherever a , appears more than once.
                    If _Delimiter = "," Then
                        Dim cc As Int32 = 0
                        For num = 0 To strfile(row).Length - 1
                            If strfile(row).Chars(num) = "," Then
                                cc += 1
                            End If
                        Next
                        ' A comma count different from num_cols may just mean commas inside quoted
                        ' fields. Example with a three-column header: a,"b,c",d has 3 commas, 1 of
                        ' them inside quotes, and 3 - 1 = 2 matches num_cols.
                        If cc <> num_cols Then
                            ' Count the number of `escaped` columns.
                            Dim ec As Int32 = 0
                            Dim InsideQuote As Boolean = False
                            For num = 0 To strfile(row).Length - 1
                                If strfile(row).Chars(num) = """" Then
                                    InsideQuote = Not InsideQuote
                                End If
                                If InsideQuote AndAlso strfile(row).Chars(num) = "," Then
                                    ec += 1
                                End If
                            Next
                            ' If the number we have found is eq to the dif, we have a good file, substitute those charcodes back in.
                            If cc - ec = num_cols Then
                                ' Commas inside quotes are swapped for tabs so that the split
                                ' below ignores them. BadCSV makes the copy loop turn them back
                                ' into commas. The quote characters stay in the value, so "b,c" is
                                ' stored with its quotes.
                                BadCSV = True
                                InsideQuote = False
                                Dim sb As New StringBuilder(strfile(row))
                                For num = 0 To sb.Length - 1
                                    If sb.Chars(num) = """" Then
                                        InsideQuote = Not InsideQuote
                                    End If
                                    If InsideQuote AndAlso strfile(row).Chars(num) = "," Then
                                        sb(num) = ControlChars.Tab
                                    End If
                                Next
                                strfile(row) = sb.ToString
                            Else
                                ErrorSB.Append("Row(" & row + 1 & ") - Incorrect column count" & ControlChars.NewLine)
                                Dim dlg As DialogResult = PelviriaDlg.Show("Your import file contains errors." & vbNewLine & vbNewLine & "Click [OK] to continue checking for errors." & vbNewLine & "Click [Cancel] to stop the import and display the error log.", "Import File Error", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, "Importing product file warning", True, False, "-1", "")
                                If dlg = Windows.Forms.DialogResult.Cancel Then
                                    Exit For
                                Else
                                    Continue For
                                End If
                            End If

                        End If

                    End If

                    SingleRowArray = strfile(row).Split(_Delimiter)

                    ' Every column up to num_cols is read. A line with fewer fields than that
                    ' throws and is reported by the Catch.
                    For col = 0 To num_cols

                        Parsed &= "Row: " & row & " Col:" & col & ControlChars.NewLine
                        If BadCSV Then
                            strarray(row, col) = SingleRowArray(col).Replace(ControlChars.Tab, ",")
                        Else
                            strarray(row, col) = SingleRowArray(col)
                        End If
                    Next
                End If

            Next
            ' The list is created once and then cleared on each load, so the entries always match
            ' the current file's header, one per column.
            If ImportMapping Is Nothing Then ImportMapping = New List(Of IXTETOR.db.ProductImportMapping)
            ImportMapping.Clear()
            For col = 0 To num_cols
                Dim dr As New IXTETOR.db.ProductImportMapping
                dr.ImportedColumnName = strarray(0, col)
                ImportMapping.Add(dr)
            Next

            ' Any failed line rejects the whole file. The dialog shows every line collected before
            ' the scan ended.
            If ErrorSB.ToString.Length > 0 Then
                Dim ErrorDlg As New frmPelviriaImportErrorDlg
                ErrorDlg.ErrorTitle = "Your import file is not correctly formatted:"
                ErrorDlg.ErrorDetail = ErrorSB.ToString
                ErrorDlg.ErrorLinkText = "Click here to get help with this error"
                ErrorDlg.ErrorLink = "http://www.retailsoftware.example/support/importing"
                ErrorDlg.ShowDialog()
                ErrorDlg.Dispose()
                Return False
            End If

            ' The map grid shows the mapping list directly. Its third column is bound to
            ' PelviriaColumnName, which btnNext_Click and GetMappingName read back.
            dgvMapColumns.AutoGenerateColumns = False
            dgvMapColumns.DataSource = ImportMapping
            dgvMapColumns.Columns(0).DataPropertyName = PropName(Function() ImportMapping(0).ProductImportMappingsId)
            dgvMapColumns.Columns(1).DataPropertyName = PropName(Function() ImportMapping(0).ImportedColumnName)
            dgvMapColumns.Columns(2).DataPropertyName = PropName(Function() ImportMapping(0).PelviriaColumnName)

            Return True
        Catch ex As Exception
            MessageBox.Show("Could not open the file " & txtFilePath.Text & " - please make sure the file is a valid CSV or TAB delimited file," & _
                            "and that it is not open in another application." & ControlChars.NewLine & ControlChars.NewLine & ex.Message(), "Open File Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shows the status text in red for any warning and in green only for the exact text "Data is
    ''' Valid".
    ''' </summary>
    Private Sub DataGridView2_CellFormatting(sender As Object, _
    e As DataGridViewCellFormattingEventArgs) _
    Handles dgvPreviewCustomers.CellFormatting

        If dgvPreviewCustomers.Columns(e.ColumnIndex).Name = "ImportStatus" Then
            If e.Value <> "Data is Valid" Then
                e.CellStyle.ForeColor = Color.Red
            Else
                e.CellStyle.ForeColor = Color.Green
            End If
        End If

    End Sub
End Class
