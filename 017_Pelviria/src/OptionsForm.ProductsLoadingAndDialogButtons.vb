' Loads the product, picture-resize, loyalty-points, assembly and pricing settings from
' IXTETOR.Config into _Original fields on worker threads, then copies them into the options
' controls, and handles the OK, Apply and Cancel buttons that save changes. LoadSettingsProducts
' starts five loader methods in parallel and touches controls only after all of them have
' finished. The three button handlers follow one pattern: check HasDataChanged and IsValidData,
' ask the user, then await CommitBindingData. CommitBindingData shows any commit error itself and
' rethrows it, so each handler can decide whether the form closes.
Imports Pelviria.Shared
Imports Pelviria.User
Imports System.Threading.Tasks
Imports System.Drawing.Printing
Imports Pelviria.Environment
Imports System.Drawing.Drawing2D

Partial Public Class OptionsForm
    Inherits Classes.DpiAwareForm

#Region "Async Load Procedures"

    ''' <summary>
    ''' Each loader writes its own set of _Original fields, so no two parallel tasks write the same
    ''' field. Controls are set only after the Await, which resumes on the UI thread through the
    ''' WinForms synchronization context when this is called from that thread; setting them inside
    ''' the tasks would be a cross-thread call.
    ''' </summary>
    Private Async Function LoadSettingsProducts() As Task

        Dim loadTasks As New List(Of Task) From {
                            Task.Run(AddressOf LoadProductsSettingsInfo),
                            Task.Run(AddressOf LoadProductsSettingsPictures)}

        ' The lambda writes this on a worker thread through its closure, and it is read only after
        ' Task.WhenAll completes, so it holds the value the loader returned.
        Dim LoyaltyProgrammeEnabled As Boolean = False
        loadTasks.Add(Task.Run(Sub() LoyaltyProgrammeEnabled = LoadLoyaltyProgrammeSettings()))
        loadTasks.Add(Task.Run(AddressOf LoadProductsSettingsAssemblies))
        loadTasks.Add(Task.Run(AddressOf LoadProductsSettingsPricing))

        ' If any loader throws, the Await rethrows it and none of the controls below are set.
        Await Task.WhenAll(loadTasks)

        ' Most values come from the cached _Original fields, but the square size and JPG quality
        ' are read from config directly.
        cbProductInfoResizeImages.Checked = _OriginalProductInfoResize
        ' The colour is stored as a Win32 COLORREF integer in 0x00BBGGRR order, so FromWin32
        ' converts it back; for example &H0000FF gives red.
        pnProductInfoBGColour.BackColor = ColorTranslator.FromWin32(_OriginalProductInfoResizeBGColour)
        rbProductInfoResizeSquare.Checked = _OriginalProductInfoResizeMakeSquare
        cbProductInfoUseInlineHtmlStyles.Checked = _OriginalProductInfoHtmlUseInlineStyles
        rbResizeHeight.Checked = _OriginalProductInfoResizeHeight
        txtProductInfoHeight.Text = _OriginalProductInfoResizeHeightSize
        rbResizeWidth.Checked = _OriginalProductInfoResizeWidth
        txtProductInfoWidth.Text = _OriginalProductInfoResizeWidthSize
        txtProductInfoSquareSize.Text = IXTETOR.Config.Products.InfoImageResizeSquareSize


        ' Enabled states here follow the cached flags rather than the controls' Checked values,
        ' which match them at this point.
        txtProductInfoResizeHigh.Enabled = _OriginalProductInfoResizeHeight
        txtProductInfoResizeWide.Enabled = _OriginalProductInfoResizeWidth
        txtProductInfoResizeBackground.Enabled = _OriginalProductInfoResize
        txtProductInfoWidth.Enabled = _OriginalProductInfoResize
        txtProductInfoResizeWide.Enabled = _OriginalProductInfoResize
        txtProductInfoHeight.Enabled = _OriginalProductInfoResize
        txtProductInfoSquareSize.Enabled = _OriginalProductInfoResize
        txtProductInfoResizePad.Enabled = _OriginalProductInfoResizeMakeSquare

        ' These assignments run after the block above, so the High, Wide, Pad and Background boxes
        ' end up following the overall resize flag. Their earlier height, width and make-square
        ' states are overwritten.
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
        ' Only the loyalty inputs, grid and labels are gated by the programme flag;
        ' cbLoyaltyPointsEnabled is not disabled here.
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
            ' Finally restores the default cursor whether the commit succeeds or fails.
            Cursor = Cursors.WaitCursor
#Disable Warning ET005

            ' These nine commits run concurrently on thread-pool threads. If any of them throws,
            ' Task.WhenAll faults, the Await rethrows the first exception, and none of the
            ' sequential commits below run.
            Await Task.WhenAll(New List(Of Task) From {
               Task.Run(AddressOf CommitDocumentManagementData),
               Task.Run(AddressOf CommitSMTPData),
               Task.Run(AddressOf CommitProducts),
               Task.Run(AddressOf CommitCustomerData),
               Task.Run(AddressOf CommitPaymentTermsData),
               Task.Run(AddressOf CommitEPOSData),
               Task.Run(AddressOf CommitEPOSReceipt),
               Task.Run(AddressOf CommitFinanceData),
               Task.Run(AddressOf CommitCreditControlData)
            })
#Enable Warning ET005

            ' The remaining commits run one after another on the calling thread, and only after
            ' all nine parallel ones have finished.
            CommitPurchasingData()
            CommitOrdersData()
            CommitOrderTypesData()
            CommitOrderStatusData()
            CommitDefaultMarginData()
            CommitLoyaltyPointsData()
            CommitCustomerTypesData()
            CommitGeneralData()
        Catch ex As Exception
            ' Errors are shown here and then rethrown, so callers know the save did not finish.
            MessageBox.Show("Could not commit options." &
                                vbNewLine & vbNewLine &
                                ex.ToString)
            Throw
        Finally
            Cursor = Cursors.Default
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Invalid data keeps the form open, and unchanged data closes it. Changed data prompts
    ''' Yes/No/Cancel: No closes without saving, Cancel stays open, and Yes closes only if
    ''' CommitBindingData succeeds. On failure the error has already been shown.
    ''' </summary>
    Private Async Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If IsValidData() Then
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

        Else
            Exit Sub
        End If

        Close()
    End Sub

    ''' <summary>
    ''' Apply never closes the form and offers only Yes/No. A failed commit is swallowed because
    ''' CommitBindingData has already shown the error, and invalid or unchanged data does nothing
    ''' here.
    ''' </summary>
    Private Async Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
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
    ''' This path checks IsValidData only after the user chooses to save.
    ''' </summary>
    Private Async Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' The outer Catch swallows exceptions from HasDataChanged, the prompt or IsValidData, and
        ' the form still closes afterwards. A No answer also closes without saving.
        Try
            If HasDataChanged() Then

                Dim mbd As DialogResult = MessageBox.Show("Would you like to save changes to Pelviria Options?",
                                                          "Save Changes?",
                                                          MessageBoxButtons.YesNoCancel,
                                                          MessageBoxIcon.Question)
                If mbd = DialogResult.Yes Then
                    ' Invalid data or a failed commit leaves the form open, so the user's edits
                    ' are not discarded.
                    If Not IsValidData() Then
                        Exit Sub
                    End If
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


    ''' <summary>Whether descriptions use inline HTML styles.</summary>
    Private Sub LoadProductsSettingsInfo()
        ' This runs on a thread-pool thread from LoadSettingsProducts, so it only reads config and
        ' writes fields and never touches controls.
        _OriginalProductInfoHtmlUseInlineStyles = IXTETOR.Config.Products.ProductInfoHtmlUseInlineStyles
    End Sub

    ''' <summary>How product info pictures are resized, as CommitProducts writes it.</summary>
    Private Sub LoadProductsSettingsPictures()
        _OriginalProductInfoResize = IXTETOR.Config.Products.InfoImageResize
        _OriginalProductInfoResizeBGColour = IXTETOR.Config.Products.InfoImageResizeBGColour
        _OriginalProductInfoResizeHeight = IXTETOR.Config.Products.InfoImageResizeHeight
        _OriginalProductInfoResizeHeightSize = IXTETOR.Config.Products.InfoImageResizeHeightSize
        _OriginalProductInfoResizeWidth = IXTETOR.Config.Products.InfoImageResizeWidth
        _OriginalProductInfoResizeWidthSize = IXTETOR.Config.Products.InfoImageResizeWidthSize
        _OriginalProductInfoResizeMakeSquare = IXTETOR.Config.Products.InfoImageResizeMakeSquare
        _OriginalProductInfoResizeSquareSize = IXTETOR.Config.Products.InfoImageResizeSquareSize
        _OriginalProductInfoResizeJPGCompression = IXTETOR.Config.Products.InfoImageResizeJpgCompression
    End Sub

    ''' <summary>The loyalty points settings; returns whether the programme is on.</summary>
    Private Function LoadLoyaltyProgrammeSettings() As Boolean
        ' The returned flag equals _OriginalDiscountPointsEnabled; LoadSettingsProducts uses it to
        ' set the Enabled state of the loyalty controls.
        _OriginalDiscountPointsEnabled = IXTETOR.Config.DiscountLoyaltyPointsEnabled
        _OriginalDiscountPointsEarnValue = IXTETOR.Config.DiscountLoyaltyPointsEarnValue
        _OriginalDiscountPointsExpiryDays = IXTETOR.Config.DiscountLoyaltyPointsExpiryDays
        _OriginalDiscountPointsPerPoundValue = IXTETOR.Config.DiscountLoyaltyPointsPerPoundValue
        Return _OriginalDiscountPointsEnabled
    End Function

    ''' <summary>
    ''' This runs on a worker thread like the other loaders and writes only the three assembly
    ''' fields.
    ''' </summary>
    Private Sub LoadProductsSettingsAssemblies()
        _OriginalProductsAssembliesEnabled = IXTETOR.Config.Products.AssembliesEnabled
        _OriginalProductsAssembliesVersionsUseSameSellPrice = IXTETOR.Config.Products.AssembliesVersionsUseSameSellPrice
        _OriginalProductsAssembliesAutoCalcCostPrice = IXTETOR.Config.Products.AssembliesUseAutoCostPrice
    End Sub

    Private Sub LoadProductsSettingsPricing()
        ' The field is filled from CostPriceChangesMargin and later shown in
        ' cbProductsCostPriceAffectsSellPrice.
        _OriginalProductsAdvancedDoNotChangeSellPrice = IXTETOR.Config.Products.CostPriceChangesMargin
    End Sub

End Class
