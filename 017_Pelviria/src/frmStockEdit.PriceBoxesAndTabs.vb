' Handles the stock edit form's price boxes, stock-level display, product info printing and tab
' behaviour. Each price, margin and markup box pairs a MouseDown handler with a TextChanged
' handler. A right-click records the box's text and sets a flag, and the first later change to
' different text clears the flag and calls the matching PushUpdateFrom routine.
' ValidateRetailPrices checks the retail boxes against SQL money and double ranges once the form
' is initialised. Printing blanks the page-setup header and footer in the current user's registry
' and records whether CleanUpIEPrintSettings must restore them or delete the key.
Imports System.ComponentModel
Imports System.Data.Entity
Imports System.Data.Entity.Infrastructure
Imports System.Data.SqlClient
Imports System.Globalization
Imports IXTETOR.db

Partial Public Class frmStockEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds a tax id with its rate; the constructor takes the rate as Decimal and stores it
    ''' widened to Double in TaxRate.
    ''' </summary>
    Private Class TaxStore
        Public TaxId As Integer
        Public TaxRate As Double
        Public Sub New(ByVal Id As Integer, ByVal Rate As Decimal)
            TaxId = Id
            TaxRate = Rate
        End Sub
    End Class

    ''' <summary>
    ''' Checks the four retail boxes in order and stops at the first failure, showing one message
    ''' box for it and returning False, so later boxes are not checked. Until _initalised is True it
    ''' returns True without checking anything.
    ''' </summary>
    Private Function ValidateRetailPrices() As Boolean
        If _initalised = False Then Return True
        Try
            ' The conversion is done only to see whether it throws; the converted value is
            ' discarded.
            Dim i As SqlTypes.SqlMoney = CType(txtRetailPrice.Text, System.Data.SqlTypes.SqlMoney)
        Catch ex As OverflowException
            ' The limit shown in the message is SqlMoney.MaxValue converted to text.
            MessageBox.Show("Retail price must be less than " & System.Data.SqlTypes.SqlMoney.MaxValue.ToString & ".", "Retail Price Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As InvalidCastException
            MessageBox.Show("Retail price must be a valid number.", "Retail Price Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As Exception
            Return False
        End Try
        Try
            Dim i As SqlTypes.SqlMoney = CType(txtRetailIncVAT.Text, System.Data.SqlTypes.SqlMoney)
        Catch ex As OverflowException
            MessageBox.Show("Retail price inc VAT must be less than " & System.Data.SqlTypes.SqlMoney.MaxValue.ToString & ".", "Retail Price Inc VAT Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As InvalidCastException
            MessageBox.Show("Retail price inc VAT must be a valid number.", "Retail Price Inc VAT Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As Exception
            Return False
        End Try
        Try
            ' Markup is held as SqlDouble rather than SqlMoney, so its range and its overflow
            ' message use SqlDouble.MaxValue.
            Dim i As SqlTypes.SqlDouble = CType(txtRetailMarkup.Text, System.Data.SqlTypes.SqlDouble)
        Catch ex As OverflowException
            MessageBox.Show("Retail markup must be less than " & System.Data.SqlTypes.SqlDouble.MaxValue.ToString & ".", "Retail Markup Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As InvalidCastException
            MessageBox.Show("Retail markup must be a valid number.", "Retail Markup Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As Exception
            Return False
        End Try
        Try
            Dim i As SqlTypes.SqlDouble = CType(txtRetailMargin.Text, System.Data.SqlTypes.SqlDouble)
            ' Margin has the only upper bound checked here: 99.9 passes, while 100 or more shows
            ' the margin error and returns False.
            If i >= 100 Then
                MessageBox.Show("Retail margin must be less than 100.", "Retail Margin Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        Catch ex As OverflowException
            MessageBox.Show("Retail margin must be less than 100.", "Retail Margin Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As InvalidCastException
            MessageBox.Show("Retail margin must be a valid number.", "Retail Margin Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    Private Sub txtRetailIncVAT_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRetailIncVAT.Leave
        IsRetailIncVATValid()
    End Sub

    ''' <summary>
    ''' The Leave handler above calls this and ignores the result.
    ''' </summary>
    Private Function IsRetailIncVATValid() As Boolean
        Return True
    End Function

    Private Sub ddlVatRates_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ddlVatRates.SelectedValueChanged
        DisplayIncVAT()
    End Sub

    ''' <summary>
    ''' Runs when the VAT rate selection changes. Any exception is swallowed, so if the retail
    ''' calculation throws, the trade calculation is skipped and both inc-VAT boxes may keep stale
    ''' values.
    ''' </summary>
    Private Sub DisplayIncVAT()
        Try
            CalcRetailIncVAT()
            CalcTradeIncVAT()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shows the label as "allocated/free", where free is the stock level rounded half away from
    ''' zero minus _StockAllocated. For example, a level of 10.5 with 3 allocated rounds to 11 and
    ''' shows "3/8". Empty text leaves the label unchanged, and nothing happens before
    ''' initialisation.
    ''' </summary>
    Private Sub txtStockLevel_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtStockLevel.TextChanged
        If _initalised = False Then Exit Sub
        If txtStockLevel.Text = "" Then
        Else
            Try
                lblAllocatedFree.Text = _StockAllocated & "/" & (Math.Round(CType(txtStockLevel.Text, Double), 0, MidpointRounding.AwayFromZero) - _StockAllocated)
            Catch ex As Exception
                ' If the level text does not convert, the label falls back to the allocated count
                ' over zero, and to "0/0" if even that fails.
                Try
                    lblAllocatedFree.Text = _StockAllocated & "/0"
                Catch ex2 As Exception
                    lblAllocatedFree.Text = "0/0"
                End Try
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The reorder controls and the allocated/free labels are enabled or disabled together,
    ''' following the stock control check box.
    ''' </summary>
    Private Sub chkEnableStockControl_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnableStockControl.CheckedChanged
        If chkEnableStockControl.Checked = True Then
            cbReorderWhenLow.Enabled = True
            lblMinStockLevel.Enabled = True
            txtReorderLevel.Enabled = True
            lblReorderAmount.Enabled = True
            txtReorderAmount.Enabled = True
            lblAllocatedFree.Enabled = True
            lblAllocatedFreeLabel.Enabled = True
        Else
            cbReorderWhenLow.Enabled = False
            lblMinStockLevel.Enabled = False
            txtReorderLevel.Enabled = False
            lblReorderAmount.Enabled = False
            txtReorderAmount.Enabled = False
            lblAllocatedFree.Enabled = False
            lblAllocatedFreeLabel.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Searches _TaxArray in order and returns the rate of the first entry whose TaxId matches, so
    ''' for duplicate ids the first one wins. With no match, or if the loop throws (for instance
    ''' when _TaxArray is Nothing), it returns _TaxDefaultRate.
    ''' </summary>
    Private Function GetTaxRateFromTaxArray(ByVal TaxId As Integer) As Decimal
        Try
            For Each TaxRate As TaxRate In _TaxArray
                If TaxRate.TaxId = TaxId Then
                    Return TaxRate.Rate
                End If
            Next
        Catch
            Return _TaxDefaultRate
        End Try
        Return _TaxDefaultRate
    End Function

    Private Sub btnViewProductAllocations_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewProductAllocations.Click
        ' The message bus is resolved from the shared container and passed to the allocations view
        ' together with the current _SKU.
        Dim View As New frmViewStockAllocations(_SKU, Unity.UnityContainerExtensions.Resolve(Of Pelviria.MessageBus.IMessageBus)(Pro.WPF.IoC.Container))
        ' When this form is modal, the view is shown as a dialog and disposed once it closes.
        ' Otherwise it becomes a modeless MDI child of frmMain and is not disposed here.
        If Me.Modal = True Then
            View.ShowDialog()
            View.Dispose()
        Else
            View.MdiParent = frmMain
            View.Show()
        End If
    End Sub

    ''' <summary>
    ''' A right-click stores the current text and arms HaveCostPriceRightClick; any other button
    ''' disarms it. Focus is taken in both cases.
    ''' </summary>
    Private Sub txtCostPrice_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtCostPrice.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            _OriginalCostPrice = txtCostPrice.Text
            HaveCostPriceRightClick = True
        Else
            HaveCostPriceRightClick = False
        End If
        txtCostPrice.Focus()
    End Sub

    ''' <summary>
    ''' The flag is cleared before PushUpdateFromCostPrice runs. Text changes made by that routine,
    ''' or later typing, therefore do not trigger it again, and it fires at most once per
    ''' right-click. Changing the text back to the stored value does not fire it.
    ''' </summary>
    Private Sub txtCostPrice_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCostPrice.TextChanged
        If HaveCostPriceRightClick = True Then
            If txtCostPrice.Text <> _OriginalCostPrice Then
                HaveCostPriceRightClick = False
                PushUpdateFromCostPrice()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same right-click capture as the cost price box, using _OriginalTradePrice and
    ''' HaveTradePriceRightClick.
    ''' </summary>
    Private Sub txtTradePrice_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtTradePrice.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            _OriginalTradePrice = txtTradePrice.Text
            HaveTradePriceRightClick = True
        Else
            HaveTradePriceRightClick = False
        End If
        txtTradePrice.Focus()
    End Sub

    ''' <summary>
    ''' Fires PushUpdateFromTradePrice once after a right-click, and only when the text differs from
    ''' the text stored at the click.
    ''' </summary>
    Private Sub txtTradePrice_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTradePrice.TextChanged
        If HaveTradePriceRightClick = True Then
            If txtTradePrice.Text <> _OriginalTradePrice Then
                HaveTradePriceRightClick = False
                PushUpdateFromTradePrice()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same capture pattern for the trade inc-VAT box.
    ''' </summary>
    Private Sub txtTradeIncVAT_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtTradeIncVAT.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            _OriginalTradeIncVAT = txtTradeIncVAT.Text
            HaveTradeIncVATRightClick = True
        Else
            HaveTradeIncVATRightClick = False
        End If
        txtTradeIncVAT.Focus()
    End Sub

    Private Sub txtTradeIncVAT_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTradeIncVAT.TextChanged
        If HaveTradeIncVATRightClick = True Then
            If txtTradeIncVAT.Text <> _OriginalTradeIncVAT Then
                HaveTradeIncVATRightClick = False
                PushUpdateFromTradeIncVAT()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same capture pattern for the trade margin box; the margin and markup boxes each have their
    ''' own stored text and flag, so arming one does not affect another.
    ''' </summary>
    Private Sub txtTradeMargin_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtTradeMargin.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            _OriginalTradeMargin = txtTradeMargin.Text
            HaveTradeMarginRightClick = True
        Else
            HaveTradeMarginRightClick = False
        End If
        txtTradeMargin.Focus()
    End Sub

    Private Sub txtTradeMargin_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTradeMargin.TextChanged
        If HaveTradeMarginRightClick = True Then
            If txtTradeMargin.Text <> _OriginalTradeMargin Then
                HaveTradeMarginRightClick = False
                PushUpdateFromTradeMargin()
            End If
        End If
    End Sub

    Private Sub txtTradeMarkup_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtTradeMarkup.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            _OriginalTradeMarkup = txtTradeMarkup.Text
            HaveTradeMarkupRightClick = True
        Else
            HaveTradeMarkupRightClick = False
        End If
        txtTradeMarkup.Focus()
    End Sub

    Private Sub txtTradeMarkup_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTradeMarkup.TextChanged
        If HaveTradeMarkupRightClick = True Then
            If txtTradeMarkup.Text <> _OriginalTradeMarkup Then
                HaveTradeMarkupRightClick = False
                PushUpdateFromTradeMarkup()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The retail boxes below follow the same capture pattern as the trade boxes, each feeding its
    ''' own PushUpdateFrom routine.
    ''' </summary>
    Private Sub txtRetailPrice_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtRetailPrice.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            _OriginalRetailPrice = txtRetailPrice.Text
            HaveRetailPriceRightClick = True
        Else
            HaveRetailPriceRightClick = False
        End If
        txtRetailPrice.Focus()
    End Sub

    Private Sub txtRetailPrice_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRetailPrice.TextChanged
        If HaveRetailPriceRightClick = True Then
            If txtRetailPrice.Text <> _OriginalRetailPrice Then
                HaveRetailPriceRightClick = False
                PushUpdateFromRetailPrice()
            End If
        End If
    End Sub

    Private Sub txtRetailIncVAT_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtRetailIncVAT.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            _OriginalRetailIncVAT = txtRetailIncVAT.Text
            HaveRetailIncVATRightClick = True
        Else
            HaveRetailIncVATRightClick = False
        End If
        txtRetailIncVAT.Focus()
    End Sub

    ''' <summary>
    ''' Like the other TextChanged handlers, this does nothing unless HaveRetailIncVATRightClick was
    ''' set by a right-click.
    ''' </summary>
    Private Sub txtRetailIncVAT_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRetailIncVAT.TextChanged
        If HaveRetailIncVATRightClick = True Then
            If txtRetailIncVAT.Text <> _OriginalRetailIncVAT Then
                HaveRetailIncVATRightClick = False
                PushUpdateFromRetailIncVAT()
            End If
        End If
    End Sub

    Private Sub txtRetailMargin_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtRetailMargin.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            _OriginalRetailMargin = txtRetailMargin.Text
            HaveRetailMarginRightClick = True
        Else
            HaveRetailMarginRightClick = False
        End If
        txtRetailMargin.Focus()
    End Sub

    Private Sub txtRetailMargin_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRetailMargin.TextChanged
        If HaveRetailMarginRightClick = True Then
            If txtRetailMargin.Text <> _OriginalRetailMargin Then
                HaveRetailMarginRightClick = False
                PushUpdateFromRetailMargin()
            End If
        End If
    End Sub

    Private Sub txtRetailMarkup_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtRetailMarkup.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            _OriginalRetailMarkup = txtRetailMarkup.Text
            HaveRetailMarkupRightClick = True
        Else
            HaveRetailMarkupRightClick = False
        End If
        txtRetailMarkup.Focus()
    End Sub

    ''' <summary>
    ''' Last of the capture pairs; PushUpdateFromRetailMarkup runs at most once per right-click.
    ''' </summary>
    Private Sub txtRetailMarkup_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRetailMarkup.TextChanged
        If HaveRetailMarkupRightClick = True Then
            If txtRetailMarkup.Text <> _OriginalRetailMarkup Then
                HaveRetailMarkupRightClick = False
                PushUpdateFromRetailMarkup()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Parses with NumberStyles.Any under the current culture, so currency symbols, group
    ''' separators and parentheses are accepted. The Decimal result is widened to Double. A zero
    ''' value or an unparsable value cancels validation, which keeps focus in the box, and the parse
    ''' error text is appended to the message.
    ''' </summary>
    Private Sub txtCostPrice_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtCostPrice.Validating
        Try
            Dim TestVal As Double = Decimal.Parse(txtCostPrice.Text, NumberStyles.Any)
            If TestVal = 0 Then
                MessageBox.Show("Cost Price cannot be zero.", "Cost Price Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
            End If
        Catch ex As Exception
            MessageBox.Show("Cost Price is not a valid price." & vbCrLf & vbCrLf & ex.Message, "Invalid Cost Price", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' CreatedMode is captured before the dialog opens because it depends on ProductInfo being
    ''' Nothing. Only in that case is the editor's ProductInfo taken back afterwards. Cancel
    ''' disposes the editor and leaves every field untouched.
    ''' </summary>
    Private Sub tsbEditProductInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbEditProductInfo.Click
        Try
            Dim InfoEditor As New frmWebInfoEditor
            Dim CreatedMode As Boolean = False
            If ProductInfo Is Nothing Then CreatedMode = True
            InfoEditor.ProductInfo = ProductInfo
            InfoEditor.FormCreateReason = FormShowReason
            Dim DlgRes As DialogResult = InfoEditor.ShowDialog()
            If DlgRes = Windows.Forms.DialogResult.Cancel Then
                InfoEditor.Dispose()
                Exit Sub
            Else
                If CreatedMode = True Then
                    ProductInfo = InfoEditor.ProductInfo
                End If
                ' A change to either the image or the data marks the product as having web info.
                ' The info tab is then refreshed from the current ProductInfo.
                If (InfoEditor.ImageChanged = True OrElse InfoEditor.DataChanged = True) Then
                    Product.WebInfoPresent = True
                End If
                InfoEditor.Dispose()
                UpdateInfoTab()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the page-setup key for writing. If the key is absent, it is created and
    ''' _RemoveIEPrintSettings is set so cleanup deletes it again.
    ''' </summary>
    Private Sub tsbPrintProductInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbPrintProductInfo.Click
        Try
            Dim regKey As Microsoft.Win32.RegistryKey
            regKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Internet Explorer\PageSetup\", True)
            If regKey Is Nothing Then
                regKey = My.Computer.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Internet Explorer\PageSetup\")
                _RemoveIEPrintSettings = True
            Else
                ' The original header and footer are saved only on the first print. A second print
                ' would otherwise read the blanks written below and overwrite the saved originals
                ' with them.
                If _RestoreIEPrintSettings = False Then
                    IEOriginalPrintHeader = regKey.GetValue("header")
                    IEOriginalPrintFooter = regKey.GetValue("footer")
                End If
                _RestoreIEPrintSettings = True
            End If
            ' The key is closed in Finally even if a write fails. Blank header and footer values
            ' then apply to the print preview.
            Try
                regKey.SetValue("header", "")
                regKey.SetValue("footer", "")
            Finally
                regKey.Close()
            End Try
            WebBrowser1.ShowPrintPreviewDialog()
        Catch e2 As Exception
            MessageBox.Show("Could not print info." & vbCrLf & vbCrLf & e2.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Reverses the print changes. Saved header and footer values are written back when
    ''' _RestoreIEPrintSettings is set, and the PageSetup key is deleted when it was created by
    ''' printing.
    ''' </summary>
    Private Sub CleanUpIEPrintSettings()
        Try
            If _RestoreIEPrintSettings = True Then
                Dim regKey As Microsoft.Win32.RegistryKey
                regKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Internet Explorer\PageSetup\", True)
                Try
                    regKey.SetValue("header", IEOriginalPrintHeader)
                    regKey.SetValue("footer", IEOriginalPrintFooter)
                Finally
                    If regKey IsNot Nothing Then regKey.Close()
                End Try
            End If
            If _RemoveIEPrintSettings = True Then
                Dim regKey As Microsoft.Win32.RegistryKey
                regKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Internet Explorer\", True)
                Try
                    regKey.DeleteSubKey("PageSetup")
                Finally
                    If regKey IsNot Nothing Then regKey.Close()
                End Try
            End If
            ' Both flags are reset only when everything above succeeded, so a second call does
            ' nothing. If a step throws, the flags stay set and the error is shown instead.
            _RestoreIEPrintSettings = False
            _RemoveIEPrintSettings = False
        Catch e2 As Exception
            MessageBox.Show("Could not clean up IE print settings in registry." & vbCrLf & vbCrLf & e2.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Sets _UpdatePriceChangeDate and shows the indicator picture box; nothing else changes until
    ''' the flag is read elsewhere.
    ''' </summary>
    Private Sub btnPriceChecked_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPriceChecked.Click
        _UpdatePriceChangeDate = True
        pbPriceChangeDateSet.Visible = True
    End Sub

    ''' <summary>
    ''' The sales report form is created only on the first entry to the tab. TopLevel must be False
    ''' before a Form can be added to another control's Controls collection; WinForms throws
    ''' otherwise. The SKU is reassigned on every entry.
    ''' </summary>
    Private Sub tpHistory_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tpHistory.Enter
        If ProductReportForm Is Nothing Then
            ProductReportForm = New frmProductSalesReportWindow
            ProductReportForm.TopLevel = False
            ProductReportForm.CreateReason = frmProductSalesReportWindow.CreateReasons.crProductDetails
            tpHistory.Controls.Add(ProductReportForm)
            ProductReportForm.Dock = DockStyle.Fill
            ProductReportForm.Show()
        End If
        ProductReportForm.ProductSKU = _SKU
    End Sub

    ''' <summary>
    ''' The first assignment is the default topic, which stays in place for any tab not matched by
    ''' the checks below.
    ''' </summary>
    Private Sub TabControl1_Selected(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles TabControl1.Selected
        PelviriaHelpButton3.HelpTopicUrl = "http://www.softwarehelp.example/Help/products_product_details"
        If TabControl1.SelectedTab Is tpDetails Then
            PelviriaHelpButton3.HelpTopicUrl = "http://www.softwarehelp.example/Help/products_product_details"
        End If
        If TabControl1.SelectedTab Is tpPricing Then
            PelviriaHelpButton3.HelpTopicUrl = "http://www.softwarehelp.example/Help/products_product_details_pricing"
        End If
        If TabControl1.SelectedTab Is tpStockLevels Then
            PelviriaHelpButton3.HelpTopicUrl = "http://www.softwarehelp.example/Help/products_product_details_stock_levels"
        End If
        If TabControl1.SelectedTab Is tpNotes Then
            PelviriaHelpButton3.HelpTopicUrl = "http://www.softwarehelp.example/Help/products_product_details_notes"
        End If
        If TabControl1.SelectedTab Is tpInfo Then
            PelviriaHelpButton3.HelpTopicUrl = "http://www.softwarehelp.example/Help/products_product_details_info"
        End If
        If TabControl1.SelectedTab Is tpHistory Then
            PelviriaHelpButton3.HelpTopicUrl = "http://www.softwarehelp.example/Help/products_product_details_sales_history"
        End If
    End Sub

    ''' <summary>
    ''' InfoTabShown is set before loading, so the info is loaded once per form. A load that throws
    ''' is not retried when the tab is entered again.
    ''' </summary>
    Private Sub tpInfo_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tpInfo.Enter
        If InfoTabShown = True Then Exit Sub
        InfoTabShown = True
        Try
            LoadInfo()
            Cursor = Cursors.WaitCursor
            UpdateInfoTab()
        Catch ex As Exception
            Throw ex
        Finally
            ' The default cursor is restored even when loading or the tab update throws.
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Loads info only in edit mode and only when a record exists for SKU. The tracking context is
    ''' kept in CtxProductInfo alongside the loaded ProductInfo. Otherwise ProductInfo is left as it
    ''' was, which the info editor handler treats as create mode when it is Nothing.
    ''' </summary>
    Private Sub LoadInfo()
        If FormShowReason = Globals.FormCreateReasons.fcrEdit Then
            If IXTETOR.Products.Info.Exists(SKU, Nothing) Then
                CtxProductInfo = IXTETOR.RenvaTraConnector.ContextWithTracking(Nothing)
                ProductInfo = IXTETOR.Products.Info.GetInfo(SKU, CtxProductInfo)
            End If
        End If
    End Sub

    Private Sub frmStockEdit_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
    End Sub

    ''' <summary>
    ''' Reads four config values at the same time on thread-pool tasks, each writing its own field.
    ''' The fields are only guaranteed to be set once this task has been awaited, and an exception
    ''' from any read is raised at the await.
    ''' </summary>
    Private Async Function CacheConfigValuesAsync() As Task
        Await System.Threading.Tasks.Task.WhenAll(System.Threading.Tasks.Task.Run(Sub()
                                                                                      StockControlMode = IXTETOR.Config.Products.StockControlMode
                                                                                  End Sub),
                                                  System.Threading.Tasks.Task.Run(Sub()
                                                                                      TaxName = IXTETOR.Config.Finance.RegionCurrencyTaxName
                                                                                  End Sub),
                                                  System.Threading.Tasks.Task.Run(Sub()
                                                                                      PublishText = IXTETOR.Config.Products.PublishLabel
                                                                                  End Sub),
                                                  System.Threading.Tasks.Task.Run(Sub()
                                                                                      IsVatRegistered = IXTETOR.Config.Finance.IsVATRegistered
                                                                                  End Sub))
    End Function

End Class
