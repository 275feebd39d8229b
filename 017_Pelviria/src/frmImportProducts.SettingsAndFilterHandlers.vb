' Drives the settings and filter side of a product import wizard: it colours preview grid cells by
' status or value source, saves and deletes named import settings with their column mappings, and
' records each filter choice. Shared form state ties these handlers together: ImportSettings, the
' ImportMapping list, the ctx context, the _Initialised flag and WizardState. Choosing an entry in
' ddlImportSettings loads its settings and mappings through Importer with a new tracking context.
' The filter controls then copy their values back into ImportSettings and enable Save. While
' _Initialised is false, most handlers return at once, so filling controls from code neither marks
' the settings dirty nor forces a new preview. Any filter change made while previewing calls
' EnforcePreview, which makes the user preview again before moving on.
Imports System.ComponentModel
Imports IXTETOR.db
Imports IXTETOR
Imports Pelviria.My.Resources
Imports IXTETOR.Products

Partial Public Class frmImportProducts
    Inherits System.Windows.Forms.Form

#Region "dgvPreviewProducts"

    ''' <summary>
    ''' Picks each cell's text colour by column name. ImportStatus and Action start green, turn
    ''' DarkSlateGray for a "Warning:" prefix and red for "Error:". Action reads its row's
    ''' ImportStatus cell, so both cells of a row match. Other columns take their colour from a
    ''' companion "Source" column.
    ''' </summary>
    Private Sub dgvPreviewProducts_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles dgvPreviewProducts.CellFormatting

        Select Case dgvPreviewProducts.Columns(e.ColumnIndex).Name
            Case "ImportStatus"
                e.CellStyle.ForeColor = Color.Green
                ' When the value is null, the null-conditional chain yields an empty Boolean, and
                ' GetValueOrDefault turns it into False, so a null status stays green.
                If (e.Value?.ToString().StartsWith("Warning:")).GetValueOrDefault() Then e.CellStyle.ForeColor = Color.DarkSlateGray
                If (e.Value?.ToString().StartsWith("Error:")).GetValueOrDefault() Then
                    e.CellStyle.ForeColor = Color.Red
                End If
            ' The Import checkbox column keeps the grid's default style.
            Case "Import"

            Case "Action"
                e.CellStyle.ForeColor = Color.Green
                Dim importStatus = dgvPreviewProducts.Rows().Item(e.RowIndex).Cells(ColumnIndexByName(dgvPreviewProducts.Rows().Item(e.RowIndex), "ImportStatus")).Value
                If (importStatus?.ToString().StartsWith("Warning:")).GetValueOrDefault() Then e.CellStyle.ForeColor = Color.DarkSlateGray
                If (importStatus?.ToString().StartsWith("Error:")).GetValueOrDefault() Then
                    e.CellStyle.ForeColor = Color.Red
                End If
            Case "ExistingProductSKU"
                If Not IXTETOR.Helpers.IsDBNull(dgvPreviewProducts.Rows().Item(e.RowIndex).Cells(ColumnIndexByName(dgvPreviewProducts.Rows().Item(e.RowIndex), "ExistingProductSKU")).Value) Then
                    e.CellStyle.ForeColor = System.Drawing.Color.Black
                Else
                    ' A null SKU is drawn in the cell's own background colour, so the cell looks
                    ' blank but its value is unchanged.
                    e.CellStyle.ForeColor = e.CellStyle.BackColor
                End If
            Case Else
                ' For example, a column named "CostPrice" is coloured from the row's
                ' "CostPriceSource" cell.
                Dim SourceColumnName As String = dgvPreviewProducts.Columns(e.ColumnIndex).Name & "Source"
                Dim SourceColumnValue = dgvPreviewProducts.Rows().Item(e.RowIndex).Cells(ColumnIndexByName(dgvPreviewProducts.Rows().Item(e.RowIndex), SourceColumnName)).Value
                Dim ValueSource = ValueSources.vsDefault
                ' A null source leaves vsDefault, which is shown in blue. Any other value goes
                ' through CInt and is compared with the ValueSources members.
                If Not IXTETOR.Helpers.IsDBNull(SourceColumnValue) Then ValueSource = CInt(dgvPreviewProducts.Rows().Item(e.RowIndex).Cells(ColumnIndexByName(dgvPreviewProducts.Rows().Item(e.RowIndex), SourceColumnName)).Value)

                Select Case ValueSource
                    Case ValueSources.vsDefault
                        e.CellStyle.ForeColor = System.Drawing.Color.Blue
                    Case ValueSources.vsPelviria
                        e.CellStyle.ForeColor = System.Drawing.Color.Black
                    Case ValueSources.vsImported
                        e.CellStyle.ForeColor = System.Drawing.Color.SaddleBrown
                    Case ValueSources.vsUnknown
                        e.CellStyle.ForeColor = System.Drawing.Color.Black
                    Case ValueSources.vsError
                        e.CellStyle.ForeColor = System.Drawing.Color.Red
                    ' A source value matching no member keeps whatever colour the style already
                    ' had.
                    Case Else

                End Select

        End Select
    End Sub

#End Region

#Region "btnCancel"

    ''' <summary>
    ''' Setting the flag before Close means it already reads True while the form is closing.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        If MessageBox.Show("Are you sure you want to cancel product import?", "Cancel Import", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            _UserWantsToCancel = True
            Me.Close()
        End If
    End Sub

#End Region

#Region "btnSave"

    ''' <summary>
    ''' There are two paths. When SelectedValue is 0, no stored settings are selected: the user
    ''' names a new settings record, it is created with the same defaults the dropdown shows for 0,
    ''' and the mappings are stored under its id. Otherwise each mapping is inserted, updated or
    ''' deleted to match the current edits.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        Try
            If ddlImportSettings.SelectedValue = 0 Then
                Dim frmSetName As New frmImportProductsName()
                If frmSetName.ShowDialog() = DialogResult.OK Then
                    ' FindStringExact returns -1 when there is no match and compares without
                    ' regard to case, so "Default" and "default" count as the same name.
                    If ddlImportSettings.FindStringExact(frmSetName.Description) >= 0 Then
                        MessageBox.Show("Import settings with the name '" & frmSetName.Description & "'  already exist. Please choose a different name for these settings.", "Settings Name Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    Else
                        Dim NewSettings As New ProductImporterSetting
                        NewSettings.Description = frmSetName.Description
                        NewSettings.AutoImportNewCategories = True
                        NewSettings.AutoImportNewLocations = True
                        NewSettings.AutoImportNewManufacturers = True
                        NewSettings.AutoImportNewSubCategories = True
                        NewSettings.AutoImportNewSuppliers = True
                        NewSettings.DefaultCostPrice = 0.01
                        ' The returned integer is the new settings id. The mappings below and the
                        ' dropdown selection both use it.
                        Dim SettingsIdentifier As Integer = IXTETOR.Products.Importer.AddSetting(NewSettings, Nothing, False)
                        For Each mapping In ImportMapping
                            ' Mappings not yet tied to any settings take the id of the settings
                            ' just created. Mappings with no Pelviria column are not stored.
                            If mapping.ProductImportSettingsId = 0 Then mapping.ProductImportSettingsId = SettingsIdentifier
                            If Not String.IsNullOrEmpty(mapping.PelviriaColumnName) Then
                                IXTETOR.Products.Importer.AddMapping(mapping, ctx, False)
                            End If
                        Next
                        ' Repopulating the dropdown with _Initialised False keeps the change
                        ' handlers quiet. _Initialised is turned back on before SelectedValue is
                        ' set, so ddlImportSettings_SelectedValueChanged does run: it loads the
                        ' new settings into ImportSettings and the controls. ReloadMappings then
                        ' rebuilds ImportMapping with one entry per imported column.
                        _Initialised = False
                        PopulateSettingsDDL()
                        _Initialised = True
                        ddlImportSettings.SelectedValue = SettingsIdentifier
                        btnSave.Enabled = False
                        ReloadMappings()
                    End If
                End If
            Else
                For Each mapping In ImportMapping
                    ' A mapping that has no settings id yet takes the selected one.
                    If mapping.ProductImportSettingsId = 0 Then mapping.ProductImportSettingsId = ddlImportSettings.SelectedValue
                    ' A mappings id of 0 means the mapping is not stored yet. Keeping the id
                    ' returned by AddMapping makes the next save update the record rather than
                    ' insert it again. A stored mapping is updated while it has a Pelviria column
                    ' and deleted once that column has been cleared.
                    If mapping.ProductImportMappingsId = 0 Then
                        If Not String.IsNullOrEmpty(mapping.PelviriaColumnName) Then
                            mapping.ProductImportMappingsId = Importer.AddMapping(mapping, ctx, False)
                        End If
                    Else
                        If Not String.IsNullOrEmpty(mapping.PelviriaColumnName) Then
                            IXTETOR.Products.Importer.UpdateMapping(mapping, Nothing)
                        Else
                            IXTETOR.Products.Importer.Delete(mapping)
                        End If
                    End If
                Next
                btnSave.Enabled = False
            End If
        Catch ex As Exception
            ' An exception skips the lines that disable Save, so the button stays enabled and the
            ' user can retry.
            MessageBox.Show("Could not save settings." & vbNewLine & vbNewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds ImportMapping with one entry for each imported column, taking header names from row
    ''' 0 of strArray. Stored mappings are matched by imported column name. For example, with
    ''' headers "SKU" and "Price" and one stored mapping for "SKU", the "SKU" entry gets its
    ''' Pelviria name and ids copied, while "Price" keeps a blank name and zero ids.
    ''' </summary>
    Private Sub ReloadMappings()
        Dim DBSavedMappings As List(Of ProductImportMapping) = Nothing
        ImportMapping.Clear()
        ' With no saved settings selected (value 0) nothing is read from the store, so every entry
        ' comes out unmapped.
        If ddlImportSettings.SelectedValue > 0 Then
            DBSavedMappings = Importer.ListMappings(ddlImportSettings.SelectedValue, ctx)
        End If
        ' The upper bound is inclusive, so num_cols is used as the last column index, not as the
        ' column count.
        For i As Integer = 0 To num_cols
            Dim colNum As Integer = i
            Dim importedColumnMapping As New ProductImportMapping()
            Dim DBMapping As ProductImportMapping = Nothing
            If DBSavedMappings IsNot Nothing Then
                ' If two stored mappings share an imported name, FirstOrDefault takes the first.
                DBMapping = DBSavedMappings.FirstOrDefault(Function(m) m.ImportedColumnName = strArray(0, colNum))
            End If
            If DBMapping IsNot Nothing Then
                importedColumnMapping.PelviriaColumnName = DBMapping.PelviriaColumnName
                importedColumnMapping.ProductImportMappingsId = DBMapping.ProductImportMappingsId
                importedColumnMapping.ProductImportSettingsId = DBMapping.ProductImportSettingsId
            End If
            importedColumnMapping.ImportedColumnName = strArray(0, colNum)
            ImportMapping.Add(importedColumnMapping)
        Next
    End Sub

#End Region

#Region "btnDelete"

    ''' <summary>
    ''' After confirmation, every mapping in ImportMapping is deleted, then the settings record
    ''' itself through ctx. Mappings are removed before the settings record their ids refer to. The
    ''' dropdown is then refilled and Delete is disabled.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        Try
            ' Answering No returns before any record is touched. Store errors inside the Try are
            ' reported by the Catch below.
            If MessageBox.Show("Are you sure you want to delete the import settings for '" & ddlImportSettings.Text & "'?", "Confirm Delete Settings", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
            For Each mapping In ImportMapping
                Importer.Delete(mapping)
            Next
            Importer.Delete(ImportSettings, ctx)
            btnDelete.Enabled = False
            PopulateSettingsDDL()
        Catch ex As Exception
            MessageBox.Show("Could not delete settings." & vbNewLine & vbNewLine & ex.Message)
        End Try
    End Sub

#End Region

#Region "dgvMapColumns"

    ''' <summary>
    ''' Holds the combo editing control of dgvMapColumns. Only the first control seen is kept; later
    ''' EditingControlShowing calls reuse it.
    ''' </summary>
    Dim WithEvents dgvCombo As DataGridViewComboBoxEditingControl

    ''' <summary>
    ''' Attaches ColumnMappingChanged to the combo's SelectionChangeCommitted event, but only while
    ''' the mapping column is being edited.
    ''' </summary>
    Private Sub dgvMapColumns_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles dgvMapColumns.EditingControlShowing

        If TypeOf (e.Control) Is DataGridViewComboBoxEditingControl Then
            If dgvCombo Is Nothing Then
                dgvCombo = CType(e.Control, DataGridViewComboBoxEditingControl)
            End If
            ' The column is found by its header text, so this string must match the grid's header
            ' exactly.
            If dgvMapColumns.Columns(dgvMapColumns.CurrentCell.ColumnIndex).HeaderText = "Map to Pelviria Column" Then
                ' Removing the handler before adding it leaves exactly one subscription, however
                ' many times the editor is shown. RemoveHandler does nothing when the handler is
                ' not attached.
                RemoveHandler dgvCombo.SelectionChangeCommitted, AddressOf Me.ColumnMappingChanged
                AddHandler dgvCombo.SelectionChangeCommitted, AddressOf Me.ColumnMappingChanged
            End If
        End If

    End Sub

    ''' <summary>
    ''' Applies the combo choice to the mapping for the imported column shown in cell 1 of the first
    ''' selected row. If the list has no entry for that column, a new mapping is added. Save is
    ''' enabled only when something actually changed.
    ''' </summary>
    Private Sub ColumnMappingChanged(sender As Object, e As EventArgs)
        Dim mappingFound As Boolean = False
        Dim mappingChanged As Boolean = False
        Try
            If ImportMapping IsNot Nothing Then
                For Each mapping In ImportMapping
                    If mapping.ImportedColumnName = dgvMapColumns.SelectedRows.Item(0).Cells(1).Value Then
                        mappingFound = True
                        ' An empty choice clears the mapping. This counts as a change only when
                        ' the mapping already belongs to stored settings (settings id above 0).
                        ' For example, clearing an unassigned mapping with settings id 0 blanks
                        ' its name but leaves Save as it was.
                        If CType(sender, System.Windows.Forms.ComboBox).Text = String.Empty Then
                            mapping.PelviriaColumnName = String.Empty
                            If mapping.ImportedColumnName = dgvMapColumns.SelectedRows.Item(0).Cells(1).Value AndAlso mapping.ProductImportSettingsId > 0 Then
                                mappingChanged = True
                            End If
                        Else
                            ' Choosing the column that is already mapped is not a change, so
                            ' reselecting it does not enable Save.
                            If Not mapping.PelviriaColumnName = CType(sender, System.Windows.Forms.ComboBox).Text Then
                                mapping.PelviriaColumnName = CType(sender, System.Windows.Forms.ComboBox).Text
                                mappingChanged = True
                            End If
                        End If
                        Exit For
                    End If
                Next
            End If
            ' The new mapping has a mappings id of 0 and takes the dropdown's settings id, which
            ' is 0 when none is selected. btnSave later inserts it.
            If Not mappingFound Then
                Dim newMapping As New ProductImportMapping
                newMapping.ImportedColumnName = dgvMapColumns.SelectedRows.Item(0).Cells(1).Value
                newMapping.PelviriaColumnName = CType(sender, System.Windows.Forms.ComboBox).Text
                newMapping.ProductImportSettingsId = ddlImportSettings.SelectedValue
                If ImportMapping Is Nothing Then
                    ImportMapping = New List(Of ProductImportMapping)
                End If

                ImportMapping.Add(newMapping)
                mappingChanged = True
            End If
            ' Save is enabled when this edit changed a mapping. Earlier unsaved changes keep it enabled.
            If mappingChanged Then btnSave.Enabled = True
        Catch ex As Exception
            ' Any error is shown as its raw message, and Save is left as it was.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

#End Region

#Region "ddlImportSettings"

    ''' <summary>
    ''' Runs only once _Initialised is set. Each selection replaces ctx with a new tracking context,
    ''' which the later AddMapping and Delete calls use. It loads the settings and mappings for the
    ''' selected id, including 0, then fills the controls.
    ''' </summary>
    Private Sub ddlImportSettings_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ddlImportSettings.SelectedValueChanged
        Try
            If Not _Initialised Then Exit Sub
            ctx = RenvaTraConnector.ContextWithTracking(Nothing)
            ImportSettings = Importer.Settings(ddlImportSettings.SelectedValue, ctx, False)
            ImportMapping = Importer.ListMappings(ddlImportSettings.SelectedValue, ctx)

            ' Value 0 resets the checkboxes and cost price to the same defaults btnSave gives
            ' newly created settings: every auto-import option on and a cost of 0.01.
            If ddlImportSettings.SelectedValue = 0 Then
                Me.Text = "Import Products Wizard"
                btnDelete.Enabled = False
                cbAutoImportSupplier.Checked = True
                cbAutoImportCategory.Checked = True
                cbAutoImportSubCategory.Checked = True
                cbAutoImportManufacturer.Checked = True
                cbAutoImportLocation.Checked = True
                txtCostPrice.Text = "0.01"
            Else
                Me.Text = "Import Products Wizard - " & ddlImportSettings.Text
                btnDelete.Enabled = True
                ' Each stored value is copied only when it is not null. A null value leaves its
                ' control as it was before.
                If ImportSettings.DefaultSupplier IsNot Nothing Then
                    ddlSupplier.SelectedValue = ImportSettings.DefaultSupplier
                End If
                If ImportSettings.DefaultCategory IsNot Nothing Then
                    ' Setting the category makes the ddlCategory handler repopulate the
                    ' subcategories. The flag makes the ddlSubcategory handler skip saving its
                    ' next change once, so the stored subcategory is not overwritten before it is
                    ' applied below.
                    _DontSaveSubCategory = True
                    ddlCategory.SelectedValue = ImportSettings.DefaultCategory
                End If
                If ImportSettings.DefaultSubcategory IsNot Nothing Then
                    ddlSubcategory.SelectedValue = ImportSettings.DefaultSubcategory
                End If
                If ImportSettings.DefaultManufacturer IsNot Nothing Then
                    ddlManufacturer.SelectedValue = ImportSettings.DefaultManufacturer
                End If
                If ImportSettings.DefaultTaxCode IsNot Nothing Then
                    ddlTax.SelectedValue = ImportSettings.DefaultTaxCode
                End If
                If ImportSettings.OverwriteStockLevels IsNot Nothing Then cbOverwriteStock.Checked = ImportSettings.OverwriteStockLevels
                If ImportSettings.RemoveQuotesFromDescriptions IsNot Nothing Then cbRemoveQuotes.Checked = ImportSettings.RemoveQuotesFromDescriptions
                If ImportSettings.OnlyImportIfSKUMatchFound IsNot Nothing Then cbOnlyImportOnSKUMatch.Checked = ImportSettings.OnlyImportIfSKUMatchFound
                If ImportSettings.RemoveRowsWithNoCostPrice IsNot Nothing Then cbRemoveRowsWithNoCostPrice.Checked = ImportSettings.RemoveRowsWithNoCostPrice
                If ImportSettings.RemoveRowsWithNoMfrSKU IsNot Nothing Then cbRemoveRowsWithNoMfrSKU.Checked = ImportSettings.RemoveRowsWithNoMfrSKU
                If ImportSettings.RemoveRowsWithNoSupplierSKU IsNot Nothing Then cbRemoveRowsWithNoSupplierSKU.Checked = ImportSettings.RemoveRowsWithNoSupplierSKU
                If ImportSettings.AutoImportNewSuppliers IsNot Nothing Then cbAutoImportSupplier.Checked = ImportSettings.AutoImportNewSuppliers
                If ImportSettings.AutoImportNewCategories IsNot Nothing Then cbAutoImportCategory.Checked = ImportSettings.AutoImportNewCategories
                If ImportSettings.AutoImportNewSubCategories IsNot Nothing Then cbAutoImportSubCategory.Checked = ImportSettings.AutoImportNewSubCategories
                If ImportSettings.AutoImportNewManufacturers IsNot Nothing Then cbAutoImportManufacturer.Checked = ImportSettings.AutoImportNewManufacturers
                If ImportSettings.AutoImportNewLocations IsNot Nothing Then cbAutoImportLocation.Checked = ImportSettings.AutoImportNewLocations
                If ImportSettings.DefaultCostPrice IsNot Nothing Then txtCostPrice.Text = ImportSettings.DefaultCostPrice
                If ImportSettings.AllowZeroPrice IsNot Nothing Then cbAllowZeroPrice.Checked = ImportSettings.AllowZeroPrice
            End If
            ' _Initialised is True here, so every control assignment above ran its own handler,
            ' which copied the value back into ImportSettings and enabled Save. Disabling Save at
            ' the end makes a freshly loaded set count as unchanged.
            btnSave.Enabled = False
        Catch ex As Exception
            ' The error is shown here with context, as this runs from a UI event.
            MessageBox.Show("Could not load product import settings." & vbNewLine & vbNewLine & ex.Message)
        End Try
    End Sub

#End Region

#Region "General Validation Routines"

    ''' <summary>
    ''' True once ddlImportSettings_SelectedValueChanged has assigned ImportSettings. The filter
    ''' handlers store a change only when this holds.
    ''' </summary>
    Private Function SettingsLoaded() As Boolean
        Return ImportSettings IsNot Nothing
    End Function

#End Region

#Region "Pricing"

    ''' <summary>
    ''' Subcategories are repopulated on every category change, even with no settings loaded. Only
    ''' the storing of the category depends on SettingsLoaded.
    ''' </summary>
    Private Sub ddlCategory_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ddlCategory.SelectedValueChanged
        If Not _Initialised Then Exit Sub
        PopulateSubcategoriesDDL()
        If SettingsLoaded() Then
            ImportSettings.DefaultCategory = ddlCategory.SelectedValue
            btnSave.Enabled = True
        End If
    End Sub

#End Region

#Region "Filters"

    ''' <summary>
    ''' All filter handlers below follow the same pattern: return while initialising, ask for a new
    ''' preview, then copy the control's value into ImportSettings and enable Save when settings are
    ''' loaded.
    ''' </summary>
    Private Sub cbRemoveRowsWithNoCostPrice_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbRemoveRowsWithNoCostPrice.CheckedChanged
        If Not _Initialised Then Exit Sub
        EnforcePreview()
        If SettingsLoaded() Then
            ImportSettings.RemoveRowsWithNoCostPrice = cbRemoveRowsWithNoCostPrice.Checked
            btnSave.Enabled = True
        End If
    End Sub

    Private Sub cbRemoveRowsWithNoMfrSKU_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbRemoveRowsWithNoMfrSKU.CheckedChanged
        If Not _Initialised Then Exit Sub
        EnforcePreview()
        If SettingsLoaded() Then
            ImportSettings.RemoveRowsWithNoMfrSKU = cbRemoveRowsWithNoMfrSKU.Checked
            btnSave.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the other filter handlers, with the _Initialised test written as an
    ''' enclosing If.
    ''' </summary>
    Private Sub ddlSupplier_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ddlSupplier.SelectedValueChanged
        If _Initialised Then
            EnforcePreview()
            If SettingsLoaded() Then
                ImportSettings.DefaultSupplier = ddlSupplier.SelectedValue
                btnSave.Enabled = True
            End If
        End If
    End Sub

    Private Sub ddlTax_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ddlTax.SelectedValueChanged
        If Not _Initialised Then Exit Sub
        EnforcePreview()
        If SettingsLoaded() Then
            ImportSettings.DefaultTaxCode = ddlTax.SelectedValue
            btnSave.Enabled = True
        End If
    End Sub

    Private Sub ddlManufacturer_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ddlManufacturer.SelectedValueChanged
        If Not _Initialised Then Exit Sub
        EnforcePreview()
        If SettingsLoaded() Then
            ImportSettings.DefaultManufacturer = ddlManufacturer.SelectedValue
            btnSave.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' EnforcePreview runs before the flag check, so even the skipped change set off by a category
    ''' load requires a new preview.
    ''' </summary>
    Private Sub ddlSubcategory_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ddlSubcategory.SelectedValueChanged
        If Not _Initialised Then Exit Sub
        EnforcePreview()
        ' The flag is cleared on first use, so only one subcategory change is skipped.
        If _DontSaveSubCategory Then
            _DontSaveSubCategory = False
            Exit Sub
        End If
        If SettingsLoaded() Then
            ImportSettings.DefaultSubcategory = ddlSubcategory.SelectedValue
            btnSave.Enabled = True
        End If
    End Sub

    Private Sub cbRemoveQuotes_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbRemoveQuotes.CheckedChanged
        If Not _Initialised Then Exit Sub
        EnforcePreview()
        If SettingsLoaded() Then
            ImportSettings.RemoveQuotesFromDescriptions = cbRemoveQuotes.Checked
            btnSave.Enabled = True
        End If
    End Sub

    Private Sub cbRemoveRowsWithNoSupplierSKU_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbRemoveRowsWithNoSupplierSKU.CheckedChanged
        If Not _Initialised Then Exit Sub
        EnforcePreview()
        If SettingsLoaded() Then
            ImportSettings.RemoveRowsWithNoSupplierSKU = cbRemoveRowsWithNoSupplierSKU.Checked
            btnSave.Enabled = True
        End If
    End Sub

    Private Sub cbOnlyImportOnSKUMatch_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbOnlyImportOnSKUMatch.CheckedChanged
        If Not _Initialised Then Exit Sub
        EnforcePreview()
        If SettingsLoaded() Then
            ImportSettings.OnlyImportIfSKUMatchFound = cbOnlyImportOnSKUMatch.Checked
            btnSave.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Sets the Import checkbox on every preview row whose Action is not "Won't Import". Rows
    ''' marked that way keep their value. Nothing is written to ImportSettings.
    ''' </summary>
    Private Sub cbSelectAll_CheckedChanged(sender As Object, e As EventArgs) Handles cbSelectAll.CheckedChanged
        If Not _Initialised Then Exit Sub
        For Each row As DataGridViewRow In dgvPreviewProducts.Rows
            If row.Cells("Action").Value <> "Won't Import" Then
                row.Cells("Import").Value = cbSelectAll.Checked
            End If
        Next
    End Sub

    ''' <summary>
    ''' Disables Preview and calls DoEvents so the button repaints as disabled before
    ''' PreviewImportData runs on the UI thread. Next is enabled only after the preview finishes.
    ''' </summary>
    Private Sub btnPreview_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPreview.Click
        btnPreview.Enabled = False
        Application.DoEvents()
        PreviewImportData()
        btnNext.Enabled = True
    End Sub

    ''' <summary>
    ''' Takes effect only in the previewing state. It disables Next and re-enables Preview, so any
    ''' change made after a preview must be previewed again before moving on. In other states it
    ''' does nothing.
    ''' </summary>
    Private Sub EnforcePreview()
        If WizardState = WizardStates.wsPreviewing Then
            btnNext.Enabled = False
            btnPreview.Enabled = True
        End If
    End Sub

    Private Sub cbOverwriteStock_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbOverwriteStock.CheckedChanged
        If Not _Initialised Then Exit Sub
        EnforcePreview()
        If SettingsLoaded() Then
            ImportSettings.OverwriteStockLevels = cbOverwriteStock.Checked
            btnSave.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Changes the caller's string in place, and only while cbRemoveQuotes is checked. Nothing
    ''' becomes an empty string. Doubled quotes are removed first, then single ones; for example, He
    ''' said ""Hi"" becomes He said Hi. A failed replace also yields an empty string.
    ''' </summary>
    Private Sub StripQuotes(ByRef Str As String)
        If cbRemoveQuotes.Checked Then
            If Str Is Nothing Then
                Str = String.Empty
            Else
                Try
                    Str = Str.Replace("""""", "")
                    Str = Str.Replace("""", "")
                Catch ex As Exception
                    Str = String.Empty
                End Try
            End If
        End If
    End Sub

    Private Sub cbAutoImportSupplier_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbAutoImportSupplier.CheckedChanged
        If Not _Initialised Then Exit Sub
        EnforcePreview()
        If SettingsLoaded() Then
            ImportSettings.AutoImportNewSuppliers = cbAutoImportSupplier.Checked
            btnSave.Enabled = True
        End If
    End Sub

    Private Sub cbAutoImportCategory_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbAutoImportCategory.CheckedChanged
        If Not _Initialised Then Exit Sub
        EnforcePreview()
        If SettingsLoaded() Then
            ImportSettings.AutoImportNewCategories = cbAutoImportCategory.Checked
            btnSave.Enabled = True
        End If
    End Sub

    Private Sub cbAutoImportSubCategory_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbAutoImportSubCategory.CheckedChanged
        If Not _Initialised Then Exit Sub
        EnforcePreview()
        If SettingsLoaded() Then
            ImportSettings.AutoImportNewSubCategories = cbAutoImportSubCategory.Checked
            btnSave.Enabled = True
        End If
    End Sub

    Private Sub cbAutoImportManufacturer_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbAutoImportManufacturer.CheckedChanged
        If Not _Initialised Then Exit Sub
        EnforcePreview()
        If SettingsLoaded() Then
            ImportSettings.AutoImportNewManufacturers = cbAutoImportManufacturer.Checked
            btnSave.Enabled = True
        End If
    End Sub

    Private Sub cbAutoImportLocation_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbAutoImportLocation.CheckedChanged
        If Not _Initialised Then Exit Sub
        EnforcePreview()
        If SettingsLoaded() Then
            ImportSettings.AutoImportNewLocations = cbAutoImportLocation.Checked
            btnSave.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Leaving the box only enables Save. The text itself is not copied into ImportSettings here.
    ''' </summary>
    Private Sub txtCostPrice_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txtCostPrice.Leave
        If Not _Initialised Then Exit Sub
        EnforcePreview()
        If SettingsLoaded() Then
            btnSave.Enabled = True
        End If
    End Sub

    Private Sub cbAllowZeroPrice_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbAllowZeroPrice.CheckedChanged
        If Not _Initialised Then Exit Sub
        EnforcePreview()
        If SettingsLoaded() Then
            ImportSettings.AllowZeroPrice = cbAllowZeroPrice.Checked
            btnSave.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' This handler has no _Initialised guard, so it also runs while the form is being set up. It
    ''' enables the cost price box only while the checkbox is ticked.
    ''' </summary>
    Private Sub cbDefaultCostPrice_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbDefaultCostPrice.CheckedChanged
        txtCostPrice.Enabled = cbDefaultCostPrice.Checked
        EnforcePreview()
    End Sub

    ''' <summary>
    ''' Setting Cancel keeps focus in the box until its text is valid. Blank or non-numeric text
    ''' fails IsNumeric. Numbers must be at least 0.01, so 0.005 is rejected and 0.01 is accepted.
    ''' </summary>
    Private Sub txtCostPrice_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles txtCostPrice.Validating
        If Not IsNumeric(txtCostPrice.Text) Then
            MessageBox.Show("Default cost price is not a valid number.", "Invalid Default Cost Price", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        Else
            If CDec(txtCostPrice.Text) < 0.01 Then
                MessageBox.Show("Default cost price must be greater than, or equal to 0.01", "Invalid Default Cost Price", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Accepts numbers from 0 up to, but not including, 100. For example, 0 and 99.99 pass, while
    ''' -1 and 100 are rejected. Blank or non-numeric text is rejected first.
    ''' </summary>
    Private Sub txtDefaultRetailMargin_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtDefaultRetailMargin.Validating
        If Not IsNumeric(txtDefaultRetailMargin.Text) Then
            MessageBox.Show("Default Retail Margin is not a valid number.", "Invalid Default Retail Margin", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        Else
            If CDec(txtDefaultRetailMargin.Text) < 0.0 Then
                MessageBox.Show("Default Retail Margin must be greater than zero", "Invalid Default Retail Margin", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
            End If
            If CDec(txtDefaultRetailMargin.Text) >= 100.0 Then
                MessageBox.Show("Default Retail Margin must be less than 100", "Invalid Default Retail Margin", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
            End If
        End If
    End Sub

#End Region

End Class
