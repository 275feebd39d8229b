Imports Pelviria.Shared
Imports Pelviria.User
Imports System.Threading.Tasks
Imports System.Drawing.Printing
Imports Pelviria.Environment
Imports System.Drawing.Drawing2D

Partial Public Class OptionsForm
    Inherits Classes.DpiAwareForm

#Region "Async Load Procedures"

    Private Async Function LoadSettingsProducts() As Task

        Dim loadTasks As New List(Of Task) From {
                            Task.Run(AddressOf LoadProductsSettings),
                            Task.Run(AddressOf LoadProductsSettingsFields),
                            Task.Run(AddressOf LoadProductsSettingsImportFields),
                            Task.Run(AddressOf LoadProductsSettingsFeeds),
                            Task.Run(AddressOf LoadProductsSettingsInfo),
                            Task.Run(AddressOf LoadProductsSettingsPictures),
                            Task.Run(AddressOf LoadProductsSettingsHandheld),
                            Task.Run(AddressOf LoadProductsSettingsWebsites),
                            Task.Run(AddressOf LoadProductsSettingsBarcodes),
                            Task.Run(AddressOf LoadProductsSettingsDescriptions),
                            Task.Run(AddressOf LoadProductsSettingsSerials),
                            Task.Run(AddressOf LoadProductsSettingsSoftAttributes),
                            Task.Run(AddressOf LoadProductsSettingsTablets),
                            Task.Run(AddressOf LoadProductsSettingsAllergens)}

        Dim LoyaltyProgrammeEnabled As Boolean = False
        ' The lambda writes this local from a pool thread; it is read only after WhenAll, so the
        ' value is final by then.
        loadTasks.Add(Task.Run(Sub() LoyaltyProgrammeEnabled = LoadLoyaltyProgrammeSettings()))
        loadTasks.Add(Task.Run(AddressOf LoadProductsSettingsAssemblies))
        loadTasks.Add(Task.Run(AddressOf LoadProductsSettingsPricing))
        loadTasks.Add(Task.Run(AddressOf LoadProductsSettingsPurchasing))
        loadTasks.Add(Task.Run(AddressOf LoadProductsSettingsStockTake))

        ' Waits for every loader; if any of them throws, the await rethrows and none of the
        ' controls below are filled.
        Await Task.WhenAll(loadTasks)

        ' The _Original fields are set by the loaders, so they are read only after the await, back
        ' on the UI thread where controls may be touched.
        cbProductInfoResizeImages.Checked = _OriginalProductInfoResize
        ' The stored colour is in Win32 COLORREF order (0x00BBGGRR), so 255 (0x0000FF) gives red.
        pnProductInfoBGColour.BackColor = ColorTranslator.FromWin32(_OriginalProductInfoResizeBGColour)
        rbProductInfoResizeSquare.Checked = _OriginalProductInfoResizeMakeSquare
        cbProductInfoUseInlineHtmlStyles.Checked = _OriginalProductInfoHtmlUseInlineStyles
        rbResizeHeight.Checked = _OriginalProductInfoResizeHeight
        txtProductInfoHeight.Text = _OriginalProductInfoResizeHeightSize
        rbResizeWidth.Checked = _OriginalProductInfoResizeWidth
        txtProductInfoWidth.Text = _OriginalProductInfoResizeWidthSize
        txtProductInfoSquareSize.Text = IXTETOR.Config.Products.InfoImageResizeSquareSize


        txtProductInfoResizeHigh.Enabled = _OriginalProductInfoResizeHeight
        txtProductInfoResizeWide.Enabled = _OriginalProductInfoResizeWidth
        txtProductInfoResizeBackground.Enabled = _OriginalProductInfoResize
        txtProductInfoWidth.Enabled = _OriginalProductInfoResize
        txtProductInfoResizeWide.Enabled = _OriginalProductInfoResize
        txtProductInfoHeight.Enabled = _OriginalProductInfoResize
        txtProductInfoSquareSize.Enabled = _OriginalProductInfoResize
        txtProductInfoResizePad.Enabled = _OriginalProductInfoResizeMakeSquare

        ' These assignments come after the ones above, so the final Enabled state of these
        ' controls follows only the resize flag.
        txtProductInfoResizeHigh.Enabled = _OriginalProductInfoResize
        txtProductInfoResizeWide.Enabled = _OriginalProductInfoResize
        txtProductInfoResizePad.Enabled = _OriginalProductInfoResize
        pnProductInfoBGColour.Enabled = _OriginalProductInfoResize
        txtProductInfoResizeBackground.Enabled = _OriginalProductInfoResize
        txtProductInfoJPGQuality.Text = IXTETOR.Config.Products.InfoImageResizeJpgCompression

        ' Loyalty Points Tab
        cbLoyaltyPointsEnabled.Checked = _OriginalDiscountPointsEnabled
        txtLoyaltyPointsRedeemValue.Text = _OriginalDiscountPointsEarnValue
        txtLoyaltyPointsExpiryDays.Text = _OriginalDiscountPointsExpiryDays
        txtLoyaltyPointsEarnValue.Text = _OriginalDiscountPointsPerPoundValue
        ' Editing is gated by whether the programme is switched on, not by the checkbox state set
        ' above.
        txtLoyaltyPointsEarnValue.Enabled = LoyaltyProgrammeEnabled
        txtLoyaltyPointsExpiryDays.Enabled = LoyaltyProgrammeEnabled
        txtLoyaltyPointsRedeemValue.Enabled = LoyaltyProgrammeEnabled
        dgvLoyaltyPoints.Enabled = LoyaltyProgrammeEnabled
        lblLoyaltyPointsEarnValue.Enabled = LoyaltyProgrammeEnabled
        lblLoyaltyPointsExpiryDays.Enabled = LoyaltyProgrammeEnabled
        lblLoyaltyPointsRedemptionValue.Enabled = LoyaltyProgrammeEnabled
        txtLoyaltyPointsDefaultsTitle.Enabled = LoyaltyProgrammeEnabled


        cbAssembliesEnabled.Checked = _OriginalProductsAssembliesEnabled
        cbAssembliesAllVersionsUseSameSellPrice.Checked = _OriginalProductsAssembliesVersionsUseSameSellPrice
        cbAssembliesUseCalculatedCostPrice.Checked = _OriginalProductsAssembliesAutoCalcCostPrice
        cbProductsCostPriceAffectsSellPrice.Checked = _OriginalProductsAdvancedDoNotChangeSellPrice


    End Function

#End Region

#Region "Async Save Procedures"

    Private Async Function CommitBindingData() As Task
        Try
            ' Set before the await so the wait cursor shows during the saves; Finally restores it
            ' even if a save fails.
            Cursor = Cursors.WaitCursor
#Disable Warning ET005

            ' The groups save in parallel on pool threads. If any throws, WhenAll rethrows after
            ' all have finished, and none of the commits below run.
            Await Task.WhenAll(New List(Of Task) From {
               Task.Run(AddressOf SaveGeneralSettings),
               Task.Run(AddressOf SaveProductsSettings),
               Task.Run(AddressOf SaveCustomersSettings),
               Task.Run(AddressOf SaveSuppliersSettings),
               Task.Run(AddressOf SaveSalesSettings),
               Task.Run(AddressOf SaveHardwareSettings),
               Task.Run(AddressOf SaveReceiptsSettings),
               Task.Run(AddressOf SaveEcommerceSettings),
               Task.Run(AddressOf SaveAccountsSettings)
            })
#Enable Warning ET005

            ' These run one at a time on the UI thread, only after every group save has completed.
            CommitPurchasingData()
            CommitOrdersData()
            CommitOrderTypesData()
            CommitOrderStatusData()
            CommitDefaultMarginData()
            CommitLoyaltyPointsData()
            CommitCustomerTypesData()
            CommitGeneralData()
        Catch ex As Exception
            ' Errors are shown here and not rethrown, so callers carry on as if the save finished.
            MessageBox.Show("Could not commit options." &
                                vbNewLine & vbNewLine &
                                ex.ToString)
        Finally
            Cursor = Cursors.Default
        End Try
    End Function

#End Region

    Private Async Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Invalid data keeps the form open with nothing saved.
        If IsValidData() Then
            If HasDataChanged() Then

                Dim mbd As DialogResult = MessageBox.Show("Would you like to save changes to Pelviria Options?",
                                                          "Save Changes?",
                                                          MessageBoxButtons.YesNoCancel,
                                                          MessageBoxIcon.Question)
                ' Yes saves and then closes; No closes without saving.
                If mbd = DialogResult.Yes Then
                    Try
                        Await CommitBindingData()
                    Catch
                        Exit Sub
                    End Try
                End If

                ' Cancel leaves the form open with the edits intact.
                If mbd = DialogResult.Cancel Then
                    Exit Sub
                End If
            End If

        Else
            Exit Sub
        End If

        Close()
    End Sub

    Private Async Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        ' The form stays open whatever the answer, so No keeps the unsaved edits on screen.
        If IsValidData() AndAlso HasDataChanged() Then

            Dim mbd As DialogResult = MessageBox.Show("Would you like to save changes to Pelviria Options?", "Save Changes?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If mbd = DialogResult.Yes Then
                Try
                    Await CommitBindingData()
                Catch

                End Try
            End If
        End If

    End Sub

    ''' <summary>
    ''' This path does not check IsValidData before offering to save.
    ''' </summary>
    Private Async Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Any exception from the check or the prompt is swallowed, and the form still closes.
        Try
            If HasDataChanged() Then

                Dim mbd As DialogResult = MessageBox.Show("Would you like to save changes to Pelviria Options?",
                                                          "Save Changes?",
                                                          MessageBoxButtons.YesNoCancel,
                                                          MessageBoxIcon.Question)
                If mbd = DialogResult.Yes Then
                    Try
                        Await CommitBindingData()
                    Catch
                        Exit Sub
                    End Try
                End If

                If mbd = DialogResult.Cancel Then
                    Exit Sub
                End If
            End If
        Catch

        End Try

        Close()

    End Sub


End Class
