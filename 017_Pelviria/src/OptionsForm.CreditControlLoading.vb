' Loads the Finance credit control settings into the options form. Ten loaders run concurrently on
' the thread pool and fill shared fields: the original enabled flag, the four action ids, the four
' override flags, and the list of available actions. Only after all of them finish are the
' checkbox and the four action dropdowns set from those fields. Any code reading these controls
' must wait until this method completes.
Imports IXTETOR.db
Imports TradeTheme = IXTETOR.db.TradeTheme

''' <summary>
''' Part 25: Settings - Finance - Credit Control
''' </summary>
Partial Public Class OptionsForm
    Inherits Pelviria.Classes.DpiAwareForm

    ''' <summary>
    ''' Loaders run in parallel, so each should write only its own fields; the await resumes on the
    ''' form's captured context before controls are touched.
    ''' </summary>
    Private Async Function LoadSettingsFinanceCreditControl() As Task

        ' If any loader throws, WhenAll rethrows after all finish and no controls below are set.
        Await Task.WhenAll({
            Task.Run(AddressOf LoadSetting_CreditControl_Enabled),
            Task.Run(AddressOf LoadConfig_CreditControlNoCreditAction),
            Task.Run(AddressOf LoadConfig_CreditControlInsufficientCreditAction),
            Task.Run(AddressOf LoadConfig_CreditControlOverduePaymentAction),
            Task.Run(AddressOf LoadConfig_CreditControlOnStopAction),
            Task.Run(AddressOf LoadSetting_CreditControlNoCreditActionOverride),
            Task.Run(AddressOf LoadSetting_CreditControlInsufficientCreditActionOverride),
            Task.Run(AddressOf LoadSetting_CreditControlOverdueActionOverride),
            Task.Run(AddressOf LoadSetting_CreditControlOnStopActionOverride),
            Task.Run(AddressOf LoadCreditControlActions)
            })

        ' Credit Control
        cbEnableCreditControl.Checked = _originalCreditControlEnabled

        ' SelectedValue is assigned last because it is matched against the Id column named by
        ' ValueMember. Each dropdown calls ToDataTable separately rather than sharing one result.
        ddlCreditControlNoCredit.DataSource = _creditControlActions.ToDataTable()
        ddlCreditControlNoCredit.ValueMember = "Id"
        ddlCreditControlNoCredit.DisplayMember = "Description"
        ddlCreditControlNoCredit.SelectedValue = _originalCreditControlNoCreditActionId

        ddlCreditControlInsufficientCredit.DataSource = _creditControlActions.ToDataTable()
        ddlCreditControlInsufficientCredit.ValueMember = "Id"
        ddlCreditControlInsufficientCredit.DisplayMember = "Description"
        ddlCreditControlInsufficientCredit.SelectedValue = _originalCreditControlInsufficientActionId

        ddlCreditControlOverduePayment.DataSource = _creditControlActions.ToDataTable()
        ddlCreditControlOverduePayment.ValueMember = "Id"
        ddlCreditControlOverduePayment.DisplayMember = "Description"
        ddlCreditControlOverduePayment.SelectedValue = _originalCreditControlOverdueActionId

        ddlCreditControlOnStop.DataSource = _creditControlActions.ToDataTable()
        ddlCreditControlOnStop.ValueMember = "Id"
        ddlCreditControlOnStop.DisplayMember = "Description"
        ddlCreditControlOnStop.SelectedValue = _originalCreditControlOnStopActionId

        ' Each override checkbox mirrors whether the matching action may be overridden.
        cbCreditControlNoCreditOverride.Checked = _originalCreditControlNoCreditActionOverridable
        cbCreditControlInsufficientCreditOverride.Checked = _originalCreditControlInsufficientCreditActionOverridable
        cbCreditControlOverduePaymentOverride.Checked = _originalCreditControlOverdueActionOverridable
        cbCreditControlOnStopOverride.Checked = _originalCreditControlOnStopActionOverridable

    End Function

    ''' <summary>
    ''' Integer-backed margin column kinds, with 0 reserved for unknown.
    ''' </summary>
    Private Enum DefaultMarginColumnTypes As Integer
        dmctUnknown = 0
        dmctTradeMargin = 1
        dmctRetailMargin = 2
        dcmtTradeMarkup = 3
        dcmtRetailMarkup = 4
    End Enum

End Class
