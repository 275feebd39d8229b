' Loads the SMTP and product option pages and handles the OK, Apply and Cancel buttons of the
' options dialog. Each loader starts its per-setting readers as thread-pool tasks, which fill the
' _Original fields, and copies those fields into the controls only after every task has finished.
' The three buttons share one flow: check IsValidData and HasDataChanged, ask whether to save,
' then await CommitBindingData, which commits some groups concurrently and the rest one at a time.
' OK and Cancel close the form unless validation fails or the user picks Cancel in the prompt;
' Apply always leaves it open.
Partial Public Class frmOptions
  Inherits Form

  Private Async Function LoadSettingsSMTP() As Task

    ' The five readers run on pool threads and fill the _OriginalSMTP fields. The controls are set
    ' only after the await, which resumes on the UI thread when this is called from it, so the
    ' fields are complete and the controls are touched from the thread that owns them.
    Await Task.WhenAll(New List(Of Task) From {
      Task.Run(AddressOf LoadSettingsSMTPServer),
      Task.Run(AddressOf LoadSettingsSMTPUsername),
      Task.Run(AddressOf LoadSettingsSMTPPassword),
      Task.Run(AddressOf LoadSettingsSMTPAuthentication),
      Task.Run(AddressOf LoadSettingsSMTPSender)
     })

    txtSMTPServer.Text = _OriginalSMTPServer
    txtSMTPUsername.Text = _OriginalSMTPUsername
    txtSMTPPassword.Text = _OriginalSMTPPassword
    cbSMTPAuthentication.Checked = _OriginalSMTPAuthentication
    txtSMTPSender.Text = _OriginalSMTPSender

  End Function

  Private Async Function LoadSettingsProducts() As Task

    ' These tasks fill the _OriginalProduct and _OriginalDiscount fields read below, so none of
    ' those fields may be read before the await on tasks.
    Dim tasks As New List(Of Task) From {
        Task.Run(AddressOf LoadSettingsProductsStockControlMode),
        Task.Run(AddressOf LoadSettingsProductInfoResizeImages),
        Task.Run(AddressOf LoadSettingsProductInfoResizeBackgroundColor),
        Task.Run(AddressOf LoadSettingsProductInfoResizeSquare),
        Task.Run(AddressOf LoadSettingsProductInfoResizeHeight),
        Task.Run(AddressOf LoadSettingsProductInfoResizeHeightSize),
        Task.Run(AddressOf LoadSettingsProductInfoResizeWidth),
        Task.Run(AddressOf LoadSettingsProductInfoResizeWidthSize),
        Task.Run(AddressOf LoadSettingsProductInfoResizeSquareSize),
        Task.Run(AddressOf LoadSettingsProductInfoResizeSaveJPG),
        Task.Run(AddressOf LoadSettingsProductInfoResizeJPGQuality),
        Task.Run(AddressOf LoadSettingsProductLoyaltyPointsEnabled),
        Task.Run(AddressOf LoadSettingsProductLoyaltyPointsEarnValue),
        Task.Run(AddressOf LoadSettingsProductLoyaltyPointsExpiryDays),
        Task.Run(AddressOf LoadSettingsProductLoyaltyPointsPerPound)
      }

    Dim earnPointsEnabled As Boolean = False

    ' The loyalty flag goes into a captured local rather than a field. It is valid only after the
    ' WhenAll below, because this task is added to the same list.
    tasks.Add(Task.Run(Sub() earnPointsEnabled = IXTETOR.Config.DiscountLoyaltyPointsEnabled))

    ' If any loader throws, the await rethrows the first exception and none of the controls below
    ' are set.
    Await Task.WhenAll(tasks) '<- will wait here until completed
    '-------------------------------------------------------------------
    With (Me)
      '----------------------------------
      cbStockControlMode.SelectedIndex = _OriginalProductsStockControlMode
      '----------------------------------
      cbProductInfoResizeImages.Checked = _OriginalProductInfoResize
      '----------------------------------
      pnProductInfoBGColour.BackColor = System.Drawing.ColorTranslator.FromWin32(_OriginalProductInfoResizeBGColour)
      '----------------------------------
      rbProductInfoResizeSquare.Checked = _OriginalProductInfoResizeMakeSquare
      '----------------------------------
      rbResizeHeight.Checked = _OriginalProductInfoResizeHeight
      '----------------------------------
      txtProductInfoHeight.Text = _OriginalProductInfoResizeHeightSize
      '----------------------------------
      rbResizeWidth.Checked = _OriginalProductInfoResizeWidth
      '----------------------------------
      txtProductInfoWidth.Text = _OriginalProductInfoResizeWidthSize
      '----------------------------------
      txtProductInfoSquareSize.Text = IXTETOR.Config.Products.InfoImageResizeSquareSize
      '----------------------------------
      txtProductInfoResizeWidth.Enabled = _OriginalProductInfoResizeWidth
      '----------------------------------
      txtProductInfoResizeHeight.Enabled = _OriginalProductInfoResizeHeight
      '----------------------------------
      txtProductInfoResizeHigh.Enabled = _OriginalProductInfoResizeHeight
      '----------------------------------
      txtProductInfoResizeWide.Enabled = _OriginalProductInfoResizeWidth
      '----------------------------------
      txtProductInfoResizeSquare.Enabled = _OriginalProductInfoResizeMakeSquare
      '----------------------------------
      txtProductInfoResizeBackground.Enabled = _OriginalProductInfoResize
      '----------------------------------
      txtProductInfoResizeWidth.Enabled = _OriginalProductInfoResize
      '----------------------------------
      txtProductInfoWidth.Enabled = _OriginalProductInfoResize
      '----------------------------------
      txtProductInfoResizeWide.Enabled = _OriginalProductInfoResize
      '----------------------------------
      txtProductInfoResizeHeight.Enabled = _OriginalProductInfoResize
      '----------------------------------
      txtProductInfoHeight.Enabled = _OriginalProductInfoResize
      '----------------------------------
      txtProductInfoResizeSquare.Enabled = _OriginalProductInfoResize
      '----------------------------------
      txtProductInfoSquareSize.Enabled = _OriginalProductInfoResize
      '----------------------------------
      txtProductInfoResizePad.Enabled = _OriginalProductInfoResizeMakeSquare
      '----------------------------------
      txtProductInfoResizeHigh.Enabled = _OriginalProductInfoResize
      '----------------------------------
      txtProductInfoResizeWide.Enabled = _OriginalProductInfoResize
      '----------------------------------
      txtProductInfoResizePad.Enabled = _OriginalProductInfoResize
      '----------------------------------
      pnProductInfoBGColour.Enabled = _OriginalProductInfoResize
      '----------------------------------
      txtProductInfoResizeBackground.Enabled = _OriginalProductInfoResize
      '----------------------------------
      txtProductInfoJPGQuality.Text = IXTETOR.Config.Products.InfoImageResizeJpgCompression
      '----------------------------------
      cbProductInfosaveJPG.Checked = _OriginalProductInfoResizeSaveJPG
      '----------------------------------
      cbLoyaltyPointsEnabled.Checked = _OriginalDiscountPointsEnabled
      '----------------------------------
      txtLoyaltyPointsRedeemValue.Text = _OriginalDiscountPointsEarnValue
      '----------------------------------
      txtLoyaltyPointsExpiryDays.Text = _OriginalDiscountPointsExpiryDays
      '----------------------------------
      txtLoyaltyPointsEarnValue.Text = _OriginalDiscountPointsPerPoundValue
      '----------------------------------
      txtLoyaltyPointsEarnValue.Enabled = earnPointsEnabled
      '----------------------------------
      txtLoyaltyPointsExpiryDays.Enabled = earnPointsEnabled
      '----------------------------------
      txtLoyaltyPointsRedeemValue.Enabled = earnPointsEnabled
      '----------------------------------
      dgvLoyaltyPoints.Enabled = earnPointsEnabled
      '----------------------------------
      lblLoyaltyPointsEarnValue.Enabled = earnPointsEnabled
      '----------------------------------
      lblLoyaltyPointsExpiryDays.Enabled = earnPointsEnabled
      '----------------------------------
      lblLoyaltyPointsRedemptionValue.Enabled = earnPointsEnabled
      '----------------------------------
      txtLoyaltyPointsDefaultsTitle.Enabled = earnPointsEnabled
    End With

  End Function

  ''' <summary>
  ''' The page groups are committed concurrently, each off the UI thread alongside the others; the
  ''' grid and type commits after them run one at a time on the UI thread.
  ''' </summary>
  Private Async Function CommitBindingData() As Task

    Try

      ' The wait cursor is set before the first await, and the Finally restores it whether the
      ' commits succeed or fail.
      Cursor = Cursors.WaitCursor

      ' WhenAll completes only when all eight commits have finished. If one throws, the await
      ' rethrows its exception and none of the sequential commits below run.
      Await Task.WhenAll(New List(Of Task) From {
        Task.Run(AddressOf CommitDocumentManagementData),
        Task.Run(AddressOf CommitSMTPData),
        Task.Run(AddressOf CommitProducts),
        Task.Run(AddressOf CommitCustomerData),
        Task.Run(AddressOf CommitPaymentTermsData),
        Task.Run(AddressOf CommitEPOSData),
        Task.Run(AddressOf CommitEPOSReceipt),
        Task.Run(AddressOf CommitFinanceData)
      })

      ' These eight run in this order on the UI thread. A failure part way leaves the earlier ones
      ' committed and skips the rest.
      CommitPurchasingData()
      CommitOrdersData()
      CommitOrderTypesData()
      CommitOrderStatusData()
      CommitDefaultMarginData()
      CommitLoyaltyPointsData()
      CommitCustomerTypesData()
      CommitGeneralData()

    Catch ex As Exception
      ' ex.ToString includes the stack trace. The exception ends here, so awaiting callers finish
      ' normally and their own Catch blocks do not see commit failures.
      MessageBox.Show("Could not commit options." & ControlChars.NewLine & ControlChars.NewLine & ex.ToString)

    Finally
      Cursor = Cursors.Default
    End Try

  End Function


  ''' <summary>
  ''' Async Sub is required for an event handler that awaits. The handler returns to the message
  ''' loop at the await, and the rest runs when the commit finishes.
  ''' </summary>
  Private Async Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

    ' Validation comes first, so invalid data keeps the dialog open without any prompt.
    If Not IsValidData() Then Exit Sub

    ' Unchanged data skips the prompt and goes straight to Close.
    If HasDataChanged() Then
      Dim user_choice As DialogResult = MessageBox.Show("Would you like to save changes to Pelviria Options?",
                  "Save Changes?",
                  MessageBoxButtons.YesNoCancel,
                  MessageBoxIcon.Question)

      ' Yes saves and then closes. No falls through to Close without saving. Cancel returns below
      ' and leaves the form open.
      If user_choice = DialogResult.Yes Then
        Try
          Await CommitBindingData()
        Catch ex As Exception
          Exit Sub
        End Try
      End If

      If user_choice = DialogResult.Cancel Then
        Exit Sub
      End If
    End If
    Me.Close()

  End Sub

  ''' <summary>
  ''' Apply saves but never closes. Validation and the change check both run before the prompt.
  ''' </summary>
  Private Async Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click

    If Not IsValidData() Then Exit Sub
    ' With nothing changed, the button does nothing, and no prompt is shown.
    If Not HasDataChanged() Then Exit Sub

    ' Only Yes and No are offered, since there is no close step to cancel.
    If MessageBox.Show("Would you like to save changes to Pelviria Options?",
                "Save Changes?",
                MessageBoxButtons.YesNo,
                MessageBoxIcon.Question) = DialogResult.Yes Then

      ' CommitBindingData reports its own failures in a message box, so this Try only guards the
      ' await itself. Either way the form stays open.
      Try
        Await CommitBindingData()
      Catch ex As Exception
      End Try

    End If

  End Sub

  ''' <summary>
  ''' Same prompt as OK; IsValidData runs only after the user chooses to save.
  ''' </summary>
  Private Async Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

    ' The outer Try covers the change check and the prompt. Any exception from them is dropped,
    ' and the form still reaches Close.
    Try

      If HasDataChanged() Then
        Dim user_choice As DialogResult = MessageBox.Show("Would you like to save changes to Pelviria Options?",
                           "Save Changes?",
                           MessageBoxButtons.YesNoCancel,
                           MessageBoxIcon.Question)

        If user_choice = DialogResult.Yes Then
          ' Invalid data leaves the form open only after the user has asked to save. Choosing No
          ' closes without validating.
          If Not IsValidData() Then Exit Sub
          Try
            Await CommitBindingData()
          Catch ex As Exception
            Exit Sub
          End Try
        End If

        If user_choice = DialogResult.Cancel Then
          Exit Sub
        End If
      End If

    Catch ex As Exception
    End Try

    ' Reached after No, after a completed save, or when nothing changed.
    Me.Close()

  End Sub

End Class
