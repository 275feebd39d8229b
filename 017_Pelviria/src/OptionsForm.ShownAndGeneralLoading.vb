Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports Pelviria.DocumentManagement

Partial Public Class OptionsForm
    Inherits Classes.DpiAwareForm

#Region "EPOS Settings"



#Region "EPOS / POS Variables"

    '######################### EPOS SETTINGS #################################
    '##################   this section contains the variables used to cache EPOS settings from
    '##################   the database and determine what has been changed here in the Pelviria Options
    '##################   window.
    '##########################################################################


    'HEADER

    'FOOTER

    'Notes

    'Center Align

#End Region
#End Region


#Region "Products"

#End Region


#Region "Orders"



#End Region


#Region "Customers"

#End Region

#Region "Credit Control"

    ' ReSharper disable MemberCanBePrivate.Global
    ' ReSharper disable UnusedAutoPropertyAccessor.Global

    ' ReSharper restore MemberCanBePrivate.Global
    ' ReSharper restore UnusedAutoPropertyAccessor.Global


#End Region


    ''' <summary>
    ''' Async Sub handler: the Finally block always restores the cursor, re-enables the tabs and
    ''' sets the flags, even when a load throws, and the exception still leaves this handler
    ''' afterwards.
    ''' </summary>
    Private Async Sub frmOptions_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Try

            ' The And keeps only that one bit of gClient; any nonzero result converts to True.
            If (Globals.gClient And 128) Then '128 is my debug mode
                Me.btnDumpImages.Visible = True
            End If

            Cursor = Cursors.WaitCursor
            ' Tabs stay disabled until every load has finished, so no control can be edited while
            ' its stored value is still arriving.
            tcMain.Enabled = False


            ' Each load starts running as soon as it is called and added here, so they all
            ' overlap; none waits for another.
            Dim tasks As New List(Of Task)

            tasks.Add(LoadSettingsSMTP())

            tasks.Add(LoadSettingsEPOS())
            tasks.Add(LoadSettingsEPOSReceiptAsync())

            tasks.Add(LoadSettingsProducts())
            tasks.Add(LoadsettingsPaymentTerms())
            tasks.Add(LoadsettingsPurchasing())

            tasks.Add(LoadsettingsOrders())

            tasks.Add(LoadSettingsOrderStatuses)
            tasks.Add(LoadSettingsOrderTypes)

            tasks.Add(LoadSettingsDefaultMargins())
            tasks.Add(LoadSettingsLoyaltyPoints())


            tasks.Add(LoadSettingsCustomersAsync())


            tasks.Add(LoadSettingsFinance())

            tasks.Add(LoadSettingsDocumentManagement())

            tasks.Add(LoadSettingsGeneral())

            'New
            ApplyUserPermissions()

            ' This runs before the loads complete, so the tab is selected while its controls may
            ' still be empty.
            tcMain.SelectedTab = tpProducts

            ' Waits for all loads even if some fail; Await then rethrows only the first failure.
            Await Task.WhenAll(tasks)

        Finally

            Cursor = Cursors.Default



            ' Set only once loading has ended, whether it succeeded or not.
            _Initialised = True
            tcMain.Enabled = True

            _formShown = True

        End Try

    End Sub

    Private Async Function LoadSettingsGeneral() As Task


        ' Task.Run puts the load on the thread pool, so it must not touch controls; after the
        ' Await this method resumes on the UI thread.
        Await Task.WhenAll(New List(Of Task) From {
                    Task.Run(AddressOf LoadSettingsSysInfoSettings)
                    })

        ' The stored field is read only after the load has finished, so it holds the loaded
        ' value.
        cbGeneralUpdatesEnabled.Checked = _OriginalGeneralUpdatesEnabled


        cbCALDARIAEnableTaskScheduler.Checked = _OriginalGeneralTaskShedulerEnabled

    End Function

    Private Async Function LoadSettingsDocumentManagement() As Task


        ' The load runs on a pool thread; the checkbox and textbox assignments below wait for it.
        Await Task.WhenAll(New List(Of Task) From {
                    Task.Run(AddressOf LoadSettingsDocuments)
                                          })

        ' Back on the UI thread here, so setting controls directly is allowed.
        cbDocumentManagementEnabled.Checked = _OriginalDocumentManagementEnabled
        txtDocumentPath.Text = _OriginalDocumentManagementRootPath

        cbDocumentEnableOutlook.Checked = _OriginalDocumentManagementEnableOutlook

    End Function

    ''' <summary>Reads the update and task scheduler settings into their original fields.</summary>
    Private Sub LoadSettingsSysInfoSettings()
        _OriginalGeneralUpdatesEnabled = IXTETOR.Config.UpdatesEnabled
        _OriginalGeneralTaskShedulerEnabled = IXTETOR.Config.SysSrvTaskSchedulerEnabled
    End Sub

    ''' <summary>Reads the document management settings CommitDocumentManagementData writes.</summary>
    Private Sub LoadSettingsDocuments()
        _OriginalDocumentManagementEnabled = IXTETOR.Config.DocumentManagementEnabled
        _OriginalDocumentManagementRootPath = _userSettings.DmsRootPath
        _OriginalDocumentManagementEnableOutlook = IXTETOR.Config.DocumentManagementOutlookEnabled
    End Sub

End Class
