' Runs a four-step import wizard that turns a comma- or tab-delimited text file into new customer
' records. The load step splits the file into a grid of row-by-column strings. The first row
' supplies the column headers, and one mapping entry is built per column so the user can assign a
' customer field to it. The preview step walks every data row and writes each mapped value into a
' new customer entity by property name through reflection. It collects truncation and parse
' warnings per row and shows the results in a grid where only fully valid rows start ticked. The
' final step saves each ticked grid row as a customer, and a single state field, which the Next
' and Back handlers switch on, makes the steps run in order.
Imports System.Text
Imports System.IO
Imports System.Reflection

Namespace Customers
''' <summary>
''' The private fields below are shared across the steps. LoadImportFile fills the string grid and
''' its bounds, and the mapping list is edited in the map grid. The preview list and the invalid-row
''' list are rebuilt each time the preview step is entered.
''' </summary>
Public Class ImportCustomersForm

    ''' <summary>
    ''' File parsing states.
    ''' </summary>
    Private Enum WizardStates
        ''' <summary>
        ''' Browse is the starting state, and each value names the panel currently in front. Next
        ''' advances one state once its checks pass, Back steps from Map or Previewing to the state
        ''' before, and in Processing a press of Next closes the form.
        ''' </summary>
        Browse
        Map
        Previewing
        Processing
    End Enum

    ''' <summary>
    ''' The number of rows in the file.
    ''' </summary>
    Private _numRows As Int64

    ''' <summary>
    ''' The number of columns in the file.
    ''' </summary>
    Private _numCols As Int64

    ''' <summary>
    ''' The contents of the file.
    ''' </summary>
    Private _strarray(1, 1) As String

    ''' <summary>
    '''     The file delimiter (CSV or TAB)
    ''' </summary>
    Private _delimiter As String = String.Empty

    ''' <summary>
    ''' The current imported columns and their mappings.
    ''' </summary>
    Private _importMapping As List(Of IXTETOR.db.ProductImportMapping)

    ''' <summary>
    ''' The customers built from the import file for previewing.
    ''' </summary>
    Private _previewCustomers As List(Of IXTETOR.db.Customer)

    ''' <summary>
    ''' The current state of the FileParsing
    ''' </summary>
    Private _wizardState As WizardStates = WizardStates.Browse

    ''' <summary>
    ''' List of rows that contain invalid data.
    ''' </summary>
    Private _invalidRows As List(Of CustomerImportRow) = Nothing

    ''' <summary>
    ''' Represents a row in the customer import that contains erroneous data.
    ''' </summary>
    Private Class CustomerImportRow
        ''' <summary>
        ''' The row number.
        ''' </summary>
        Public RowNo As Integer
        ''' <summary>
        ''' Row status in the customer table.
        ''' </summary>
        Public Status As String
    End Class

    ''' <summary>
    ''' Picks the import file, chooses the delimiter from its extension regardless of case, and
    ''' saves the path as the most recent file so the next opening of the form starts with it.
    ''' </summary>
    Private Sub btnBrowse_Click(sender As System.Object, e As System.EventArgs) Handles btnBrowse.Click
        ' Cancelling leaves the path, delimiter and Next button as they were.
        If OpenFileDialog1.ShowDialog() = DialogResult.Cancel Then Exit Sub

        txtFilePath.Text = OpenFileDialog1.FileName
        ' Only .csv and .tab set the delimiter; any other extension leaves the previous delimiter
        ' in place, which is empty on a freshly opened form.
        If Path.GetExtension(txtFilePath.Text).ToUpper = ".CSV" Then
            _delimiter = ","
        End If
        If Path.GetExtension(txtFilePath.Text).ToUpper = ".TAB" Then
            _delimiter = Chr(9)
        End If
        btnNext.Enabled = True
        ' Saving at once keeps the path even if the wizard is abandoned later.
        My.Settings.CustomerImportFilenameMRU = txtFilePath.Text
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Restores the last used file so the user can press Next without browsing, choosing the
    ''' delimiter by the same extension rule as btnBrowse_Click.
    ''' </summary>
    Private Sub frmImportCustomers_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        txtFilePath.Text = My.Settings.CustomerImportFilenameMRU
        ' An empty saved path leaves Next disabled until a file is browsed.
        If txtFilePath.Text <> String.Empty Then
            If Path.GetExtension(txtFilePath.Text).ToUpper = ".CSV" Then
                _delimiter = ","
            End If
            If Path.GetExtension(txtFilePath.Text).ToUpper = ".TAB" Then
                _delimiter = Chr(9)
            End If
            btnNext.Enabled = True
        End If
        ' Both panels fill the form and sit on top of each other; BringToFront decides which one
        ' is visible, which is how every step switches views.
        Me.pnBrowseForFile.Dock = DockStyle.Fill
        Me.pnMapColumns.Dock = DockStyle.Fill
        Me.pnBrowseForFile.BringToFront()
    End Sub

    ''' <summary>
    ''' Back only acts from the map and preview steps. It is disabled on the first panel, and
    ''' BringProcessingToFront disables it again in its Finally block.
    ''' </summary>
    Private Sub btnBack_Click(sender As System.Object, e As System.EventArgs) Handles btnBack.Click
        Select Case _wizardState
            ' Returning to the first step disables Back again, because there is no earlier step.
            Case WizardStates.Map : pnBrowseForFile.BringToFront() : btnBack.Enabled = False : _wizardState = WizardStates.Browse
            ' Going back from preview restores the Next caption that BringPreviewToFront changed
            ' to "&Import!".
            Case WizardStates.Previewing : pnMapColumns.BringToFront() : _wizardState = WizardStates.Map : btnNext.Text = "&Next >>"
        End Select
    End Sub

#Region "Next Button Click Handler"

    ''' <summary>
    ''' Each press checks the current step and then calls the method that shows the next one, and
    ''' that method sets the new state itself.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Select Case _wizardState
            ' If the file fails to load, BringMapColumnsToFront leaves the state at Browse and the
            ' user stays on the first panel.
            Case WizardStates.Browse
                ' Attempt to show map columns panel
                BringMapColumnsToFront()
                Exit Sub
            Case WizardStates.Map
                Dim blnAllowNext As Boolean = False
                ' A single mapped column is enough to continue; for example, a ten-column file
                ' with only Email mapped passes this check.
                For Each imr As IXTETOR.db.ProductImportMapping In _importMapping
                    If Not String.IsNullOrEmpty(imr.PelviriaColumnName) Then
                        blnAllowNext = True
                    End If
                Next
                ' With nothing mapped, the warning is shown and the wizard stays on the map step.
                If Not blnAllowNext Then
                    MessageBox.Show("No columns have been mapped for import. Please select at least one column to import.", "Nothing Selected for Import", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If

                ' We can show the preview panel stating which rows pass validation
                BringPreviewToFront()
                Exit Sub
            Case WizardStates.Previewing
                ' Check that at least one row is checked for import.
                Dim blnAllowNext As Boolean = False
                ' Reads the Import tick of every preview row, including rows the user ticked by
                ' hand despite a warning.
                For Each dgvr As DataGridViewRow In dgvPreviewCustomers.Rows
                    If dgvr.Cells("Import").Value = True Then blnAllowNext = True
                Next
                If Not blnAllowNext Then
                    MessageBox.Show("No rows have been selected for import. Please select at least one row to import.", "Nothing Selected for Import", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If

                ' We can show the processing panel
                BringProcessingToFront()
                Exit Sub
            Case WizardStates.Processing
                ' In this state the button reads Finish, so a press just closes the form.
                Me.Close()
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Saves every ticked preview row as a customer, then shows the done panel with either its
    ''' success view or its failure view.
    ''' </summary>
    Private Sub BringProcessingToFront()
        Me.Cursor = Cursors.WaitCursor
        Me.cbSelectAll.Visible = False
        Try
            ' Import Data.
            For Each row As DataGridViewRow In dgvPreviewCustomers.Rows
                ' Each grid row is bound to a DataRowView from the table built by ToDataTable, so
                ' the underlying DataRow is converted back into a customer entity for saving
                ' instead of reading the preview list.
                Dim importCheck As DataGridViewCheckBoxCell = CType(row.Cells("Import"), DataGridViewCheckBoxCell)
                ' Unticked rows are skipped, including rows that started unticked because of
                ' warnings.
                If importCheck.Value = True Then
                    IXTETOR.Customers.Add(IXTETOR.Customers.DataRowToEntity(DirectCast(row.DataBoundItem, DataRowView).Row), Nothing, True)
                End If
            Next

            ' It worked.
            pnDoneOk.Visible = True
            pnDoneOk.Dock = DockStyle.Fill
        Catch ex As Exception
            ' The first failing row ends the loop, after Add has already run for the ticked rows
            ' before it.
            MessageBox.Show("Could not import customer records." & vbCrLf & vbCrLf & ex.Message, "Import Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            pnDoneFailed.Visible = True
            Me.txtDoneFailed.Text = ex.Message
            pnDoneFailed.Dock = DockStyle.Fill
        Finally
            ' Finally runs on both outcomes, so the wizard always ends in Processing with only
            ' Finish available.
            pnDone.BringToFront()
            btnBack.Enabled = False
            btnNext.Text = "&Finish"
            btnNext.Enabled = True
            _wizardState = WizardStates.Processing
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Slightly different to MappingName. In this case, the names passed in are different as the entity
    ''' we are creating are not IXTETOR.db.Customer properties, they are in fact DataTable column names.
    ''' This DataTable is set as the DataSource and the bindings work off the columns in the DataTable,
    ''' NOT the properties in an IXTETOR.db.Customer instance.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BindControls()
        ' With column generation off, the designer's grid columns are kept, and each column below
        ' is tied to a table column by name through DataPropertyName.
        Me.dgvPreviewCustomers.AutoGenerateColumns = False
        ' This runs before the preview list is filled, so the first binding holds an empty table.
        ' PreviewImportData rebinds once the customers are built, and the DataPropertyName
        ' settings carry over to the new source.
        Me.dgvPreviewCustomers.DataSource = ToDataTable(_previewCustomers)
        ' Columns are addressed by position, so reordering or inserting designer columns changes
        ' which table column each position shows; positions 0 and 1 are not bound here.
        Me.dgvPreviewCustomers.Columns(2).DataPropertyName = "Title"
        Me.dgvPreviewCustomers.Columns(3).DataPropertyName = "FirstName"
        Me.dgvPreviewCustomers.Columns(4).DataPropertyName = "Surname"
        Me.dgvPreviewCustomers.Columns(5).DataPropertyName = "JobTitle"
        Me.dgvPreviewCustomers.Columns(6).DataPropertyName = "Department"
        Me.dgvPreviewCustomers.Columns(7).DataPropertyName = "Company"
        Me.dgvPreviewCustomers.Columns(8).DataPropertyName = "Address1"
        Me.dgvPreviewCustomers.Columns(9).DataPropertyName = "Address2"
        Me.dgvPreviewCustomers.Columns(10).DataPropertyName = "Address3"
        Me.dgvPreviewCustomers.Columns(11).DataPropertyName = "Town"
        Me.dgvPreviewCustomers.Columns(12).DataPropertyName = "County"
        Me.dgvPreviewCustomers.Columns(13).DataPropertyName = "Postcode"
        Me.dgvPreviewCustomers.Columns(14).DataPropertyName = "Country"
        Me.dgvPreviewCustomers.Columns(15).DataPropertyName = "WorkTel"
        Me.dgvPreviewCustomers.Columns(16).DataPropertyName = "HomeTel"
        Me.dgvPreviewCustomers.Columns(17).DataPropertyName = "MobileTel"
        Me.dgvPreviewCustomers.Columns(18).DataPropertyName = "OtherTel"
        Me.dgvPreviewCustomers.Columns(19).DataPropertyName = "Fax"
        Me.dgvPreviewCustomers.Columns(20).DataPropertyName = "Email"
        Me.dgvPreviewCustomers.Columns(21).DataPropertyName = "Notes"
        Me.dgvPreviewCustomers.Columns(22).DataPropertyName = "SubscribeToNewsletter"
        Me.dgvPreviewCustomers.Columns(23).DataPropertyName = "TradeAccount"
        Me.dgvPreviewCustomers.Columns(24).DataPropertyName = "CreditLimit"
        Me.dgvPreviewCustomers.Columns(25).DataPropertyName = "DelTitle"
        Me.dgvPreviewCustomers.Columns(26).DataPropertyName = "DelFirstname"
        Me.dgvPreviewCustomers.Columns(27).DataPropertyName = "DelSurname"
        Me.dgvPreviewCustomers.Columns(28).DataPropertyName = "DelJobTitle"
        Me.dgvPreviewCustomers.Columns(29).DataPropertyName = "DelDepartment"
        Me.dgvPreviewCustomers.Columns(30).DataPropertyName = "DelCompany"
        Me.dgvPreviewCustomers.Columns(31).DataPropertyName = "DelAddress1"
        Me.dgvPreviewCustomers.Columns(32).DataPropertyName = "DelAddress2"
        Me.dgvPreviewCustomers.Columns(33).DataPropertyName = "DelAddress3"
        Me.dgvPreviewCustomers.Columns(34).DataPropertyName = "DelTown"
        Me.dgvPreviewCustomers.Columns(35).DataPropertyName = "DelCounty"
        Me.dgvPreviewCustomers.Columns(36).DataPropertyName = "DelPostcode"
        Me.dgvPreviewCustomers.Columns(37).DataPropertyName = "DelTelephone"
        Me.dgvPreviewCustomers.Columns(38).DataPropertyName = "DelEmail"
        ' Positions between 38 and 48 get no binding here.
        Me.dgvPreviewCustomers.Columns(48).DataPropertyName = "DiscountPercentage"
    End Sub

    ''' <summary>
    ''' Display the mapping information.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BringPreviewToFront()
        ' Preview the import data to check that it maps correctly.
        _invalidRows = New List(Of CustomerImportRow)

        ' The state is set to Previewing before the preview is built, so Back and Next behave as
        ' the preview step even while rows are being checked.
        pnPreviewing.BringToFront()
        btnBack.Enabled = True
        btnNext.Text = "&Import!"
        _wizardState = WizardStates.Previewing
        ' The preview list and the invalid-row list are both recreated on each entry, so going
        ' Back, changing mappings and pressing Next rebuilds the preview from nothing.
        _previewCustomers = New List(Of IXTETOR.db.Customer)

        ' The select-all box is shown only on this step; the map and processing steps hide it.
        Me.cbSelectAll.Visible = True

        ' Fast and nasty.
        PreviewImportData()
    End Sub

#Region "Preview Import Data to Check Validity"

    ''' <summary>
    ''' Loops through the CSV file data, compiling customers to see if any issues will be encountered.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PreviewImportData()
        ' Wipe and re-bind the preview data.
        BindControls()

        ' Row 0 is the header, so previewing starts at 1. The last split piece is previewed
        ' unless it is blank; when the file ends with a line break, that piece is the empty
        ' remainder.
        For nr As Integer = 1 To CInt(If(_strarray(CInt(_numRows), 0) Is Nothing, _numRows - 1, _numRows))
            ' One customer per file row, created lazily on the first mapped column.
            Dim dr As IXTETOR.db.Customer = Nothing
            ' Add a record for each CSV row into the preview data table using the appropriate mappings.
            For nc As Integer = 0 To CInt(_numCols)
                ' Map this column with this value?
                Dim mappingName As String = GetMappingName(nc)

                ' Unmapped columns are skipped, and a row in which no column maps produces no
                ' customer.
                If mappingName <> String.Empty Then
                    If dr Is Nothing Then
                        ' These defaults are set before any field is written. A mapped Trade
                        ' Account or Credit Limit column overwrites them, while unmapped ones keep
                        ' them, so a file without a credit limit column yields customers with a
                        ' limit of 0.
                        dr = New IXTETOR.db.Customer
                        dr.Active = True
                        dr.DefaultPaymentTerms = 1
                        dr.TradeAccount = False
                        dr.CreditLimit = 0
                        dr.CustomerRelationshipId = 1
                        dr.CustomerTypeId = 1
                    End If

                    ' ImportField writes the value onto dr itself and returns either an empty
                    ' string or one warning sentence.
                    Dim strStatus As String = ImportField(mappingName, _strarray(nr, nc), dr)
                    If strStatus <> String.Empty Then
                        ' Several warnings on one row are appended to the same entry with no
                        ' separator; a long title plus a bad credit limit gives "Title longer than
                        ' 50 chars, truncated.Credit Limit not a valid number."
                        If _invalidRows.Any(Function(x) x.RowNo = nr) Then
                            _invalidRows.FirstOrDefault(Function(x) x.RowNo = nr).Status &= strStatus
                        Else
                            _invalidRows.Add(New CustomerImportRow() With {.RowNo = nr, .Status = strStatus})
                        End If
                    End If
                End If
            Next

            If Not dr Is Nothing Then
                _previewCustomers.Add(dr)
            End If
        Next

        ' Wipe and rebind.    
        Me.dgvPreviewCustomers.DataSource = ToDataTable(_previewCustomers)

        ' Set our Import column to true if there are no problems.
        ' Set import status to show the problem if there was one.
        For r As Integer = 0 To Me.dgvPreviewCustomers.Rows.Count - 1
            ' Check if each row has been validated with issues and update the cell values accordingly.
            Dim row As DataGridViewRow = dgvPreviewCustomers.Rows(r)

            ' Grid row r is matched to file row r + 1. This works because rows are previewed from
            ' 1 in file order and each row yields a customer as soon as any column has a mapping
            ' name, so no grid row is skipped.
            Dim invalidRow = _invalidRows.FirstOrDefault(Function(x) x.RowNo = r + 1)
            Dim errors As String = String.Empty
            If Not row Is Nothing Then
                Dim err As String = String.Empty
                Dim blnTotallyBlank As Boolean = False
                Dim blnPartiallyBlank As Boolean = False
                ' The name cells are found by grid column name rather than by position, and both
                ' DBNull and an empty string count as blank.
                Dim firstnameInt As Object = dgvPreviewCustomers.Rows(r).Cells(ColumnIndexByName(row, "FirstName")).Value
                Dim surnameInt As Object = dgvPreviewCustomers.Rows(r).Cells(ColumnIndexByName(row, "Surname")).Value
                If IXTETOR.Helpers.IsDBNull(firstnameInt) Then
                    blnTotallyBlank = True
                ElseIf String.IsNullOrEmpty(firstnameInt) Then
                    blnTotallyBlank = True
                End If
                If IXTETOR.Helpers.IsDBNull(surnameInt) Then
                    blnPartiallyBlank = True
                ElseIf String.IsNullOrEmpty(surnameInt) Then
                    blnPartiallyBlank = True
                End If
                ' This warning is raised only when both names are blank; a customer with just a
                ' surname, or just a first name, passes.
                If blnTotallyBlank And blnPartiallyBlank Then
                    err = "First Name and Surname are both blank"
                End If

                If errors = String.Empty Then
                    errors &= err
                ElseIf err <> String.Empty Then
                    errors &= ", " & err
                End If

                ' A row with no name problem now reads "Data is Valid", and any other row reads
                ' "Warning: " followed by the name message.
                If errors = String.Empty Then
                    errors = "Data is Valid"
                Else
                    errors = "Warning: " & errors
                End If

                ' Field warnings from ImportField replace the valid text. For a 60-character title
                ' with both names present, "Data is Valid" is cleared to "", becomes "Warning: ",
                ' then "Warning: Title longer than 50 chars, truncated."
                If invalidRow IsNot Nothing AndAlso invalidRow.Status <> String.Empty Then
                    If errors = "Data is Valid" Then errors = String.Empty
                    If Not errors.Contains("Warning: ") Then errors = "Warning: "

                    ' A blank-name warning keeps its text and gets ", " before the field warnings.
                    errors &= IIf(errors = "Warning: ", "", ", ") & invalidRow.Status
                End If

                ' Only rows whose text is exactly "Data is Valid" start ticked. Any warning leaves
                ' Import unticked, although the user may still tick it.
                dgvPreviewCustomers.Rows(r).Cells(ColumnIndexByName(row, "Import")).Value = errors = "Data is Valid"
                ' The status text also drives the red or green colouring in the CellFormatting
                ' handler.
                dgvPreviewCustomers.Rows(r).Cells(ColumnIndexByName(row, "ImportStatus")).Value = errors
            End If
        Next
    End Sub

    ''' <summary>
    ''' Finds a grid column index by its Name, ignoring case, by scanning the row's cells; when
    ''' nothing matches it returns 0, the first column.
    ''' </summary>
    Private Function ColumnIndexByName(row As DataGridViewRow, columnName As String) As Integer
        For Each cell As DataGridViewCell In row.Cells
            If dgvPreviewCustomers.Columns(cell.ColumnIndex).Name.ToLower = columnName.ToLower Then
                Return cell.ColumnIndex
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Import meaningful info into the customer entity.
    ''' </summary>
    ''' <param name="fieldName">The customer property we are adding value to.</param>
    ''' <param name="value">The value of the field in the CSV file.</param>
    ''' <param name="dr">The db entity data row.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ImportField(ByVal fieldName As String, ByVal value As String, ByVal dr As IXTETOR.db.Customer) As String
        ' A cell that was never filled, such as a blank line or a line skipped during loading,
        ' arrives as Nothing. It sets the property to Nothing for any field name and bypasses the
        ' checks below.
        If value Is Nothing Then
            dr.GetType.GetProperty(fieldName).SetValue(dr, Nothing, Nothing)
            Return String.Empty
        End If

        ' Shared by the two boolean fields below.
        Dim blnVal As Boolean

        ' fieldName serves both as the case label and as the Customer property name passed to
        ' reflection, so each label has to match a property on the entity exactly.
        Select Case fieldName
            Case "Title"
                ' Every text field follows one rule: values up to 50 characters are stored as they
                ' are. Longer values keep their first 50 characters, are still stored, and return
                ' a warning that leaves the row unticked in the preview.
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "Title longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            Case "FirstName"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "First Name longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            Case "Surname"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "Surname longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            Case "JobTitle"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "Job Title longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            Case "Department"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "Department longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            Case "Company"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "Company Name longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            Case "Address1"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "Address 1 longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            Case "Address2"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "Address 2 longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            Case "Address3"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "Address 3 longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            Case "Town"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "Town longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            Case "County"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "County longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            Case "Postcode"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "Postcode longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            Case "Country"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "Country longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            Case "WorkTel"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "Work Tel. longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            Case "HomeTel"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "Home Tel. longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            Case "MobileTel"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "Mobile longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            Case "OtherTel"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "Other Tel. longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            Case "Fax"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "Fax longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            Case "Email"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "Email longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            ' Notes has no length limit here.
            Case "Notes"
                dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)

            Case "SubscribeToNewsletter"
                ' An empty cell counts as False. CBool accepts True/False text and numbers (0 is
                ' False, any other number True); other text such as "yes" throws, and the field is
                ' left unset with this warning.
                If value = String.Empty Then value = "FALSE"
                Try
                    blnVal = CBool(value)
                Catch e As InvalidCastException
                    Return "Subscribe to Newsletter must be 0, 1, False or True."
                End Try
                dr.GetType.GetProperty(fieldName).SetValue(dr, blnVal, Nothing)

            ' History values are neither stored nor reported.
            Case "History"
                Return ""

            Case "TradeAccount"
                If value = String.Empty Then value = "FALSE"
                Try
                    blnVal = CBool(value)
                Catch e As InvalidCastException
                    Return "Trade Account must be 0, 1, False or True."
                End Try
                dr.GetType.GetProperty(fieldName).SetValue(dr, blnVal, Nothing)

            ' Decimal.TryParse uses the current culture. An empty or non-numeric cell leaves the
            ' default limit of 0 set in PreviewImportData and returns a warning.
            Case "CreditLimit"
                Dim decLimit As Decimal = 0
                If Not Decimal.TryParse(value, decLimit) Then
                    Return "Credit Limit not a valid number."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, decLimit, Nothing)
                End If

            Case "DelTitle"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "Delivery Title longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            Case "DelFirstname"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "Delivery First Name longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            Case "DelSurname"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "Delivery Surname longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            Case "DelJobTitle"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "Delivery Job Title longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            Case "DelDepartment"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "Delivery Department longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            Case "DelCompany"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "Delivery Company Name longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            Case "DelAddress1"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "Delivery Address 1 longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            Case "DelAddress2"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "Delivery Address 2 longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            Case "DelAddress3"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "Delivery Address 3 longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            Case "DelTown"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "Delivery Town longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            Case "DelCounty"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "Delivery County longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            Case "DelPostcode"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "Delivery Postcode longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            Case "DelTelephone"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "Delivery Telephone longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            Case "DelEmail"
                If value.Length > 50 Then
                    value = value.Substring(0, 50)
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                    Return "Delivery Email longer than 50 chars, truncated."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, value, Nothing)
                End If

            ' Checked the same way as Credit Limit, but the stored value comes from CDec on the
            ' original text.
            Case "DiscountPercentage"
                Dim decVal As Decimal = 0
                If Not Decimal.TryParse(value, decVal) Then
                    Return "Discount Percentage not a valid number."
                Else
                    dr.GetType.GetProperty(fieldName).SetValue(dr, CDec(value), Nothing)
                End If

            ' Mapping names with no case here, such as WebAddress from GetMappingName, are ignored
            ' without a warning.
            Case Else
                Return String.Empty
        End Select

        Return String.Empty
    End Function

    ''' <summary>
    ''' Returns the customer field name that the given CSV column is mapped to,
    ''' or an empty string if the column is not mapped.
    ''' 
    ''' Called once per CSV column (and not once per CSV column 
    ''' per CSV row) as we know what they map to because we saved it.
    ''' </summary>
    ''' <param name="originalColumnIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetMappingName(ByVal originalColumnIndex As Integer) As String
        ' Make sure we have a meaningful value to return.
        Dim pimr As IXTETOR.db.ProductImportMapping = CType(_importMapping.Item(originalColumnIndex), IXTETOR.db.ProductImportMapping)
        ' The mapping is looked up by column position, which lines up because LoadImportFile adds
        ' one mapping per file column in header order.
        If String.IsNullOrEmpty(pimr.PelviriaColumnName) Then
            Return String.Empty
        End If

        ' Translates the display text chosen in the map grid into the property name ImportField
        ' uses; for example, "Company Name" becomes "Company" and "Mobile" becomes "MobileTel".
        Select Case pimr.PelviriaColumnName
            Case "Title" : Return "Title"
            Case "First Name" : Return "FirstName"
            Case "Surname" : Return "Surname"
            Case "Job Title" : Return "JobTitle"
            Case "Department" : Return "Department"
            Case "Company Name" : Return "Company"
            Case "Address 1" : Return "Address1"
            Case "Address 2" : Return "Address2"
            Case "Address 3" : Return "Address3"
            Case "Town" : Return "Town"
            Case "County" : Return "County"
            Case "Postcode" : Return "Postcode"
            Case "Country" : Return "Country"
            Case "Work Tel" : Return "WorkTel"
            Case "Home Tel" : Return "HomeTel"
            Case "Mobile" : Return "MobileTel"
            Case "Other Tel" : Return "OtherTel"
            Case "Fax" : Return "Fax"
            Case "Email" : Return "Email"
            Case "Web Address" : Return "WebAddress"
            Case "Notes" : Return "Notes"
            Case "Subscribe to Newsletter" : Return "SubscribeToNewsletter"
            Case "History" : Return "History"
            Case "Has Trade Account" : Return "TradeAccount"
            Case "Credit Limit" : Return "CreditLimit"
            Case "Delivery Title" : Return "DelTitle"
            Case "Delivery First Name" : Return "DelFirstname"
            Case "Delivery Surname" : Return "DelSurname"
            Case "Delivery Job Title" : Return "DelJobTitle"
            Case "Delivery Department" : Return "DelDepartment"
            Case "Delivery Company Name" : Return "DelCompany"
            Case "Delivery Address 1" : Return "DelAddress1"
            Case "Delivery Address 2" : Return "DelAddress2"
            Case "Delivery Address 3" : Return "DelAddress3"
            Case "Delivery Town" : Return "DelTown"
            Case "Delivery County" : Return "DelCounty"
            Case "Delivery Postcode" : Return "DelPostcode"
            Case "Delivery Telephone" : Return "DelTelephone"
            Case "Delivery Email" : Return "DelEmail"
            Case "Discount Percentage" : Return "DiscountPercentage"
            ' Any text not in this list counts as unmapped.
            Case Else : Return String.Empty
        End Select
    End Function

#End Region

#Region "Map Columns"

    ''' <summary>
    ''' The state and panel change only when LoadImportFile returns True; on any failure the wizard
    ''' stays on the browse panel.
    ''' </summary>
    Private Sub BringMapColumnsToFront()
        Me.Cursor = Cursors.WaitCursor
        ' Populate the datagridview with columns.
        If LoadImportFile() Then
            pnMapColumns.BringToFront()
            btnBack.Enabled = True
            Me.cbSelectAll.Visible = False
            _wizardState = WizardStates.Map
        End If
        Me.Cursor = Cursors.Default
    End Sub

#Region "CSV File Handling"

    ''' <summary>
    ''' Reads the whole file, splits it into lines and fields, and fills _strarray, its bounds and
    ''' the mapping list. Returns False if the user cancels, if any row has the wrong column count,
    ''' or if anything throws.
    ''' </summary>
    Private Function LoadImportFile() As Boolean
        Try
            ' 1048576 bytes is one mebibyte; a file that size or larger asks for confirmation
            ' first, and Cancel stops the load.
            If My.Computer.FileSystem.GetFileInfo(txtFilePath.Text).Length >= 1048576 Then
                If PelviriaDlg.Show("You have selected to import a large file." & vbCrLf & vbCrLf & "Please be patient while this file is checked for errors.", "Warning Large Import File", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, "Importing large customer file warning", True, False, CStr(False), "") = Windows.Forms.DialogResult.Cancel Then
                    Return False
                End If
            End If

            ' Parse csv into the array
            Dim sr As StreamReader = File.OpenText(txtFilePath.Text)
            Dim sb As New StringBuilder

            ' The whole file is read into memory at once before it is split into lines.
            Dim lines = sr.ReadToEnd.Split(System.Environment.NewLine)

            sr.Close()

            ' _numRows and _numCols hold the highest index, not a count. A header "a,b,c" gives
            ' _numCols = 2, and a header plus two lines gives _numRows = 2, or 3 when the file
            ' ends with a line break.
            _numRows = UBound(lines, 1)
            Dim ColDelim() As String = lines(0).Split(_delimiter)
            _numCols = UBound(ColDelim, 1)

            ' One spare row and column are allocated beyond the highest indexes. Cells left unset
            ' stay Nothing, which PreviewImportData tests on the last row and ImportField treats
            ' as an empty field.
            ReDim _strarray(_numRows + 1, _numCols + 1)

            ' Load the array
            For r As Integer = 0 To _numRows
                ' Trim out blank lines.
                lines(r) = lines(r).Trim(ControlChars.Cr, ControlChars.Lf, " "c)
                ' Lines that are empty after trimming leave their row of the grid as Nothing; the
                ' trim also strips any carriage return or line feed left by the split.
                If lines(r) <> String.Empty Then
                    ' Very basic check for a formatting error, we check that the correct number 
                    ' of delimiters exist.
                    Dim boolEscapedRow As Boolean = False

                    ' Columns are counted only in comma files; tab rows go straight to the split.
                    If _delimiter = "," Then
                        Dim nDelims As Integer = 0
                        For c As Integer = 0 To lines(r).Length - 1
                            If lines(r)(c) = "," Then nDelims += 1
                        Next

                        ' The header's comma count is the expected count, so every data line has
                        ' to contain the same number of commas as the header.
                        If nDelims <> _numCols Then
                            ' We may have failed here because a column was enclosed in quotes which also had commas in it.
                            Dim nQuotedDelims As Integer = 0
                            Dim inQuotes As Boolean = False
                            For c As Integer = 0 To lines(r).Length - 1
                                If lines(r)(c) = Chr(34) Then inQuotes = Not inQuotes
                                If inQuotes AndAlso lines(r)(c) = "," Then nQuotedDelims += 1
                            Next

                            ' With header "a,b,c", the line x,"y,z",w has 3 commas, 1 of them
                            ' inside quotes, so 3 - 1 = 2 matches. The quoted commas are then
                            ' turned into tabs before splitting, and the quote characters stay in
                            ' the value.
                            If (nDelims - nQuotedDelims) = _numCols Then
                                ' If so, switch out those commas for a tab, split again at the ","
                                ' and replace tabs with commas again in the array.
                                boolEscapedRow = True

                                inQuotes = False
                                Dim sbLine As New StringBuilder(lines(r))
                                For c As Integer = 0 To sbLine.Length - 1
                                    If sbLine(c) = Chr(34) Then
                                        inQuotes = Not inQuotes
                                    End If

                                    ' Reading the original line here matches reading sbLine, since
                                    ' only commas are replaced and the quote positions do not
                                    ' move.
                                    If inQuotes AndAlso lines(r)(c) = "," Then
                                        sbLine(c) = Chr(9) ' Tab delimiter.
                                    End If
                                Next
                                lines(r) = sbLine.ToString
                            Else
                                ' Rows are numbered from 1 with the header counted, so the first
                                ' data line is reported as Row(2).
                                sb.Append("Row(" & r + 1 & ") - Incorrect column count" & vbCrLf)
                                ' Warn user, allow them to continue importing.
                                If PelviriaDlg.Show("Your import file contains errors." & vbCrLf & vbCrLf & "Click [OK] to continue checking for errors." & vbCrLf & "Click [Cancel] to stop the import and display the error log.", "Import File Error", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, "Importing product file warning", True, False, "-1", "") = Windows.Forms.DialogResult.Cancel Then
                                    ' Cancel stops checking further lines, but the report below is
                                    ' still shown and the load still fails; OK skips only this
                                    ' line, leaving it unloaded.
                                    Exit For
                                Else
                                    Continue For
                                End If
                            End If
                        End If
                    End If

                    ' For rows rewritten above, splitting on the comma keeps each quoted field
                    ' whole, and the tabs become commas again as the cells are stored.
                    ColDelim = lines(r).Split(_delimiter)
                    ' Only columns 0 to _numCols are stored, so extra fields in a tab row are
                    ' dropped.
                    For c As Integer = 0 To _numCols
                        If boolEscapedRow Then
                            ' Swap the tabs back out again to the original comma.
                            _strarray(r, c) = ColDelim(c).Replace(Chr(9), ",")
                        Else
                            _strarray(r, c) = ColDelim(c)
                        End If
                    Next
                End If
            Next

            ' Load the import mapping table
            If _importMapping Is Nothing Then
                _importMapping = New List(Of IXTETOR.db.ProductImportMapping)
            End If
            ' The list is cleared and rebuilt on every load, so earlier mapping choices are lost
            ' when the user goes back and presses Next again.
            _importMapping.Clear()
            For c As Integer = 0 To CInt(_numCols)
                Dim pir As New IXTETOR.db.ProductImportMapping
                ' Row 0's text labels each mapping, so a blank header line gives Nothing here.
                pir.ImportedColumnName = _strarray(0, c)
                _importMapping.Add(pir)
            Next

            ' Any logged row makes the load fail after the report, even when the user chose OK for
            ' every bad row, so the file must be corrected before the wizard can move on.
            If sb.ToString.Length > 0 Then
                ' Give them a "report".
                Dim dlg As New frmPelviriaImportErrorDlg
                dlg.ErrorTitle = "Your import file is not correctly formatted:"
                dlg.ErrorDetail = sb.ToString
                dlg.ErrorLinkText = "Click here to get help with this error"
                dlg.ErrorLink = "https://www.vendor.example/support/importing"
                ' Shown modally and disposed once closed, after which the load returns False.
                dlg.ShowDialog()
                dlg.Dispose()
                Return False
            End If

            ' Bind the mapping list into the datagridview
            dgvMapColumns.AutoGenerateColumns = False
            ' The grid edits these same list objects, so the choices made in the map grid are what
            ' btnNext_Click and GetMappingName read later.
            dgvMapColumns.DataSource = _importMapping
            ' The combo column binds to PelviriaColumnName, and its item texts are the exact
            ' strings GetMappingName switches on.
            dgvMapColumns.Columns(0).DataPropertyName = "ProductImportMappingsId"
            dgvMapColumns.Columns(1).DataPropertyName = "ImportedColumnName"
            dgvMapColumns.Columns(2).DataPropertyName = "PelviriaColumnName"
            Return True
        Catch ex As Exception
            MessageBox.Show("Could not open the file " & Me.txtFilePath.Text & " - please make sure the file is a valid CSV or TAB delimited file,and that it is not open in another application." & vbCrLf & vbCrLf & ex.Message, "Open File Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

#End Region

#End Region

#Region "Column Formatting in the Preview Import Grid"

    ''' <summary>
    ''' Colours the status column: green only for the exact valid text, and red for any warning.
    ''' </summary>
    Private Sub DataGridView2_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvPreviewCustomers.CellFormatting
        If dgvPreviewCustomers.Columns(e.ColumnIndex).Name = "ImportStatus" Then
            If e.Value <> "Data is Valid" Then
                e.CellStyle.ForeColor = Color.Red
            Else
                e.CellStyle.ForeColor = Color.Green
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets every row's Import tick to the box's state, overriding the ticks set by validation, so
    ''' rows with warnings can be selected in bulk as well.
    ''' </summary>
    Private Sub cbSelectAll_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles cbSelectAll.CheckedChanged
        For r As Integer = 0 To Me.dgvPreviewCustomers.Rows.Count - 1
            Dim row As DataGridViewRow = Me.dgvPreviewCustomers.Rows(r)
            If Not row Is Nothing Then
                dgvPreviewCustomers.Rows(r).Cells(ColumnIndexByName(row, "Import")).Value = Me.cbSelectAll.Checked
            End If
        Next
    End Sub

#End Region

End Class
End Namespace
