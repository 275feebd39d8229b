' Code-behind for the options form covering product and purchase defaults, credit control
' settings, saving the form location and DPI rescaling. Checkbox and combo handlers keep dependent
' panels, buttons and override checkboxes enabled in step with the setting that controls them. The
' apply buttons push one setting onto all products after a confirmation dialog. Credit control
' values are compared with the _original* snapshot fields to detect changes, and
' CommitCreditControlData refreshes those snapshots from the controls before writing each value to
' IXTETOR.Config.Finance in parallel. After the form is shown, a DPI change scales the tabs, lays
' the form out again and then queues a pass that rescales the help button image and reapplies
' fonts.
Imports Pelviria.Classes
Imports Pelviria.Pro.WPF.IoC
Imports Pelviria.Pro.WPF.ViewModels.Debugging
Imports IXTETOR
Imports IXTETOR.db
Imports Unity

Partial Public Class OptionsForm
    Inherits Pelviria.Classes.DpiAwareForm

#Region "Finance Credit Control"

    Private Sub btnProductInfoEditCss_Click(sender As Object, e As EventArgs) Handles btnProductInfoEditCss.Click

        ' Resolves the view factory from the Unity container and casts the created CSS editor view
        ' to a WPF Window. ShowDialog makes it modal, so this handler does not return until the
        ' editor is closed.
        DirectCast(Pro.WPF.IoC.Container.Resolve(Of Pro.WPF.Views.ViewFactory.IViewFactory)().CreateCssEditorView(), System.Windows.Window).ShowDialog()

    End Sub


    Private Sub cbProductInfoUseInlineHtmlStyles_CheckedChanged(sender As Object, e As EventArgs) _
        Handles cbProductInfoUseInlineHtmlStyles.CheckedChanged

        ' Editing the CSS only makes sense when inline styles are not used, so the button is
        ' enabled exactly when the checkbox is cleared.
        btnProductInfoEditCss.Enabled = Not cbProductInfoUseInlineHtmlStyles.Checked

    End Sub


    Private Sub cbAssembliesEnabled_CheckedChanged(sender As Object, e As EventArgs) _
        Handles cbAssembliesEnabled.CheckedChanged

        ' Enabling or disabling the panel also enables or disables every child control in it, so
        ' the assembly options follow this single checkbox.
        pnAssemblyControls.Enabled = cbAssembliesEnabled.Checked

    End Sub


    Private Sub btnProductsApplyCostPriceDefaults_Click(sender As Object, e As EventArgs) _
        Handles btnProductsApplyCostPriceDefaults.Click

        Dim ChangedSellPriceStatement As String

        ' The message wording is picked from the checkbox state, and that same Boolean is passed
        ' to the bulk update below.
        If cbProductsCostPriceAffectsSellPrice.Checked Then

            ChangedSellPriceStatement = "changing the product cost price will keep the sell price the same?"

        Else '=> cbProductsCostPriceAffectsSellPrice.Checked=False

            ChangedSellPriceStatement = "changing the product cost price will keep the margin the same?"

        End If 'cbProductsCostPriceAffectsSellPrice.Checked

        ' With a Yes/No dialog, any result other than No counts as confirmation. Passing Nothing
        ' as the second argument leaves that choice to UpdateAllProductsCostPriceChangesSellPrice.
        If MessageBox.Show($"Are you sure you want to change all of your products so that {ChangedSellPriceStatement}", "Change All Products", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.No Then

            'Change all products now or it will be confusing to have Settings vs Products out of sync
            Products.UpdateAllProductsCostPriceChangesSellPrice(cbProductsCostPriceAffectsSellPrice.Checked, Nothing)

        End If 'MessageBox.Show("

    End Sub


    Private Sub btnPurchasesApplyAutoPurchaseProductsBehaviour_Click(sender As Object, e As EventArgs) _
        Handles btnPurchasesApplyAutoPurchaseProductsBehaviour.Click

        Dim sMsg As String

        ' Follows the same confirm-then-apply pattern as the cost price button, using the
        ' auto-purchase checkbox as both the message selector and the value written to every
        ' product.
        If cbAutoPurchaseProducts.Checked Then

            sMsg = "the products will be set to be automatically added to purchases when you run automatic stock control?"

        Else '=> cbAutoPurchaseProducts.Checked=False

            sMsg = "the products will be set to NOT be automatically added to purchases when you run automatic stock control?"

        End If 'cbAutoPurchaseProducts.Checked

        If MessageBox.Show($"Are you sure you want to change all of your products so that {sMsg}", "Change All Products", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.No Then

            'Change all products now or it will be confusing to have Settings vs Products out of sync
            Products.UpdateAllProductsAutoPurchase(cbAutoPurchaseProducts.Checked, Nothing)

        End If 'MessageBox.Show("

    End Sub


#Region "Save Form Location"

    Private Sub OptionsForm_Closed(sender As Object, e As EventArgs) _
        Handles Me.Closed

        ' Stores the last screen position in the user settings so it can be read back the next
        ' time the form opens.
        My.Settings.OptionsFormLocation = Me.Location

    End Sub


#End Region


#Region "DPI Change Handling"

    Private Sub OptionsForm_DpiChanged(sender As Object, e As DpiChangedEventArgs) _
        Handles Me.DpiChanged

        Tracer.Log("OptionsForm_DpiChanged()")

        'Reading through the links provided by Microsoft's article relating to dealing with DPI (https://docs.microsoft.com/en-us/windows/win32/hidpi/dpi-improvements), It does seem a little strange that they suggest you calculate the scaling - Note the Format - NewDPIValue / ExistingDPIValue

        'https://docs.microsoft.com/en-us/windows/win32/hidpi/dpi-improvements 
        'The last comments in the following articles prompted me to try accessing the DPI Change information using code -
        'https://docs.microsoft.com/en-us/dotnet/desktop/winforms/high-dpi-support-in-windows-forms?view=netframeworkdesktop-4.8
        'https://docs.microsoft.com/en-us/windows/win32/hidpi/wm-dpichanged

        'Perhaps they simply wrote the scaling factor calculation up the wrong way above, but it doesn't matter because we have a Device Units to relative Logical Pixels helper function we can use to handle the DPI change and re-layout the form using code.

        Tracer.Log($"   Old DPI:{e.DeviceDpiOld}, New DPI:{e.DeviceDpiNew}, Primary Display DPI: {GetPrimaryDisplayDpi()}")

        ' Scaling is skipped until _formShown is set. Before that point the event is only logged,
        ' and the controls keep whatever layout they already have.
        If _formShown Then

            Tracer.Log("   _formShown is true - DoDpiScaling()")

            DoDpiScaling(e.DeviceDpiOld, e.DeviceDpiNew)

        Else '=> _formShown=False

            Tracer.Log("   _formShown is false - DoNothing()")

            'Do Nothing

        End If '_formShown=True

    End Sub


    Protected Overrides Sub DoDpiScaling(ByVal oldDpiScaling As Integer, ByVal newDpiScaling As Integer)

        'This method is where we do the actual DPI scaling
        'This method needs to be called in the Paint Event OR DpiChanged. We should only have to do the DPI scaling once when the form is loaded, but we can never be guaranteed for sure...

        Tracer.Log($"DoDpiScaling()")

        Tracer.Log($"   Old DPI:{oldDpiScaling}, New DPI:{newDpiScaling}")

        ' The factor is the ratio of new to old DPI. For example, moving from 96 to 144 DPI gives
        ' 144 / 96 = 1.5, and moving back gives 96 / 144 ≈ 0.667. The division is done in floating
        ' point, so an old value of 0 would give infinity rather than throw here.
        Dim scalingFactor As Single = newDpiScaling / oldDpiScaling

        Tracer.Log($"   scalingFactor:{scalingFactor}")

        'Resize all TabControl Tab Images
        '-----------------------------------

        ' Tabs need to be scaled differently to other views / controls
        '--------------------------------------------------------------
        DoTabsDpi(scalingFactor)

        'Re-position and re-size all the controls
        '-------------------------------------------

        Me.PerformLayout()

        'Tidy up the fonts whilst awaiting the UI to update to highlight any missing code
        '----------------------------------------------------------------------------------

        Me.BeginInvoke(New Action(AddressOf AfterDpiChange))

    End Sub


    Protected Overrides Sub AfterDpiChange()

        Tracer.Log($"AfterDpiChange()")

        'Fix the PelviriaHelpButton3 image
        '----------------------------------
        PelviriaHelpButton3.Image = ResizeImage(PelviriaHelpButton3.Image, LogicalToDeviceUnits(PelviriaHelpButton3.Image.Width), LogicalToDeviceUnits(PelviriaHelpButton3.Image.Height))

        'Fixup the fonts so that all the controls are using the MainHeadingLabel font
        '----------------------------------------------------------------------------
        FixupControlsRecursively(Me)

    End Sub


    ''' <summary>
    ''' Takes the family and size from MainHeadingLabel and keeps only whether the control was bold.
    ''' Any other style on the control's font, such as italic or underline, is replaced by Bold or
    ''' Regular.
    ''' </summary>
    Protected Overrides Sub ReplaceFont(ctrl As Control)

        If ctrl.Font.Bold Then

            Dim newFont_Bold As New Font(MainHeadingLabel.Font, FontStyle.Bold)

            ctrl.Font = newFont_Bold

        Else '=> Not ctrl.Font.Bold

            Dim newFont_Regular As New Font(MainHeadingLabel.Font, FontStyle.Regular)

            ctrl.Font = newFont_Regular

        End If 'ctrl.Font.Bold

    End Sub


    Private Sub DoTabsDpi(ByVal scalingFactor As Double)

        ' Each dimension is multiplied and then rounded by CInt, which uses banker's rounding. For
        ' example, a width of 75 at a factor of 1.25 gives 93.75, which becomes 94, and a height
        ' of 24 gives 30. A non-finite factor, as from an old DPI of 0, would make CInt throw an
        ' overflow.
        tcMain.TabSize = New Size(CInt(tcMain.TabSize.Width * scalingFactor), CInt(tcMain.TabSize.Height * scalingFactor))

    End Sub


#End Region


#Region "Reset Temporary Allocations"

    Private Sub ResetTemporaryAllocationsButton_Click(sender As Object, e As EventArgs) Handles ResetTemporaryAllocationsButton.Click

        ' Unlike the bulk product buttons, this one needs an explicit Yes before it acts, and the
        ' warning icon marks the step as destructive.
        If MessageBox.Show("Are you sure you want to delete all temporary product allocations from Pelviria?" & vbNewLine & vbNewLine &
                           "You would usually only do this if instructed to do so by Pelviria Support, or if you suffered data corruption following a power cut or PC crash." & vbNewLine & vbNewLine &
                           "Before continuing ensure that everyone else has logged out of Pelviria.", "Confirm Reset Temp Allocations", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then

            Products.ResetTemporaryAllocations(Nothing)
            ' The confirmation appears only after ResetTemporaryAllocations returns without
            ' throwing. An exception skips it and leaves this handler.
            MessageBox.Show("Temporary stock allocations cleared OK")

        End If

    End Sub

#End Region


#Region "Commit Finance Credit Control Data"

    Private Sub CommitCreditControlData()

        Try

            'try to avoid race conditions
            '------------------------------

            Invoke(Sub() _originalCreditControlEnabled = _cbEnableCreditControl.Checked)
            ' Each Invoke marshals the control read onto the UI thread and blocks until it
            ' completes, so the reads are safe when this method runs on a background thread.
            ' Because the snapshot fields are refreshed first, HasFinanceCreditControlDataChanged
            ' reports no change once this point has run.
            Invoke(Sub() _originalCreditControlNoCreditActionId = CInt(ddlCreditControlNoCredit.SelectedValue))
            Invoke(Sub() _originalCreditControlInsufficientActionId = CInt(ddlCreditControlInsufficientCredit.SelectedValue))
            Invoke(Sub() _originalCreditControlOverdueActionId = CInt(ddlCreditControlOverduePayment.SelectedValue))
            Invoke(Sub() _originalCreditControlOnStopActionId = CInt(ddlCreditControlOnStop.SelectedValue))
            Invoke(Sub() _originalCreditControlNoCreditActionOverridable = cbCreditControlNoCreditOverride.Checked)
            Invoke(Sub() _originalCreditControlInsufficientCreditActionOverridable = cbCreditControlInsufficientCreditOverride.Checked)
            Invoke(Sub() _originalCreditControlOverdueActionOverridable = cbCreditControlOverduePaymentOverride.Checked)
            Invoke(Sub() _originalCreditControlOnStopActionOverridable = cbCreditControlOnStopOverride.Checked)

            'create a list of tasks for asynchronous database updates
            '----------------------------------------------------------
            Dim Tasks As New List(Of Task) From {
                Task.Run(Sub() IXTETOR.Config.Finance.CreditControlEnabled = _originalCreditControlEnabled),
                Task.Run(Sub() IXTETOR.Config.Finance.CreditControlNoCreditActionId = _originalCreditControlNoCreditActionId),
                Task.Run(Sub() IXTETOR.Config.Finance.CreditControlInsufficientCreditActionId = _originalCreditControlInsufficientActionId),
                Task.Run(Sub() IXTETOR.Config.Finance.CreditControlOverdueActionId = _originalCreditControlOverdueActionId),
                Task.Run(Sub() IXTETOR.Config.Finance.CreditControlOnStopActionId = _originalCreditControlOnStopActionId),
                Task.Run(Sub() IXTETOR.Config.Finance.CreditControlNoCreditActionOverridable = _originalCreditControlNoCreditActionOverridable),
                Task.Run(Sub() IXTETOR.Config.Finance.CreditControlInsufficientCreditActionOverridable = _originalCreditControlInsufficientCreditActionOverridable),
                Task.Run(Sub() IXTETOR.Config.Finance.CreditControlOverdueActionOverridable = _originalCreditControlOverdueActionOverridable),
                Task.Run(Sub() IXTETOR.Config.Finance.CreditControlOnStopActionOverridable = _originalCreditControlOnStopActionOverridable)
            }

            'wait for all Tasks to complete
            '---------------------------------
            Task.WaitAll(Tasks.ToArray)

        Catch ex As Exception

            ' MessageBox.Show is called from whichever thread ran this method, not through Invoke.
            MessageBox.Show($"Could not save changes to Finance Credit Control options.{vbNewLine + vbNewLine}{ex.Message}", "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

#End Region


#Region "Enable / Disable Credit Control"

    Private Sub cbEnableCreditControl_CheckedChanged(sender As Object, e As EventArgs) Handles cbEnableCreditControl.CheckedChanged

        ' Disabling the panel greys out all the credit control action and override controls at
        ' once while the feature is off.
        pnCreditControl.Enabled = cbEnableCreditControl.Checked

    End Sub

#End Region


#Region "Enable / Disable Override Behaviour"

    Private Sub ddlCreditControlNoCredit_SelectedValueChanged(sender As Object, e As EventArgs) Handles ddlCreditControlNoCredit.SelectedValueChanged

        ' SelectedValue can be something other than an Integer, for example Nothing or a data row
        ' while the combo is being bound. The type check stops CInt from running on such values,
        ' and the override checkbox is left alone until a real id is selected.
        If IsComboBoxSelectedValueIntegerType(DirectCast(sender, ComboBox)) Then

            UpdateOverrideCheckbox(CInt(DirectCast(sender, ComboBox).SelectedValue), cbCreditControlNoCreditOverride)

        End If

    End Sub


    Private Sub ddlCreditControlInsufficientCredit_SelectedValueChanged(sender As Object, e As EventArgs) Handles ddlCreditControlInsufficientCredit.SelectedValueChanged

        If IsComboBoxSelectedValueIntegerType(DirectCast(sender, ComboBox)) Then

            UpdateOverrideCheckbox(CInt(DirectCast(sender, ComboBox).SelectedValue), cbCreditControlInsufficientCreditOverride)

        End If

    End Sub


    Private Sub ddlCreditControlOverduePayment_SelectedValueChanged(sender As Object, e As EventArgs) Handles ddlCreditControlOverduePayment.SelectedValueChanged

        If IsComboBoxSelectedValueIntegerType(DirectCast(sender, ComboBox)) Then

            UpdateOverrideCheckbox(CInt(DirectCast(sender, ComboBox).SelectedValue), cbCreditControlOverduePaymentOverride)

        End If

    End Sub


    Private Sub ddlCreditControlOnStop_SelectedValueChanged(sender As Object, e As EventArgs) Handles ddlCreditControlOnStop.SelectedValueChanged

        If IsComboBoxSelectedValueIntegerType(DirectCast(sender, ComboBox)) Then

            UpdateOverrideCheckbox(CInt(DirectCast(sender, ComboBox).SelectedValue), cbCreditControlOnStopOverride)

        End If

    End Sub


    Private Function IsComboBoxSelectedValueIntegerType(comboBox As ComboBox) As Boolean

        ' Uses a type test rather than a conversion, so a value such as the string "1" returns
        ' False and is ignored.
        Return TypeOf comboBox.SelectedValue Is Integer

    End Function


    Private Sub UpdateOverrideCheckbox(actionId As Integer, checkBox As CheckBox)

        ' For action ids 1 and 2 no override is allowed, so the checkbox is disabled and also
        ' cleared to keep a hidden True from being saved. For any other id it is only re-enabled,
        ' and its previous checked state is kept.
        If actionId = 1 Or actionId = 2 Then

            checkBox.Enabled = False
            checkBox.Checked = False

        Else

            checkBox.Enabled = True

        End If

    End Sub

#End Region


#Region "Save Settings - Has Data Changed"

    Private Function HasFinanceCreditControlDataChanged() As Boolean

        ' Or evaluates every comparison, and the combo SelectedValue objects are compared to the
        ' Integer snapshots through late binding. A single difference in any of the nine values
        ' makes the method return True.
        If _originalCreditControlEnabled <> _cbEnableCreditControl.Checked Or
            _originalCreditControlNoCreditActionId <> ddlCreditControlNoCredit.SelectedValue Or
            _originalCreditControlInsufficientActionId <> ddlCreditControlInsufficientCredit.SelectedValue Or
            _originalCreditControlOverdueActionId <> ddlCreditControlOverduePayment.SelectedValue Or
            _originalCreditControlOnStopActionId <> ddlCreditControlOnStop.SelectedValue Or
            _originalCreditControlNoCreditActionOverridable <> cbCreditControlNoCreditOverride.Checked Or
            _originalCreditControlInsufficientCreditActionOverridable <> cbCreditControlInsufficientCreditOverride.Checked Or
            _originalCreditControlOverdueActionOverridable <> cbCreditControlOverduePaymentOverride.Checked Or
            _originalCreditControlOnStopActionOverridable <> cbCreditControlOnStopOverride.Checked Then

            Return True

        Else '=> Credit Control data unchanged

            Return False

        End If 'Credit Control data changed

    End Function

#End Region

#End Region


End Class
