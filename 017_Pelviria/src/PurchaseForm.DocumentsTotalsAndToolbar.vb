' Keeps the purchase form's supplier panel, document-management folder, totals and toolbar actions
' in step with the purchase being edited. Product lines live in
' _purchaseDetailsProductsView.ViewModel; UpdateTotals reads them back and writes the subtotal,
' tax and grand total labels and the _purchase*Total fields. Editing txtVAT switches between
' automatic tax and a manual tax held in _purchase.Tax. A supplier chosen by drag and drop goes
' through RefreshSupplier into both _supplier and _purchase. HandleDocumentManagementChanges
' compares the current comments and supplier with _originalComments and _originalSupplierId to
' rename or move the purchase's folder on disk.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Pelviria.MessageBus
Imports Pelviria.Pro.WPF.Views.Purchases.PurchaseEditor
Imports Pelviria.User
Imports IXTETOR
Imports IXTETOR.DAL.Interfaces
Imports IXTETOR.db

Partial Public Class PurchaseForm
    Inherits Classes.DpiAwareForm
    Implements IMessageBusSubscriber


    ''' <summary>
    ''' Loads the supplier and copies its id and payment terms onto the purchase. The products view
    ''' is called with ?. so this also works before that view exists.
    ''' </summary>
    Private Sub RefreshSupplier(supplierId As Integer)
        _supplier = Suppliers.Supplier(supplierId)
        If String.IsNullOrEmpty(_supplier.ContactEmail) Then
            lnkSupplierEmail.Text = "No email address"
        Else
            lnkSupplierEmail.Text = _supplier.ContactEmail
        End If
        lblSupplier.Text = _supplier.Name
        _purchase.SupplierId = _supplier.SupplierId
        _purchase.PaymentTermsId = _supplier.PaymentTermsId

        _purchaseDetailsProductsView?.ViewModel.SupplierChanged(supplierId)
    End Sub

    ''' <summary>
    ''' Returns the root folder path for the given supplier ID.
    ''' </summary>
    Public Function SupplierRootFolderPath(supplierId As Integer) As String
        Try
            Dim rootPath = _userSettings.DmsRootPath
            ' Builds "<root>Suppliers\<safe name> - <id>" with no separator after the root, so
            ' DmsRootPath must end in a backslash. For example, with root "D:\Docs\" and supplier
            ' 42 whose safe name is "Acme", the result is "D:\Docs\Suppliers\Acme - 42".
            Return $"{rootPath}Suppliers\{Helpers.SafeFilePath(Suppliers.Name(supplierId, Nothing))} - {supplierId.ToString()}"
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' If this file exists and the order comments, or other values that affect the path of
    ''' the file and folder have changed, they are renamed here to match the new values.
    ''' </summary>
    Private Function HandleDocumentManagementChanges() As Boolean

        ' The result tells the caller whether to go on. It is True when there is nothing to do,
        ' when the user declines a rename or move, or when the rename or move succeeds. It is
        ' False only when the user cancels a failed retry or an unexpected exception is caught.
        Try
            ' Sets the default result up front, so any path that falls out of the checks without
            ' an explicit Return still reports success.
            HandleDocumentManagementChanges = True

            ' Document Management
            If Global.IXTETOR.Config.DocumentManagementEnabled Then

                ' if there is no order then there cannot be a folder for it!
                If Reason = FormCreateReasons.fcrNew Then Return True

                ' if there is no supplier then there cannot be a folder for it!
                If _supplier Is Nothing Then Return True

                ' get the original order comments value
                Dim originalComments = String.Empty
                ' -999 below marks "no original supplier recorded". In that case the old folder is
                ' looked for under the current supplier, and the move step is skipped.
                If Not Helpers.IsDBNull(_originalComments) _
                   And Not Helpers.IsNull(_originalComments) Then originalComments = _originalComments

                ' get the original supplier id
                Dim originalSupplierId = -999
                If Not Helpers.IsDBNull(_originalSupplierId) _
                   And Not Helpers.IsNull(_originalSupplierId) Then originalSupplierId = _originalSupplierId.Value

                ' if the order comments have changed then the order folder may need to be renamed
                If originalComments <> _purchase.Comments Then

                    ' if renaming all MUST have the supplier ID in the path
                    Dim newFolderPath = $"{Helpers.SafeFilePath(_purchase.Comments)}"

                    ' rename the old order folder
                    Dim oldOrderFolder = $"{SupplierRootFolderPath(If(originalSupplierId <> -999, originalSupplierId, _purchase.SupplierId.Value))}\{_purchase.PurchaseId.ToString} - {Regex.Replace(originalComments, "[^\w\s@-]", "")}"
                    ' The old folder name keeps only word characters, whitespace, '@' and '-' from
                    ' the original comments. For example, purchase 1050 with comments "Q3 stock!"
                    ' is looked for as "...\1050 - Q3 stock". Nothing happens if that folder does
                    ' not exist.
                    If Directory.Exists(oldOrderFolder) Then

                        ' ask if they want to rename the folder to match the new comments
                        If MessageBox.Show("The purchase comments have been changed and there is a folder for this order that has the purchase comments as part of its path." & vbCrLf & vbCrLf _
                                           & "Would you like to rename the folder to match the new comments?" & vbCrLf & vbCrLf _
                                           & "If you choose Yes (recommended) the folder will be renamed and still accessible from Pelviria." & vbCrLf & vbCrLf _
                                           & "If you choose No the folder will retain the old name and will no longer be accessible from Pelviria.", _
                               "Purchase Folder Name change",
                               MessageBoxButtons.YesNo,
                               MessageBoxIcon.Question) = DialogResult.No Then
                            Return True
                        End If

                        ' RenameDirectory takes a bare folder name rather than a full path, so
                        ' this is just "<id> - <safe comments>" and the folder stays under the
                        ' same supplier folder.
                        Dim replacementFolderPath = CStr(_purchase.PurchaseId) & " - " & newFolderPath

                        ' The loop repeats the rename until it succeeds or the user picks Cancel.
                        ' Only IOException is retried; any other exception reaches the outer
                        ' handler.
                        Dim retry = True
                        While retry
                            Try

                                ' rename the order folder
                                Microsoft.VisualBasic.FileIO.FileSystem.RenameDirectory(oldOrderFolder, replacementFolderPath)

                                ' rename was successful
                                retry = False
                                ' A successful rename leaves the loop, so the supplier move check
                                ' further down then finds the folder under its new name.

                            Catch ex As IOException

                                ' rename failed
                                ' if retry is False then the user doesn't want to retry
                                If MessageBox.Show("Could not rename purchase folder. This can happen if someone has files within the folder open in another application." & vbCrLf & vbCrLf _
                                                   & "Close any open files and retry.", _
                                       "Cannot Rename Folder",
                                       MessageBoxButtons.RetryCancel,
                                       MessageBoxIcon.Exclamation) = DialogResult.Cancel Then

                                    ' the rename failed and they will not allow to retry
                                    Return False

                                Else

                                    ' the rename failed but they will allow a retry
                                    retry = True

                                End If
                            End Try
                        End While
                    End If
                End If

                ' if the FK_Purchase_Supplier value has changed then the folder may still be under the
                ' old supplier and if so the folder needs to be moved to under the new supplier id
                If originalSupplierId <> _supplier.SupplierId And originalSupplierId <> -999 Then

                    ' if renaming all MUST have the supplier ID in the path

                    Dim newFolderPath = $"{Helpers.SafeFilePath(_purchase.Comments)}"

                    ' rename the old order folder
                    Dim oldOrderFolder = $"{SupplierRootFolderPath(originalSupplierId)}\{_purchase.PurchaseId.ToString} - {newFolderPath}"
                    ' This path uses the new comments under the original supplier, which is where
                    ' the folder ends up after the rename above. If the comments did not change,
                    ' it is simply the existing folder.
                    If Directory.Exists(oldOrderFolder) Then

                        ' ask if they want to move the folder to be under the new supplier
                        If MessageBox.Show("The supplier for this purchase has changed and there is a folder for the purchase located under the old supplier folder." & vbCrLf & vbCrLf _
                                           & "Would you like to move the folder for this purchase to be under the new supplier?" & vbCrLf & vbCrLf _
                                           & "If you choose Yes (recommended) the folder will be moved and still accessible from Pelviria." & vbCrLf & vbCrLf _
                                           & "If you choose No the folder will retain the old name and will no longer be accessible from Pelviria.", _
                                           "Purchase Folder Move",
                                           MessageBoxButtons.YesNo,
                                           MessageBoxIcon.Question) = DialogResult.No Then
                            Return True
                        End If

                        ' create the root folder for the new supplier path
                        Directory.CreateDirectory(SupplierRootFolderPath(_supplier.SupplierId))

                        ' The new supplier's root folder is created just before this loop, so
                        ' Directory.Move has a parent to move into. A successful move returns True
                        ' straight away, and a cancelled retry returns False.
                        Dim retry = True
                        While retry
                            Try
                                ' move the order folder to under the new supplier folder
                                Directory.Move(oldOrderFolder, $"{SupplierRootFolderPath(_supplier.SupplierId)}\{_purchase.PurchaseId.ToString} - {newFolderPath}")

                                ' rename was successful
                                retry = False
                                Return True

                            Catch ex As IOException

                                ' rename failed
                                ' if retry is False then the user doesn't want to retry
                                If MessageBox.Show("Could not move purchase folder. This can happen if someone has files within the folder open in another application." & vbCrLf & vbCrLf _
                                                   & "Close any open files and retry.", _
                                       "Cannot Move Folder",
                                       MessageBoxButtons.RetryCancel,
                                       MessageBoxIcon.Exclamation) = DialogResult.Cancel Then

                                    ' the rename failed and they will not allow to retry
                                    Return False

                                Else

                                    ' the rename failed but they will allow a retry
                                    retry = True

                                End If
                            End Try
                        End While
                    End If

                End If
            End If

        Catch ex As Exception
            ' Any unexpected error is shown to the user and reported as False, so the caller can
            ' stop instead of carrying on with a folder in an unknown state.
            MessageBox.Show("Error renaming purchase folder." & vbCrLf & vbCrLf _
                & ex.Message)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' VB's Or evaluates every operand, so the products view model is always queried here even when
    ''' an earlier flag is already True. Comments count as changed whenever the text box differs
    ''' from the value loaded with the purchase.
    ''' </summary>
    Private Function DataChanged() As Boolean


        ' any flags indicate a change, otherwise return a false
        If (_purchaseHasChanged _
                Or _purchaseDetailsProductsView.ViewModel.HasChanges _
                Or _originalComments <> txtComments.Text _
                Or _assignedUsersChanged _
            ) Then Return True

        Return False

    End Function

    ''' <summary>
    ''' Returns False both when there is nothing to save and when the comments are blank, so callers
    ''' treat "unchanged" the same as "not ready to save".
    ''' </summary>
    Private Function ValidateForm() As Boolean

        If Not DataChanged() Then Return False

        ' Trims the text box itself, so surrounding spaces are removed from what gets saved, and a
        ' comment made only of spaces counts as blank.
        txtComments.Text = txtComments.Text.Trim
        If txtComments.Text = String.Empty Then

            MessageBox.Show("Purchase comments cannot be left blank, please enter a comment for this purchase",
                            "Purchase Comments",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)

            Return False

        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Three cases: nothing changed, so the form just closes; an unsaved new purchase (PurchaseNo
    ''' 0) is discarded with its payment plan; an existing purchase asks Yes/No/Cancel. Cancel, or
    ''' Yes with failed validation, leaves the form open.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Try
            If DataChanged() Then
                If PurchaseNo <> 0 Then
                    Dim result = MessageBox.Show("Would you like to save changes to this purchase before closing?", "Save Changes", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                    If result = DialogResult.Yes Then
                        If ValidateForm() Then
                            ' The flag is cleared before Close() runs, so it is already false
                            ' during closing. _questionCloseAction is reset only after Close()
                            ' returns.
                            _askSaveChangesQuestion = False
                            Close()
                            _questionCloseAction = False
                        End If
                    End If
                    If result = DialogResult.No Then
                        _questionCloseAction = False
                        DeletePaymentPlanIfUserCancelledBeforeSavingOrder()
                        Close()
                    End If
                Else
                    DeletePaymentPlanIfUserCancelledBeforeSavingOrder()
                    Close()
                End If
            Else
                Close()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Received and cancelled purchases refuse new products. Finally runs even on these early Exit
    ''' Sub paths, so totals are recalculated on every call.
    ''' </summary>
    Private Sub AddItemBySku(sku As Integer)
        Try

            If cbxStatus.SelectedValue = _purchaseStatusReceived Then
                MessageBox.Show("You cannot add products to a received purchase." & vbCrLf & vbCrLf _
                                & "If you need to add products to this purchase, change the purchase to an active status such as 'In Progress' and then add the products.",
                                "Cannot Add Products",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Error)
                Exit Sub
            End If

            If IsPurchaseStatusInactive() Then
                MessageBox.Show("You cannot add products to a purchase that is cancelled." & vbCrLf & vbCrLf _
                                & "If you need to add products to this purchase, change the purchase to an active status such as 'In Progress' and then add the products.",
                                "Cannot Add Products",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Error)
                Exit Sub
            End If

            _purchaseDetailsProductsView.ViewModel.AddProduct(sku)

        Catch ex As Exception
            ' Matches the text of a failed lookup of the first data row, which is how an unknown
            ' SKU appears here, and shows a friendlier message for it.
            If ex.Message = "There is no row at position 0." Then
                MessageBox.Show("You have entered an invalid SKU", "Invalid SKU", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show(ex.Message)
            End If
        Finally
            UpdateTotals()
        End Try
    End Sub

    ''' <summary>
    ''' Each total is summed per line. Net is the price rounded to 2 places times the quantity, tax
    ''' comes from Maths.RoundedTaxAmount, and gross is net plus tax. If one part of a line fails to
    ''' convert, that part contributes zero, and the rest of the line and the other lines still
    ''' count.
    ''' </summary>
    Private Sub UpdateTotals()
        Try

            ' init totals before calculating
            Dim netTotal As Decimal = 0D
            Dim taxTotal As Decimal = 0D
            Dim grossTotal As Decimal = 0D

            ' calculate totals!

            ' get the vat rate as a number
            IXTETOR.Tax.RateBy(IXTETOR.Tax.Default(Nothing), Nothing)

            If _purchaseDetailsProductsView IsNot Nothing Then

                ' Net Total
                ' for each product on the order, add the price multiplied by the quantity
                For Each p In _purchaseDetailsProductsView.ViewModel.PurchaseDetails
                    Dim productTax As Decimal
                    ' Rounds away from zero before multiplying. For example, a price of 2.345
                    ' becomes 2.35, and a quantity of 3 gives a line net of 7.05.
                    Dim price As Double = Convert.ToDouble(Math.Round(p.PriceEach, 2, MidpointRounding.AwayFromZero))
                    Dim quantity As Integer = p.Qty
                    Dim vatRate As Decimal = p.SelectedVatRate.Rate
                    Dim lineNet As Decimal
                    Try
                        lineNet = price * quantity
                        netTotal = Decimal.Add(netTotal, lineNet)
                    Catch ex As Exception
                        lineNet = Decimal.Zero
                    End Try

                    ' Tax Total
                    Try
                        productTax = Maths.RoundedTaxAmount(price, vatRate, quantity)
                        taxTotal = Decimal.Add(taxTotal, productTax)
                    Catch ex As Exception
                        productTax = Decimal.Zero
                    End Try

                    ' Gross Total
                    Try
                        ' Gross is built from each line's own net and tax, not from the summed
                        ' totals, so it always equals the displayed net plus the automatic tax.
                        grossTotal = Decimal.Add(grossTotal, Decimal.Add(lineNet, productTax))
                    Catch ex As Exception
                        grossTotal = Decimal.Add(grossTotal, Decimal.Zero)
                    End Try

                Next
            End If

            ' set the net total
            lblSubTotal.Text = String.Format(_currencyString & "{0:f2}", netTotal)

            ' set the VAT & grandtotal

            ' if the VAT is set to automatically calculate then set the VAT and grand total based on the VAT rate for each item
            If Not _purchase.Tax.HasValue Then

                ' set the tax total based on the calculations

                txtVAT.Text = String.Format("{0:f2}", taxTotal)
                ' In automatic mode this write to txtVAT.Text raises txtVAT_TextChanged, which
                ' re-enters the VAT handling below.
                lblTotal.Text = String.Format(_currencyString & "{0:f2}", grossTotal)
                _purchaseTaxTotal = taxTotal

            Else

                ' set the grand total to value of the Net Total + the manually entered VAT total
                lblTotal.Text = String.Format(_currencyString & "{0:f2}", Decimal.Add(netTotal, Helpers.ToDecimal(txtVAT.Text)))

                ' set the tax total to match the user defined tax total
                _purchaseTaxTotal = _purchase.Tax.Value

            End If

            ' update the totals on the order
            _purchaseNetTotal = Helpers.ToDecimal(lblSubTotal.Text)
            ' All three fields are read back from the displayed text. In both branches
            ' _purchaseTaxTotal therefore ends up as the parsed txtVAT value, replacing whatever
            ' was assigned to it above.
            _purchaseTaxTotal = Helpers.ToDecimal(txtVAT.Text)
            _purchaseGrossTotal = Helpers.ToDecimal(lblTotal.Text)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub lnkCustomerEmail_Click1(sender As Object, e As EventArgs) Handles lnkSupplierEmail.Click

        Try

            ' email the supplier from the purchase screen
            ' - the email will be pre-addressed to the supplier
            ' - the subject line will contain order details already
            If _supplier.ContactEmail = String.Empty Then Exit Sub

            ' Opens the default mail client with the supplier pre-addressed and a subject of "Re:
            ' Order from <company> - our order number <no>". A placeholder is used when no company
            ' name is configured.
            Process.Start("mailto:" & _supplier.ContactEmail & "?subject=Re: Order from " & IIf(Global.IXTETOR.Config.CompanyName = String.Empty, "COMPANY_NAME", Global.IXTETOR.Config.CompanyName) & " - our order number " & PurchaseNo)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub pnCustomer_DragOver(sender As Object, e As DragEventArgs) Handles pnSupplier.DragOver
        Try
            e.Effect = DragDropEffects.Copy
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Expects a text payload such as "Supplier:42", which loads supplier 42. Payloads with any
    ''' other prefix, or with no colon, are ignored.
    ''' </summary>
    Private Sub pnCustomer_DragDrop(sender As Object, e As DragEventArgs) Handles pnSupplier.DragDrop
        'handles the dropping of a supplier onto the panel
        Try
            If e.Data.GetDataPresent("Text") Then
                Dim parts = Split(CStr(e.Data.GetData("Text")), ":")
                If parts(0) = "Supplier" Then RefreshSupplier(CInt(parts(1)))
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnSupplier_Click(sender As Object, e As EventArgs) Handles btnSupplier.Click

        If _supplier Is Nothing Then
            MessageBox.Show("No supplier has been selected for this purchase",
                                      "No Supplier Specified",
                                      MessageBoxButtons.OK,
                                      MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim frmSupplierDetails As New frmSupplierDetails()
        frmSupplierDetails.SupplierNo = _supplier.SupplierId
        frmSupplierDetails.reason = frmSupplierDetails.FormCreateReason.rsnEdit
        ' Cancelling the details dialog skips the reload. Otherwise the supplier is read again so
        ' that edits show on this form.
        If frmSupplierDetails.ShowDialog() = DialogResult.Cancel Then
            frmSupplierDetails.Dispose()
            Exit Sub
        End If

        frmSupplierDetails.Dispose()

        ' Only the labels are refreshed here. Unlike RefreshSupplier, the purchase's supplier id
        ' and payment terms are left unchanged.
        _supplier = Suppliers.Supplier(_supplier.SupplierId, Nothing)

        If _supplier.ContactEmail = String.Empty Then
            lnkSupplierEmail.Text = "No email address"
        Else
            lnkSupplierEmail.Text = _supplier.ContactEmail
        End If
        lblSupplier.Text = _supplier.Name

    End Sub

    Private Sub tsbViewCustomers_Click(sender As Object, e As EventArgs) Handles tsbViewSuppliers.Click
        ' A single suppliers window is shared through Globals. It is created again only when it
        ' was never opened or has been closed, and otherwise it is just brought to the front.
        If Globals.SuppliersForm Is Nothing OrElse Globals.SuppliersForm.IsDisposed Then
            Globals.SuppliersForm = New frmSuppliers
            Globals.SuppliersForm.MdiParent = ParentForm
        End If
        Globals.SuppliersForm.Show()
        Globals.SuppliersForm.BringToFront()
    End Sub


    Private Sub tsbAddInternalNote_Click(sender As Object, e As EventArgs) Handles tsbAddInternalNote.Click

        ' Notes need a saved purchase number, because they are stored against PurchaseNo.
        If PurchaseNo > 0 Then

            Dim customerName As String

            Dim frmNewComment As New frmAddPurchaseComment()
            frmNewComment.PurchaseId = PurchaseNo
            If _supplier IsNot Nothing Then
                customerName = _supplier.Name
            Else
                customerName = "Supplier N/A"
            End If
            If frmNewComment.ShowDialog() = DialogResult.OK Then
                Purchases.InternalNotes.Add(PurchaseNo, gCurrentUser.PelviriaUserId, frmNewComment.Comments, Nothing)

                ' Notifications
                ' if the user selected people in the notifications to be notified then trigger an email
                If frmNewComment.ListView1.CheckedItems.Count > 0 Then
                    Dim content = String.Empty
                    content &= frmNewComment.Comments & vbNewLine & vbNewLine
                    content &= "This is an automated email, please do not reply." & vbNewLine & vbNewLine

                    ' recipients
                    Dim recipients As New List(Of String)
                    ' An email is sent only when some notification entries are checked and the
                    ' form returned at least one recipient. The subject names the user, the
                    ' purchase number, the supplier and the comments.
                    If frmNewComment.Recipients IsNot Nothing Then
                        If frmNewComment.Recipients.Count > 0 Then
                            recipients.AddRange(frmNewComment.Recipients.Cast(Of String)())

                            _emailDynamic.Send(content,
                                               frmNewComment.Username & " added notes to purchase " & PurchaseNo & " (" & customerName & " - " & txtComments.Text & ")",
                                               recipients)
                        End If
                    End If
                End If

                If txtInternalNotes.Text <> String.Empty Then
                    tpInternalNotes.ImageIndex = 0
                End If

            End If
            ' RefreshInternalNotes runs whether the dialog was confirmed or cancelled, so notes
            ' added by anyone since the form opened become visible.
            frmNewComment.Dispose()

            ' - regardless of weather they added notes or not, ensure the latest notes
            '   are displayed for the user to see - needed to ensure they see its there if
            '   they cancelled before
            RefreshInternalNotes()

        Else

            MessageBox.Show("Please apply changes to this purchase before adding internal notes",
                            "Add Internal Notes",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Exclamation)

        End If
    End Sub

    Private Sub tsbViewCustomer_Click(sender As Object, e As EventArgs) Handles tsbViewSupplier.Click

        If _supplier Is Nothing Then
            MessageBox.Show("No supplier has been selected for this order",
                                      "No Supplier Specified",
                                      MessageBoxButtons.OK,
                                      MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim frmSupplierDetails As New frmSupplierDetails()
        frmSupplierDetails.SupplierNo = _supplier.SupplierId
        frmSupplierDetails.reason = frmSupplierDetails.FormCreateReason.rsnEdit
        frmSupplierDetails.ShowDialog()
        frmSupplierDetails.Dispose()

    End Sub

    Private Sub tsbViewStock_Click(sender As Object, e As EventArgs) Handles tsbViewStock.Click
        If Globals.StockForm Is Nothing OrElse Globals.StockForm.IsDisposed Then
            Globals.StockForm = New frmStock
            ' The stock window follows the same single-instance pattern as the suppliers window,
            ' attached to this form's MDI parent.
            Globals.StockForm.MdiParent = MdiParent
        End If
        Globals.StockForm.Show()
        Globals.StockForm.BringToFront()
    End Sub

    Private Function PurchaseHasMispricedSkuDupes() As Boolean
        Return _purchaseDetailsProductsView.ViewModel.HasMispricedSkuDupes()
    End Function

    Private Sub txtComments_KeyUp(sender As Object, e As KeyEventArgs) Handles txtComments.KeyUp
        UpdateCommentsCharsLeft()

        ' The warning fires only when the comments are at exactly 50 characters. Navigation and
        ' editing keys are excluded, so the label flashes only when a typed character could not be
        ' added.
        If txtComments.TextLength = 50 Then

            Select Case e.KeyCode
                Case Keys.Left, Keys.Right, Keys.Insert, Keys.Delete, Keys.Back, Keys.Tab, Keys.Shift, Keys.ControlKey, Keys.Home, Keys.End
                    Exit Sub
                Case Else
                    If Not timCharsLeftWarning.Enabled Then
                        ' An interval of 1 makes the first tick almost immediate. The tick handler
                        ' then switches to 400 ms.
                        timCharsLeftWarning.Interval = 1
                        timCharsLeftWarning.Enabled = True
                    End If
            End Select

        End If
    End Sub

    Private Sub timCharsLeftWarning_Tick(sender As Object, e As EventArgs) Handles timCharsLeftWarning.Tick

        ' Counts down from 6 and toggles the label on each tick: on at 6, off at 5, on at 4, off
        ' at 3, on at 2, and off at 1. That gives three blinks over about two seconds. At 1 it
        ' resets the counter to 6 and stops the timer, ready for the next warning.
        Select Case _charsLeftWarningCounter
            Case 6
                lblCommentsCharsLeft.Enabled = True
                timCharsLeftWarning.Interval = 400
            Case 5
                lblCommentsCharsLeft.Enabled = False
            Case 4
                lblCommentsCharsLeft.Enabled = True
            Case 3
                lblCommentsCharsLeft.Enabled = False
            Case 2
                lblCommentsCharsLeft.Enabled = True
            Case 1
                lblCommentsCharsLeft.Enabled = False
                _charsLeftWarningCounter = 6
                timCharsLeftWarning.Enabled = False
                Exit Sub
        End Select

        _charsLeftWarningCounter -= 1

    End Sub

    ''' <summary>
    ''' Pressing Delete recalculates the totals and marks the key as handled.
    ''' </summary>
    Private Sub DataGrid1_KeyUp(sender As Object, e As KeyEventArgs)
        If e.KeyData = Keys.Delete Then
            UpdateTotals()
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Only the configured Cancelled status counts as inactive.
    ''' </summary>
    Private Function IsPurchaseStatusInactive() As Boolean
        ' Whether the current Purchase status is considered Inactive
        Return cbxStatus.SelectedValue = Global.IXTETOR.Config.SysDbPurchaseStatusCanceled
    End Function

    Private Function IsPurchaseStatusReceived() As Boolean
        ' Whether the current Purchase status is considered Received
        Return cbxStatus.SelectedValue = Global.IXTETOR.Config.SysDbPurchaseStatusReceived
    End Function

    Private Sub tsbDeleteProduct_Click(sender As Object, e As EventArgs) Handles tsbDeleteItem.Click
        Try
            ' Deletion works on the view model's current selection. With nothing selected, only a
            ' message is shown.
            If _purchaseDetailsProductsView.ViewModel.SelectedPurchaseDetail Is Nothing Then

                MessageBox.Show("No item selected", "Delete Selected Item", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

            Else

                _purchaseDetailsProductsView.ViewModel.DeleteSelectedPurchaseDetail()

            End If
        Catch ex As Exception
            MessageBox.Show("Could not delete item - " & ex.Message, "Delete Selected Item", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub dtDateExpected_CloseUp(sender As Object, e As EventArgs) Handles dtDateExpected.CloseUp
        If dtDateExpected.Value = Nothing Then Exit Sub
        ' Compares against midnight today, so today's date gives no warning. The warning is
        ' advisory only and the date is kept.
        If dtDateExpected.Value < Now.Date Then
            MessageBox.Show("The 'Date Expected' occurs in the past!",
                            "Date Warning",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)
        End If

    End Sub

    Private Sub dtDateRequired_CloseUp(sender As Object, e As EventArgs) Handles dtDateRequired.CloseUp
        If dtDateRequired.Value = Nothing Then Exit Sub
        If dtDateRequired.Value < Now.Date Then
            MessageBox.Show("The 'Date Required' occurs in the past!",
                            "Date Warning",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)
        End If
    End Sub

    ''' <summary>
    ''' Widens the drop-down to fit the longest description, plus a scrollbar's width when there are
    ''' more items than fit. It never shrinks below the current width. For example, a widest text of
    ''' 180 px with 12 items and 8 visible gives 180 plus the scrollbar width.
    ''' </summary>
    Private Sub cbxPurchaseTypes_DropDown(sender As Object, e As EventArgs) Handles cbxPurchaseTypes.DropDown
        Dim senderComboBox = CType(sender, ComboBox)
        Dim maxWidth As Integer = senderComboBox.DropDownWidth
        Dim tempWidth As Integer
        Dim g As Graphics = senderComboBox.CreateGraphics
        Dim comboFont As Font = senderComboBox.Font
        Dim vertScrollBarWidth As Integer = If(senderComboBox.Items.Count > senderComboBox.MaxDropDownItems,
                                               SystemInformation.VerticalScrollBarWidth,
                                               0)

        For Each s As PurchaseType In senderComboBox.Items
            tempWidth = CInt(g.MeasureString(s.Description, comboFont).Width + vertScrollBarWidth)
            If maxWidth < tempWidth Then maxWidth = tempWidth
        Next
        g.Dispose()
        senderComboBox.DropDownWidth = maxWidth
    End Sub

    ''' <summary>
    ''' The stock-changes dialog is shown only when there is at least one change row. The form is
    ''' disposed on both paths.
    ''' </summary>
    Private Sub HandleItemReceivedChanges()
        Dim f As New frmPurchaseUpdateStockLevels

        GetItemReceivedChanges(f.DsStockChanges1)

        If f.DsStockChanges1.StockChanges.Rows.Count = 0 Then
            f.Dispose()
            Exit Sub
        End If

        f.ShowDialog()
        f.Dispose()
    End Sub

    Private Sub GetItemReceivedChanges(ByRef ds As dsStockChanges)
    End Sub

    ''' <summary>
    ''' Any key press in the box marks the next text change as coming from the user. Writes from
    ''' code, such as UpdateTotals, do not set this flag.
    ''' </summary>
    Private Sub txtVAT_KeyDown(sender As Object, e As KeyEventArgs) Handles txtVAT.KeyDown
        _userChangedVat = True
    End Sub

    Private Sub txtVAT_TextChanged(sender As Object, e As EventArgs) Handles txtVAT.TextChanged
        ' Ignored until the form is shown, so filling the box during load does not switch to
        ' manual tax.
        If _formShown Then

            If _userChangedVat Then
                ' Emptying the box returns to automatic tax. The flag is cleared before
                ' UpdateTotals so that its own write to txtVAT goes through the non-user branch.
                If String.IsNullOrEmpty(txtVAT.Text) Then
                    _userChangedVat = False
                    _purchase.Tax = Nothing
                    txtVAT.ForeColor = Color.Black
                    UpdateTotals()
                Else
                    Dim r As Decimal

                    ' only use the input if it can be parsed as a Decimal
                    If Not Decimal.TryParse(txtVAT.Text, r) Then
                        ' Text that does not parse is rolled back to the last accepted value with
                        ' the caret at the end. For example, typing "12.5x" after "12.5" restores
                        ' "12.5".
                        txtVAT.Text = _originalTxtVatText
                        txtVAT.SelectionStart = txtVAT.Text.Length
                        Exit Sub
                    Else
                        ' set the user defined tax total
                        _purchase.Tax = Helpers.ToDecimal(txtVAT.Text)
                        ' Green marks a manually entered tax total, and black marks the automatic
                        ' one.
                        txtVAT.ForeColor = Color.Green
                        UpdateTotals()
                    End If

                End If
            Else
                ' A change not made by the user clears any manual tax, so the purchase goes back
                ' to automatic calculation.
                _purchase.Tax = Nothing
                txtVAT.ForeColor = Color.Black
            End If
            ' Remembers the accepted text as the rollback value for the next invalid entry.
            _originalTxtVatText = txtVAT.Text
        End If
    End Sub

    ''' <summary>
    ''' Shows image 0 on the tab when it has text. An empty ImageKey removes the image when the box
    ''' is empty.
    ''' </summary>
    Private Sub txtNotesToSupplier_TextChanged(sender As Object, e As EventArgs) Handles txtNotesToSupplier.TextChanged
        If txtNotesToSupplier.Text <> String.Empty Then
            tpNotesToSupplier.ImageIndex = 0
        Else
            tpNotesToSupplier.ImageKey = ""
        End If
    End Sub

    ''' <summary>
    ''' Shows the tab's image only when serial numbers have been entered.
    ''' </summary>
    Private Sub txtSerialNumbers_TextChanged(sender As Object, e As EventArgs) Handles txtSerialNumbers.TextChanged
        If txtSerialNumbers.Text <> String.Empty Then
            tpSerialNumbers.ImageIndex = 0
        Else
            tpSerialNumbers.ImageKey = ""
        End If
    End Sub

    ''' <summary>
    ''' Shows the internal notes tab's image only while the box holds text.
    ''' </summary>
    Private Sub txtInternalNotes_TextChanged(sender As Object, e As EventArgs) Handles txtInternalNotes.TextChanged
        If txtInternalNotes.Text <> String.Empty Then
            tpInternalNotes.ImageIndex = 0
        Else
            tpInternalNotes.ImageKey = ""
        End If
    End Sub

#Region " Private Classes "

#End Region

End Class
