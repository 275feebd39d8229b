Imports System.Net.Mail
Imports IXTETOR.db
Imports IXTETOR.Customers
Imports IXTETOR.Customers.Types
Imports IXTETOR.Emails
Imports IXTETOR.Utilities.Shell
Imports IXTETOR.Payments
Imports IXTETOR.Utilities
Imports IXTETOR.Warehouses
Imports IXTETOR.Utilities.Common
Imports IXTETOR.Config
Imports IXTETOR.Config.Products
Imports Pelviria.Objects
Imports IXTETOR.LabelPrinters

Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

#Region " Class Data "

    'some data tables will be pre-populated with data - to avoid reloading each time the form is visited

#End Region


#Region " Page Load "

#Region "Original settings"
    'originals, will not be updated after tab navigation


    'Loyalty Points

    'Stock Margin Defaults

    'orders

    'Order Statuses

    'purchases

    'countries



#End Region
    ''' <summary>
    ''' Both settings are read in parallel on thread-pool threads, and the method waits for both
    ''' before touching any control. If it is awaited from the UI thread, execution resumes there,
    ''' so setting the checkboxes afterwards is done on the UI thread.
    ''' </summary>
    Private Async Function LoadSettingsGeneral() As Task
        'this uses the settings dao
        Await Task.WhenAll(New List(Of Task) From {Task.Run(Sub() _OriginalGeneralUpdatesEnabled = UpdatesEnabled), Task.Run(Sub() _OriginalGeneralTaskShedulerEnabled = IXTETOR.Config.SysSrvTaskSchedulerEnabled)})
        ' The stored values are captured before the checkboxes change. Any CheckedChanged handler
        ' that compares against them therefore sees the values loaded from storage, not a default
        ' False.
        cbGeneralUpdatesEnabled.Checked = _OriginalGeneralUpdatesEnabled
        cbCALDARIAEnableTaskScheduler.Checked = _OriginalGeneralTaskShedulerEnabled
    End Function

    ''' <summary>
    ''' Only edits to the API key run this check. Editing the host address or toggling the checkbox
    ''' does not re-evaluate it here.
    ''' </summary>
    Private Sub txtFinancePaymentSenseAPIKey_TextChanged(sender As Object, e As EventArgs) Handles txtFinancePaymentSenseAPIKey.TextChanged

        ' All three must hold: host address non-empty, API key non-empty and the service enabled.
        ' Whitespace-only text counts as non-empty. Example: host "x", key "" leaves terminal
        ' selection unchanged. This handler only ever sets the controls to enabled.
        If Not String.IsNullOrEmpty(txtFinancePaymentSenseHostAddress.Text) And Not String.IsNullOrEmpty(txtFinancePaymentSenseAPIKey.Text) And cbFinanceEnablePaymentSense.Checked = True Then
            lblPaymentSenseTerminalId.Enabled = True
            ddlPaymentSenseTerminalId.Enabled = True
            btnPaymentSenseRefresh.Enabled = True

        End If
    End Sub

#End Region

End Class
