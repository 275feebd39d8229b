' Sets up and drives the purchase editor's line-item grid and its load, cancel and document-folder
' logic. InitNewPurchase or InitEditPurchase binds the purchase and its detail table, then records
' the original status, comments, supplier, tax text and paid flag. DataChanged compares against
' these to decide whether a cancel needs a save prompt, and HandleDocumentManagementChanges uses
' them to rename or move the purchase's folder on disk. Grid columns are looked up by the Name
' values given in InitaliseDataGridColumns, so cell handlers, AddItemBySKU and ItemVatChanged all
' depend on those names staying unchanged. Lines are added by dragging "Stock:<sku>" strings onto
' the grid, and totals are recomputed after each change to quantity, tax or items.
Partial Public Class frmPurchase
   Inherits Form

#Region "Declarations"

   ' Purchase Details



   Private WithEvents dgvCombo As DataGridViewComboBoxEditingControl
   ''' <summary>
   ''' Both editing-control references are dropped in DataGrid1_CellLeave; because they are
   ''' WithEvents, any Handles clauses on them stop receiving events once set to Nothing.
   ''' </summary>
   Private WithEvents dgvText As DataGridViewTextBoxEditingControl

#End Region
#Region "Methods"

   Private Sub InitaliseDataGridColumns()

      ' Turning off auto-generation means the grid shows only the columns built below, in the
      ' order they are added, even though the bound table may hold more fields.
      DataGrid1.AutoGenerateColumns = False

      Dim DescriptionColumn As New DataGridViewTextBoxColumn()
      With DescriptionColumn
         .DataPropertyName = "Description"
         .HeaderText = "Description"
         .MinimumWidth = 100
         .Name = "Description"
         .Width = 151
      End With

      Dim SkuText As New DataGridViewTextBoxColumn()
      With SkuText
         .DataPropertyName = "OurSku"
         .HeaderText = "Sku"
         .Name = "OurSku"
         .Width = 80
      End With

      Dim OurOrderNoText As New DataGridViewTextBoxColumn()
      With OurOrderNoText
         .DataPropertyName = "OurOrderNo"
         .HeaderText = "Order No."
         .MaxInputLength = 10
         .Name = "OurOrderNo"
         .Width = 80
      End With

      Dim SupplierSKUText As New DataGridViewTextBoxColumn()
      With SupplierSKUText
         .DataPropertyName = "SupplierSku"
         .HeaderText = "Supplier Sku"
         .Name = "SupplierSku"
      End With

      Dim QtyText As New DataGridViewTextBoxColumn()
      With QtyText
         .DataPropertyName = "Qty"
         .HeaderText = "Qty"
         .MaxInputLength = 10
         .Name = "Qty"
         .Width = 55
         .SortMode = DataGridViewColumnSortMode.NotSortable
         Dim DataGridViewCellStyle As New DataGridViewCellStyle
         With DataGridViewCellStyle
            .Alignment = DataGridViewContentAlignment.MiddleCenter
            .Format = "D"    ' See http://msdn.microsoft.com/en-us/library/aa329454(v=vs.71).aspx
            ' A null quantity cell is displayed as 1, matching the quantity that AddItemBySKU
            ' gives every new line.
            .NullValue = 1
         End With
         .DefaultCellStyle = DataGridViewCellStyle
         .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
      End With

      Dim PriceEachText As New DataGridViewTextBoxColumn()
      With PriceEachText
         .DataPropertyName = "PriceEach"
         .HeaderText = "Price Each"
         .Name = "PriceEach"
         .Width = 85
         .SortMode = DataGridViewColumnSortMode.NotSortable
         Dim DataGridViewCellStyle As New DataGridViewCellStyle
         With DataGridViewCellStyle
            .Alignment = DataGridViewContentAlignment.MiddleRight
            .Format = "N2"    ' See http://msdn.microsoft.com/en-us/library/aa329454(v=vs.71).aspx
            .NullValue = 0.0
         End With
         .DefaultCellStyle = DataGridViewCellStyle
         .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
      End With

      Dim TotalText As New DataGridViewTextBoxColumn()
      With TotalText
         .DataPropertyName = "TotalPrice"
         .HeaderText = "Total"
         .Name = "TotalPrice"
         .ReadOnly = True
         .Width = 75
         .SortMode = DataGridViewColumnSortMode.NotSortable
         Dim DataGridViewCellStyle As New DataGridViewCellStyle
         With DataGridViewCellStyle
            .Alignment = DataGridViewContentAlignment.MiddleRight
            .Format = "N2"
            .NullValue = 0D
         End With
         .DefaultCellStyle = DataGridViewCellStyle
         .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
      End With

      Dim TaxCombo As New DataGridViewComboBoxColumn()
      With TaxCombo
         ' The combo is bound to the row's VatId but shows the tax Code, because ValueMember is
         ' TaxId and DisplayMember is Code from the TaxRates list stored on the form.
         .DataPropertyName = "VatId"
         .HeaderText = IXTETOR.Config.Finance.RegionCurrencyTaxName
         .Name = "TaxId"
         .DisplayMember = "Code"
         .ValueMember = "TaxId"
         TaxRates = IXTETOR.Tax.List()
         .DataSource = TaxRates
         .Width = 60
         .FlatStyle = FlatStyle.System
         Dim DataGridViewCellStyle As New DataGridViewCellStyle
         With DataGridViewCellStyle
            .Alignment = DataGridViewContentAlignment.MiddleLeft
            ' Empty tax cells display the default tax, which is also what AddItemBySKU falls back
            ' to when a product has no TaxId.
            .NullValue = IXTETOR.Tax.Default
         End With
         .DefaultCellStyle = DataGridViewCellStyle
      End With

      Dim Received As New DataGridViewCheckBoxColumn()
      With Received
         .DataPropertyName = "Received"
         .HeaderText = "Received"
         .Name = "Received"
         .Width = 65
         .SortMode = DataGridViewColumnSortMode.NotSortable
      End With

      Dim PurchaseDetailsId As New DataGridViewTextBoxColumn
      With PurchaseDetailsId
         .Name = "PurchaseDetailsId"
         .HeaderText = "PurchaseDetailsId"
         .DataPropertyName = "PurchaseDetailsId"
         .ReadOnly = True
         .Visible = False
      End With

      Dim PurchaseId As New DataGridViewTextBoxColumn
      With PurchaseId
         .DataPropertyName = "PurchaseId"
         .HeaderText = "PurchaseId"
         .Name = "PurchaseId"
         .Visible = False
      End With

      ' The hidden TaxRate column holds the row's VatRate so ItemVatChanged can update the numeric
      ' rate beside the chosen tax id.
      Dim TaxRate As New DataGridViewTextBoxColumn
      With TaxRate
         .DataPropertyName = "VatRate"
         .HeaderText = "TaxRate"
         .Name = "TaxRate"
         .Visible = False
      End With

      ' Clearing first prevents columns from piling up if this runs more than once. The Name
      ' values set above ("Qty", "PriceEach", "OurSku", "TaxId", "TaxRate") are what the event
      ' handlers look up, so renaming one silently breaks those lookups.
      DataGrid1.Columns.Clear()
      DataGrid1.Columns.Add(DescriptionColumn)
      DataGrid1.Columns.Add(SkuText)
      DataGrid1.Columns.Add(OurOrderNoText)
      DataGrid1.Columns.Add(SupplierSKUText)
      DataGrid1.Columns.Add(QtyText)
      DataGrid1.Columns.Add(PriceEachText)
      DataGrid1.Columns.Add(TotalText)
      DataGrid1.Columns.Add(TaxCombo)
      DataGrid1.Columns.Add(Received)
      DataGrid1.Columns.Add(PurchaseDetailsId)
      DataGrid1.Columns.Add(PurchaseId)
      DataGrid1.Columns.Add(TaxRate)

      For Each col As DataGridViewColumn In DataGrid1.Columns
         With col
            ' Width is an integer, so a fractional scale is rounded back, for example 151 at a
            ' scale of 1.25 gives 188.75, which becomes 189.
            .Width *= gScreenScaling
         End With
      Next

   End Sub

   Private Sub InitEditPurchase()
      Try
         Me.Text = "Edit Purchase No. " & PurchaseNo
         _Text = Me.Text
         lblAddItems.Visible = False
         ' Binding comes before the originals are captured so that cbxStatus.SelectedValue already
         ' reflects the loaded purchase.
         BindToPurchase()
         BindToPurchaseDetails()

         ' These snapshots form the baseline that DataChanged and HandleDocumentManagementChanges
         ' compare against when the user cancels or saves.
         _OriginalPurchaseStatus = cbxStatus.SelectedValue
         _OriginalComments = Purchase.Comments
         _OriginalSupplierId = Purchase.SupplierId
         _OriginalTxtVatText = txtVAT.Text
         _OriginalPaidStatus = cbPaid.Checked

         PopulateSupplier()
         InitaliseTaxControl()
         ' The grid becomes read-only when the purchase is inactive or already received. VB's Or
         ' evaluates both status checks every time.
         DataGrid1.ReadOnly = (IsPurchaseStatusInactive Or IsPurchaseStatusReceived)
         InitaliseInternalNotes()

         ' The document form is linked to this purchase only when a supplier is loaded, because
         ' its supplier id comes from Supplier.
         If DocumentManagementEnabled AndAlso Not (Supplier Is Nothing) Then
            DocumentForm.SupplierId = Supplier.SupplierId
            DocumentForm.PurchaseComments = Purchase.Comments
            DocumentForm.PurchaseNo = Purchase.PurchaseId
         End If

         ' Per-line totals are refreshed before the overall totals so that the summary is built
         ' from current line values.
         UpdateAllProductTotals()
         UpdateTotals()
      Catch ex As Exception
         MessageBox.Show(ex.Message)
      End Try
   End Sub

   Private Sub InitNewPurchase()
      Try
         Me.Text = "New Purchase"
         _Text = Me.Text
         ' A new purchase starts unpaid, in the configured in-progress status, owned by the
         ' current user and stamped with the current time.
         Purchase = New IXTETOR.db.Purchase With {
            .DateCreated = Now,
            .UserId = gCurrentUser.PelviriaUserId,
            .Paid = False,
            .PurchaseStatusId = IXTETOR.Config.SysDbPurchaseStatusInProgress
         }

         Dim PurchaseTypeId As Integer
         PurchaseTypeId = IXTETOR.Config.PurchasesDefaultPurchaseTypeID

         ' The configured default type is applied only if it appears in PurchaseTypes; otherwise
         ' PurchaseTypeId is left unset.
         For Each PurchaseType As IXTETOR.db.PurchaseType In PurchaseTypes
            If PurchaseType.PurchaseTypeId = PurchaseTypeId Then
               Purchase.PurchaseTypeId = PurchaseTypeId
            End If
         Next

         ' A supplier passed in when raising the purchase is applied before binding, so the bound
         ' controls show it from the start.
         If _RaiseNewPurchaseSupplierId > 0 Then
            Me.RefreshSupplier(_RaiseNewPurchaseSupplierId)
         End If

         pnAddInternalNote.Visible = True
         BindToPurchase()
         BindToPurchaseDetails()

         ' For a new purchase only the status is captured; comments and supplier keep whatever
         ' values they already had.
         _OriginalPurchaseStatus = cbxStatus.SelectedValue

      Catch ex As Exception
         MessageBox.Show(ex.Message)
      End Try

   End Sub

   Private Sub RefreshSupplier(ByVal SupplierId As Integer)
      ' The supplier lookup is assumed to succeed, because a Nothing result fails at the first
      ' member access.
      Supplier = IXTETOR.Suppliers.Supplier(SupplierId)

      If String.IsNullOrEmpty(Supplier.ContactEmail) Then
         Me.lnkSupplierEmail.Text = "No email address"
      Else
         Me.lnkSupplierEmail.Text = Supplier.ContactEmail
      End If
      Me.lblSupplier.Text = Supplier.Name
      Purchase.SupplierId = Supplier.SupplierId
      ' Choosing a supplier always overwrites the purchase's payment terms with that supplier's
      ' terms.
      Purchase.PaymentTermsId = Supplier.PaymentTermsId
   End Sub

   Public Function SupplierRootFolderPath(ByVal SupplierId As Integer) As String
      Try
         ' Produces root + "Suppliers\" + cleaned supplier name + " - " + id. For example, a
         ' supplier named "North Depot" with id 12 becomes "...Suppliers\North Depot - 12". The
         ' root must already end with a separator, because it is joined directly.
         Return IXTETOR.Config.DocumentManagementRootPath & "Suppliers\" & IXTETOR.Helpers.SafeFilePath(IXTETOR.Suppliers.Name(SupplierId)) & " - " & SupplierId.ToString
      Catch ex As Exception
         Throw ex
      End Try
   End Function

   ''' <summary>
   ''' Returns True when the save may go ahead and False when the user cancels a failed rename or
   ''' move, or when an unexpected error occurs. Renaming because of a comment change runs before
   ''' moving because of a supplier change.
   ''' </summary>
   Private Function HandleDocumentManagementChanges() As Boolean
      Try

         ' Assigning to the function name sets the default result, so every path that reaches End
         ' Function without an explicit Return yields True.
         HandleDocumentManagementChanges = True

         If IXTETOR.Config.DocumentManagementEnabled Then

            ' New purchases and purchases with no supplier have no existing folder to adjust, so
            ' the save proceeds straight away.
            If _Reason = FormCreateReasons.fcrNew Then
               Return True
            End If

            If Supplier Is Nothing Then
               Return True
            End If

            Dim OriginalComments As String = String.Empty
            If (Not (IXTETOR.Helpers.IsDBNull(_OriginalComments)) And (Not (IXTETOR.Helpers.IsNull(_OriginalComments)))) Then
               OriginalComments = _OriginalComments
            End If

            ' -999 marks "no original supplier". The rename then looks under the current supplier,
            ' and the supplier move is skipped.
            Dim OriginMySupplierID As Integer = -999
            If (Not (IXTETOR.Helpers.IsDBNull(_OriginalSupplierId)) And (Not (IXTETOR.Helpers.IsNull(_OriginalSupplierId)))) Then
               OriginMySupplierID = _OriginalSupplierId
            End If

            If (OriginalComments <> Purchase.Comments) Then            ' Purchase comments have changed - need to 1/ rename folder path for this purchase

               Dim NewPurchaseComments As String = IXTETOR.Helpers.SafeFilePath(Purchase.Comments)
               ' The old folder name keeps only word characters, whitespace, '@' and '-' from the
               ' original comments. For example, "Parts #7" with purchase 345 becomes "345 - Parts
               ' 7". The lookup finds the folder only if it was named this way.
               Dim OldFolderPath As String = SupplierRootFolderPath(If(OriginMySupplierID <> -999, OriginMySupplierID, Purchase.SupplierId)) & "\" & Purchase.PurchaseId.ToString & " - " & System.Text.RegularExpressions.Regex.Replace(OriginalComments, "[^\w\s@-]", "")
               If IO.Directory.Exists(OldFolderPath) Then

                  If MessageBox.Show("The purchase comments have been changed and there is a folder for this order that has the purchase comments as part of its path." & vbCrLf & vbCrLf & "Would you like to rename the folder to match the new comments?" & vbCrLf & vbCrLf & "If you choose Yes (recommended) the folder will be renamed and still accessible from Pelviria." & vbCrLf & vbCrLf & "If you choose No the folder will retain the old name and will no longer be accessible from Pelviria.", "Purchase Folder Name change", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                     ' Answering No here returns at once, so the supplier move below is skipped as
                     ' well.
                     Return True    ' User said No so continue with the update but leave folder name as is
                  End If
                  ' RenameDirectory takes only a new name, so the folder keeps its parent and gets
                  ' the name purchase id + " - " + cleaned new comments.
                  Dim NewFolderPath As String = Purchase.PurchaseId & " - " & NewPurchaseComments
                  Dim RetryFolderRename As Boolean = True
                  ' This loop ends when the rename works, leaving the supplier move below to find the
                  ' folder under its new name. An IOException offers Retry or Cancel, and any other
                  ' exception falls to the outer Catch and stops the save.
                  While RetryFolderRename
                     Try
                        FileIO.FileSystem.RenameDirectory(OldFolderPath, NewFolderPath)
                        RetryFolderRename = False
                     Catch ex As IO.IOException
                        If MessageBox.Show("Could not rename purchase folder. This can happen if someone has files within the folder open in another application." & vbCrLf & vbCrLf & "Close any open files and retry.", "Cannot Rename Folder", MessageBoxButtons.RetryCancel, MessageBoxIcon.Exclamation) = DialogResult.Cancel Then
                           Return False
                        End If
                     End Try
                  End While
               End If
            End If

            ' Supplier has changed - need to 2/ move folder for this purchase under new supplier
            If (OriginMySupplierID <> Supplier.SupplierId) And (OriginMySupplierID <> -999) Then                        ' New Supplier has been selected

               Dim NewPurchaseComments As String = IXTETOR.Helpers.SafeFilePath(Purchase.Comments)
               ' The folder is sought under the original supplier using the new comments, which
               ' matches the name the rename step above has just given it.
               Dim OldFolderPath As String = SupplierRootFolderPath(OriginMySupplierID) & "\" & Purchase.PurchaseId.ToString & " - " & NewPurchaseComments
               If IO.Directory.Exists(OldFolderPath) Then         ' if the original folder for the order exists

                  If MessageBox.Show("The supplier for this purchase has changed and there is a folder for the purchase located under the old supplier folder." & vbCrLf & vbCrLf & "Would you like to move the folder for this purchase to be under the new supplier?" & vbCrLf & vbCrLf & "If you choose Yes (recommended) the folder will be moved and still accessible from Pelviria." & vbCrLf & vbCrLf & "If you choose No the folder will retain the old name and will no longer be accessible from Pelviria.", "Purchase Folder Move", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                     Return True    ' User said No so continue with the update but leave folder name as is
                  End If

                  ' The new supplier's root folder is created if missing so that the move has a
                  ' parent to land in.
                  IO.Directory.CreateDirectory(SupplierRootFolderPath(Supplier.SupplierId))

                  Dim RetryFolderMove As Boolean = True
                  While RetryFolderMove
                     Try
                        IO.Directory.Move(OldFolderPath, SupplierRootFolderPath(Supplier.SupplierId) & "\" & Purchase.PurchaseId.ToString & " - " & NewPurchaseComments)
                        RetryFolderMove = False
                        ' A successful move ends the function with True and leaves the loop.
                        Return True
                     Catch ex As IO.IOException
                        If MessageBox.Show("Could not move purchase folder. This can happen if someone has files within the folder open in another application." & vbCrLf & vbCrLf & "Close any open files and retry.", "Cannot Move Folder", MessageBoxButtons.RetryCancel, MessageBoxIcon.Exclamation) = DialogResult.Cancel Then
                           Return False
                        End If
                     End Try
                  End While
               End If


            End If

         End If
      Catch ex As Exception
         MessageBox.Show("Error renaming purchase folder." & vbCrLf & vbCrLf & ex.Message)
         Return False
      End Try

   End Function

   Private Function DataChanged() As Boolean
      ' VB's Or does not short-circuit, so the detail-table comparison runs even when an earlier
      ' test has already found a change.
      If PurchaseHasChanged Or _OriginalComments <> txtComments.Text Or Not IXTETOR.Helpers.Equals(dtPurchaseDetails, OriginalPurchaseDetails) Or _AssignedUsersChanged Then
         Return True
      Else
         Return False
      End If
   End Function

   ''' <summary>
   ''' Returns False when nothing changed, so callers read False as either "nothing to save" or
   ''' "comments blank". The comment box is trimmed in place as a side effect.
   ''' </summary>
   Private Function ValidateForm() As Boolean
      If DataChanged() Then
         txtComments.Text = txtComments.Text.Trim
         If txtComments.Text = String.Empty Then
            MessageBox.Show("Purchase comments cannot be left blank, please enter a comment for this purchase", "Purchase Comments", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
         Else
            Return True
         End If
      Else
         Return False
      End If
   End Function

   Private Function ValidateDataGrid() As Boolean
      Dim Valid As Boolean = True
      ' The Tag is reset to empty before validation runs; btnCancel_Click sets it to "Cancel" on
      ' its own paths.
      DataGrid1.Tag = String.Empty
      Dim CancelArgs As DataGridViewCellCancelEventArgs
      For RowIndex As Integer = 0 To DataGrid1.Rows.Count - 1
         ' Each row is validated by calling the grid's RowValidating handler directly, with column
         ' index 3 and a Nothing sender.
         CancelArgs = New DataGridViewCellCancelEventArgs(3, RowIndex)
         ' The loop stops at the first row with no bound DataRowView, such as the new-row
         ' placeholder at the end.
         If CType(DataGrid1.Rows(RowIndex).DataBoundItem, DataRowView) Is Nothing Then
            Exit For
         End If
         DataGrid1_RowValidating(Nothing, CancelArgs)
         If CancelArgs.Cancel Then
            Valid = False
            Exit For
         End If
      Next
      Return Valid
   End Function

   Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
      Try
         ' Ending the edit and then stepping the current cell away and back forces the pending
         ' edit to commit and run validation. If that throws, the cancel is abandoned and the form
         ' stays open.
         DataGrid1.EndEdit()
         Try
            Dim Cell As Object = DataGrid1.CurrentCell
            DataGrid1.CurrentCell = Nothing
            DataGrid1.CurrentCell = Cell
         Catch ex As Exception
            Exit Sub
         End Try

         DataGrid1.Tag = "Cancel"
         If DataChanged() Then
            ' Only an existing purchase, one with a non-zero number, gets the save question; a new
            ' purchase with changes closes without asking.
            If _PurchaseNo <> 0 Then
               Dim Answer As DialogResult = MessageBox.Show("Would you like to save changes to this purchase before closing?", "Save Changes", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
               If Answer = DialogResult.Yes Then
                  If ValidateForm() And ValidateDataGrid() Then
                     DataGrid1.Tag = "Cancel"
                     ' The flags are set before Close() so they already hold these values while
                     ' the form is closing.
                     _AskSaveChangesQuestion = False
                     Close()
                     _QuestionCloseAction = False
                  Else
                     ' If validation fails after Yes, the form stays open and the Tag marker is
                     ' cleared.
                     DataGrid1.Tag = String.Empty
                  End If
               End If
               If Answer = DialogResult.No Then
                  _QuestionCloseAction = False
                  Close()
               End If
               If Answer = DialogResult.Cancel Then
                  DataGrid1.Tag = String.Empty
               End If
            Else
               Close()
            End If
         Else
            Close()
         End If
      Catch ex As Exception
         MessageBox.Show(ex.Message)
      End Try
   End Sub

   Private Sub ItemVatChanged(ByVal sender As Object, ByVal e As EventArgs)
      Try
         ' The sender is treated as a ComboBox, and the new tax is written to the row of the first
         ' selected cell. If no cell is selected, an exception is caught and shown.
         Dim TaxId As Integer = CType(sender, ComboBox).SelectedValue
         DataGrid1.Rows(DataGrid1.SelectedCells(0).RowIndex).Cells("TaxId").Value = TaxId
         ' Both the tax id and the hidden numeric rate are updated, so that UpdateTotals uses the
         ' new rate.
         DataGrid1.Rows(DataGrid1.SelectedCells(0).RowIndex).Cells("TaxRate").Value = IXTETOR.Tax.RateBy(TaxId)
         UpdateTotals()
      Catch ex As Exception
         MessageBox.Show(ex.Message)
      End Try
   End Sub

   Private Sub DataGrid1_CellLeave(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGrid1.CellLeave
      If dgvCombo IsNot Nothing Then
         dgvCombo = Nothing
      End If
      If dgvText IsNot Nothing Then
         dgvText = Nothing
      End If
   End Sub

   Private Sub DataGrid1_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGrid1.CellValueChanged
      Try
         ' Value changes raised while the form is still initialising, such as during binding, are
         ' ignored.
         If Not _Initialised Then
            Exit Sub
         End If

         If DataGrid1.Columns(e.ColumnIndex).Name = "Qty" Then
            QuantityValueChanged(e)
            UpdateTotals()
         End If

         If DataGrid1.Columns(e.ColumnIndex).Name = "PriceEach" Then
            ' Unlike a quantity change, a price change does not call UpdateTotals here.
            UnitPriceValueChanged(e)
         End If

         If DataGrid1.Columns(e.ColumnIndex).Name = "OurSku" Then
            Dim Sku As Object = DataGrid1.Rows(e.RowIndex).Cells("OurSku").Value
            ' A non-null SKU is converted with CInt, so text that is not numeric throws and is
            ' reported by the Catch.
            If Not IXTETOR.Helpers.IsDBNull(Sku) Then
               UpdateProductRow(CInt(Sku), CType(DataGrid1.Rows(e.RowIndex).DataBoundItem, DataRowView))
            End If
         End If
      Catch ex As Exception
         MessageBox.Show(ex.Message)
      End Try
   End Sub

   Private Sub DataGrid1_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles DataGrid1.DragDrop
      Dim Items As ArrayList
      Try
         ' Only an ArrayList payload is accepted. Each item must be a string like "Stock:1042",
         ' which adds SKU 1042; items with any other prefix are skipped.
         If e.Data.GetDataPresent("System.Collections.ArrayList", False) Then
            Items = CType(e.Data.GetData("System.Collections.ArrayList"), ArrayList)
            ' The Try surrounds the whole loop, so one bad item, for example "Stock:abc", stops
            ' the items after it from being added.
            For Each Item As Object In Items
               Dim Parts() As String = Split(CStr(Item), ":")
               If Parts(0) = "Stock" Then
                  AddItemBySKU(CInt(Parts(1)))
               End If
            Next
         End If
      Catch ex As Exception
         MessageBox.Show(ex.Message)
      End Try
   End Sub

   Private Sub AddItemBySKU(ByVal SKU As Integer)
      Try
         ' Selection and the current cell are cleared, and user row-adding is turned off, while
         ' the row is inserted; DoEvents lets the grid apply these changes first.
         DataGrid1.ClearSelection()
         DataGrid1.CurrentCell = Nothing
         DataGrid1.AllowUserToAddRows = False
         Application.DoEvents()

         ' The Exit Sub paths still run Finally, so row-adding is restored and totals are
         ' recomputed even when nothing is added.
         If cbxStatus.SelectedValue = IXTETOR.Config.SysDbPurchaseStatusReceived Then
            MessageBox.Show("You cannot add products to a received purchase." & vbCrLf & vbCrLf & "If you need to add products to this purchase, change the purchase to an active status such as 'In Progress' and then add the products.", "Cannot Add Products", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
         End If

         If IsPurchaseStatusInactive() Then
            MessageBox.Show("You cannot add products to a purchase that is cancelled." & vbCrLf & vbCrLf & "If you need to add products to this purchase, change the purchase to an active status such as 'In Progress' and then add the products.", "Cannot Add Products", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
         End If

         Dim Product As IXTETOR.db.Product = IXTETOR.Products.Product(SKU)
         Dim SupplierStockCode As String = String.Empty
         Dim DefaultTaxRate As IXTETOR.db.TaxRate
         Dim DetailRow As IXTETOR.Purchases.PurchaseDetailDataRow

         ' The supplier stock code is copied only when the purchase has a supplier; otherwise the
         ' line gets an empty supplier SKU.
         If Purchase.SupplierId.HasValue AndAlso (Product IsNot Nothing And Purchase IsNot Nothing) Then
            SupplierStockCode = Product.SupplierStockCode
         End If

         DefaultTaxRate = IXTETOR.Tax.Rate(IXTETOR.Tax.Default)

         DetailRow = CType(dtPurchaseDetails.NewRow(), IXTETOR.Purchases.PurchaseDetailDataRow)
         ' If the product lookup returned Nothing, this line throws and the Catch reports the
         ' failure.
         DetailRow.Description = Product.Description
         DetailRow.OurSku = CStr(Product.SKU)
         DetailRow.SupplierSku = SupplierStockCode
         DetailRow.Qty = 1
         ' New lines start at quantity 1, priced at the product's cost price, or 0 if the cost
         ' price is null.
         DetailRow.PriceEach = If(Product.CostPrice, 0)
         ' A product without its own tax gets the default tax id and rate; otherwise its tax id is
         ' used and the rate is looked up for it.
         If Not Product.TaxId.HasValue Then
            DetailRow.VatId = DefaultTaxRate.TaxId
            DetailRow.VatRate = DefaultTaxRate.Rate
         Else
            DetailRow.VatId = Product.TaxId
            DetailRow.VatRate = IXTETOR.Tax.RateBy(If(Product.TaxId, DefaultTaxRate.TaxId))
         End If
         ' The line is tied to _PurchaseNo, the current purchase number, at the moment it is
         ' added.
         DetailRow.PurchaseId = _PurchaseNo

         dtPurchaseDetails.Rows.Add(DetailRow)
         lblAddItems.Visible = False
      Catch ex As Exception
         ' An exception with exactly this message is reported as an invalid SKU; any other error
         ' shows its own message.
         If ex.Message = "There is no row at position 0." Then
            MessageBox.Show("You have entered an invalid SKU", "Invalid SKU", MessageBoxButtons.OK, MessageBoxIcon.Error)
         Else
            MessageBox.Show(ex.Message)
         End If
      Finally
         DataGrid1.AllowUserToAddRows = True
         UpdateTotals()
      End Try
   End Sub

   Private Sub DataGrid1_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles DataGrid1.DragOver
      Try
         ' Every drag over the grid is offered as a copy; filtering of the payload happens only on
         ' drop.
         e.Effect = DragDropEffects.Copy
      Catch ex As Exception
         MessageBox.Show(ex.Message)
      End Try
   End Sub

#End Region

End Class
