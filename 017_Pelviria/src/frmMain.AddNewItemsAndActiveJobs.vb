' Partial main form that handles the menu commands for adding purchases, orders, suppliers,
' customers and products, runs the startup sequence when the window is first shown, and fills the
' active jobs list. The add commands share global "present" flags: the first record of a kind goes
' through a numbering dialog before its editor opens. Startup gets a connection, initialises the
' server, logs in, and only then starts the update check and sizes the jobs list column. The
' active jobs list records its widest measured row in _longestActiveJobsListString, which
' SnapActiveJobsListColumnWidthToClient is called after.
Imports Unity

Partial Public Class frmMain
    Inherits Classes.DpiAwareForm
    Implements MessageBus.IMessageBusSubscriber

#Region "Event Handling"

    ''' <summary>
    ''' Saves the window's location, size, state and sidebar width to user settings on close, and
    ''' marks that these settings have been saved at least once.
    ''' </summary>
    Private Sub frmMain_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        My.Settings.frmMainWindowLocation = Me.Location
        My.Settings.frmMainWindowSize = Me.Size
        My.Settings.frmMainWindowSettingsSavedForFirstTime = True
        My.Settings.frmMainWindowState = Me.WindowState

        My.Settings.frmMainSideBarWidth = pnSideBar.Width

    End Sub

    ''' <summary>
    ''' While no purchase exists yet, the numbering dialog must return OK before the flag is set and
    ''' a new purchase form opens. Cancelling disposes the dialog and opens nothing. Once the flag
    ''' is true, the purchase form opens directly as a modeless window owned by gMainForm.
    ''' </summary>
    Private Sub AddNewPurchaseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddNewPurchaseToolStripMenuItem.Click
        If Not gPurchasesPresent Then

            Dim frmChangePurchaseNumberIstance As New frmChangePurchaseNumber
            frmChangePurchaseNumberIstance.CreateReason = frmChangePurchaseNumber.CreateReasons.fcrFirst
            If frmChangePurchaseNumberIstance.ShowDialog = DialogResult.OK Then
                ' The dialog is disposed on both branches, so no numbering dialog outlives this
                ' handler.
                frmChangePurchaseNumberIstance.Dispose()
                gPurchasesPresent = True 'flag that now stock are present at least once in DB
                Dim formInstance As New PurchaseForm
                formInstance.Reason = FormCreateReasons.fcrNew
                formInstance.Owner = gMainForm
                formInstance.Show()
            Else
                frmChangePurchaseNumberIstance.Dispose()
            End If
        Else
            Dim formInstance As New PurchaseForm
            formInstance.Reason = FormCreateReasons.fcrNew
            formInstance.Owner = gMainForm
            formInstance.Show()
        End If
    End Sub

    ''' <summary>
    ''' Same first-time gate as purchases, but for orders. Here the order form takes its reason
    ''' through FormCreateReason rather than Reason.
    ''' </summary>
    Private Sub AddNewOrderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddNewOrderToolStripMenuItem.Click
        If Not gOrdersPresent Then

            Dim frmChangeOrderQuoteNumberIstance As New frmChangeOrderQuoteNumber
            frmChangeOrderQuoteNumberIstance.CreateReason = frmChangeOrderQuoteNumber.CreateReasons.fcrFirst
            If frmChangeOrderQuoteNumberIstance.ShowDialog = DialogResult.OK Then
                frmChangeOrderQuoteNumberIstance.Dispose()
                gOrdersPresent = True 'flag that now stock are present at least once in DB
                Dim formInstance As New OrderForm
                formInstance.FormCreateReason = FormCreateReasons.fcrNew
                formInstance.Owner = gMainForm
                formInstance.Show()
            Else
                frmChangeOrderQuoteNumberIstance.Dispose()
            End If
        Else
            Dim formInstance As New OrderForm
            formInstance.FormCreateReason = FormCreateReasons.fcrNew
            formInstance.Owner = gMainForm
            formInstance.Show()
        End If
    End Sub

    ''' <summary>
    ''' The supplier dialog's result is ignored, so an open suppliers list is repopulated after both
    ''' OK and Cancel.
    ''' </summary>
    Private Sub AddToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles AddToolStripMenuItem2.Click
        Dim frmSupplierDetailsIstance As New frmSupplierDetails
        frmSupplierDetailsIstance.reason = frmSupplierDetails.FormCreateReason.rsnNew
        frmSupplierDetailsIstance.ShowDialog()
        frmSupplierDetailsIstance.Dispose()
        If SuppliersForm IsNot Nothing Then
            SuppliersForm.PopulateListView()
        End If
    End Sub

    ''' <summary>
    ''' Unlike purchases and orders, the first-customer numbering dialog's result is not checked.
    ''' The customer form opens whatever the dialog returned.
    ''' </summary>
    Private Sub AddToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles AddToolStripMenuItem1.Click

        If Not gCustomersPresent Then

            Dim frmChangeCustomerNumbIstance As New frmChangeCustomerNumber
            frmChangeCustomerNumbIstance.CreateReason = frmChangeCustomerNumber.CreateReasons.fcrFirst
            frmChangeCustomerNumbIstance.ShowDialog()
            frmChangeCustomerNumbIstance.Dispose()

        End If

        Dim formInstance As New Pelviria.Customers.CustomerDetailsForm
        formInstance.Owner = Me
        formInstance.Reason = FormCreateReasons.fcrNew

        ' Cancel leaves the present flag and the open customer list unchanged. Any other result
        ' counts as a saved customer.
        If formInstance.ShowDialog = DialogResult.Cancel Then
            formInstance.Dispose()
            Exit Sub
        End If
        formInstance.Dispose()

        ' The flag is set only after a non-cancelled customer form, so a cancelled first attempt
        ' shows the numbering dialog again next time.
        gCustomersPresent = True 'flag that now customers are present at least once in DB
        If CustomerForm IsNot Nothing Then
            CustomerForm.ResetListView()
        End If
    End Sub

    ''' <summary>
    ''' Steps run in order: permission check, prerequisite lookup data, first-product numbering,
    ''' then the product editor. An exception from any step is reported in one error message box.
    ''' </summary>
    Private Sub AddNewProductToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddNewProductToolStripMenuItem.Click

        Try


            If Not IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_STOCK_EDIT") Then

                MessageBox.Show("You do not have permission to edit products." & vbCrLf & vbCrLf, "No Permission", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            Else

                ' These two counts are kept for the test and the helper flags, while categories
                ' and subcategories are counted again for each use.
                Dim manufacturersCount As Integer = IXTETOR.Manufacturers.Count(Nothing)
                Dim suppliersCount As Integer = IXTETOR.Suppliers.Count(Nothing)

                ' If any of the four lookup tables is empty, only the helper opens, never the
                ' product editor. For example, 2 manufacturers, 0 suppliers and existing
                ' categories and subcategories give ManufacturersEntered True and SuppliersEntered
                ' False.
                If IXTETOR.Products.Categories.Count(Nothing) = 0 OrElse _
                    manufacturersCount = 0 OrElse _
                    IXTETOR.Products.Categories.Subcategories.Count(Nothing) = 0 OrElse _
                    suppliersCount = 0 Then


                    Dim newFirstTimeHelper As New frmFirstTimeUserHelper
                    newFirstTimeHelper.ManufacturersEntered = (manufacturersCount > 0)
                    newFirstTimeHelper.SuppliersEntered = (suppliersCount > 0)
                    newFirstTimeHelper.ProductCategoriesEntered = (IXTETOR.Products.Categories.Count(Nothing) > 0)
                    newFirstTimeHelper.ProductSubCategoriesEntered = (IXTETOR.Products.Categories.Subcategories.Count(Nothing) > 0)
                    newFirstTimeHelper.FormCreateReason = frmFirstTimeUserHelper.FormCreateReasons.fcrAddProducts
                    newFirstTimeHelper.ShowDialog()
                    newFirstTimeHelper.Dispose()

                Else

                    ' For the first product, the SKU numbering dialog must return OK before the
                    ' flag is set and the editor opens.
                    If Not gProductsPresent Then

                        Dim frmChangeSKUNumberIstance As New frmChangeSKUNumber
                        frmChangeSKUNumberIstance.CreateReason = frmChangeSKUNumber.CreateReasons.fcrFirst
                        If frmChangeSKUNumberIstance.ShowDialog = DialogResult.OK Then
                            frmChangeSKUNumberIstance.Dispose()
                            gProductsPresent = True 'flag that now stock are present at least once in DB
                            ' Opens the product editor in new mode with id 0, owned by this form.
                            ' The remaining arguments are passed exactly as on the other branch.
                            frmStock.ShowProductEditForm(0,
                                                         Globals.FormCreateReasons.fcrNew,
                                                         False,
                                                         0, 0,
                                                         Me, False, False)
                        Else
                            frmChangeSKUNumberIstance.Dispose()
                        End If
                    Else
                        frmStock.ShowProductEditForm(0,
                                                     Globals.FormCreateReasons.fcrNew, False, 0, 0,
                                                     Me, False, False)
                    End If


                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Error creating new product." & vbCrLf & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

#End Region

    Private Sub TraceLogViewerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TraceLogViewerToolStripMenuItem.Click

        ' Resolves the view factory from the IoC container and creates the trace log viewer with
        ' this window's handle as an Int32. The viewer is shown modelessly.
        Dim logViewer As System.Windows.Window = CType(CType(Pro.WPF.IoC.Container.Resolve(Of  _
            Pro.WPF.Views.ViewFactory.IViewFactory)(), Pro.WPF.Views.ViewFactory.IViewFactory).CreateTraceLogViewerView(CType(Me.Handle, Int32)), System.Windows.Window)
        logViewer.Show()


    End Sub

#Region " Active Jobs list items classes "

    ''' <summary>
    ''' a mutlty-line capable, non flickering, listview (needed to accurately display word wrapped text)
    ''' http://www.vbforums.com/showthread.php?101719-Listview-Multi-line-Text-in-Rows-(Without-Banding)
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ListviewNoFlicker
        Inherits ListView

        ''' <summary>
        ''' Double buffering draws into an off-screen buffer first, which avoids flicker when
        ''' word-wrapped rows repaint.
        ''' </summary>
        Public Sub New()
            Me.DoubleBuffered = True
        End Sub
    End Class

    ''' <summary>
    ''' Express a listview item
    ''' </summary>
    ''' <remarks></remarks>
    Private Class ActiveJobsListItem
        ''' <summary>
        ''' Stored in each row's Tag so the row carries its job's id and type. Only the type
        ''' "PURCHASE" is styled differently.
        ''' </summary>
        Public ItemNo As Integer = 0
        Public ItemType As String
    End Class
#End Region

    ''' <summary>
    ''' The order matters: installation data and scaling come first, then the connection, and server
    ''' initialisation and ServerGuid only when a connection exists. Login is attempted only with a
    ''' connection. The update check and column sizing run only after login succeeds or is skipped.
    ''' </summary>
    Private Async Sub frmMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            Me.Cursor = Cursors.WaitCursor
            RegisterInstallationData()
            IXTETOR.Environmentals.MainForm = Me
            SetScreenScaling()
            ProcessArgs()
            ' GetConnection can return Nothing. The server setup and login are then skipped, and
            ' the connection manager is offered further down.
            gCurrentConnection = GetConnection()
            If gCurrentConnection IsNot Nothing Then
                InitialiseServerConnection(gCurrentConnection)
                IXTETOR.Config.ServerGuid = gCurrentConnection.Guid
            End If
            IXTETOR.Performance.CreateStopwatch("Main")
            IXTETOR.Performance.AddEvent("Main", "Populate menu")
            PopulateRenvaTraMenu()
            Me.BringToFront()
            timPoleDisplayWelcomeDelay.Enabled = True
            IXTETOR.Performance.AddEvent("Main", "Showing login")
            If gCurrentConnection IsNot Nothing Then
                IXTETOR.Performance.AddEvent("Main", "Checking gCurrentConnection")
                ' A failed login exits here. The Finally block still restores the cursor and lists
                ' the timing events.
                If Not Await Login() Then
                    Exit Sub
                End If
            End If
            IXTETOR.Performance.AddEvent("Main", "Logged in")
            bgwUpdateCheck.RunWorkerAsync()
            SnapActiveJobsListColumnWidthToClient()
            If gCurrentConnection Is Nothing Then
                ' If the connection picker was cancelled, startup stops without showing the
                ' connection manager.
                If _connectionPickerCancelled Then
                    Exit Sub
                End If
                Dim connectionManager As System.Windows.Window = CType(Pro.WPF.IoC.Container.Resolve(Of  _
                    Pro.WPF.Views.ViewFactory.IViewFactory)().CreateConnectionManagerView(Nothing, CType(Me.Handle, Int32)), System.Windows.Window)
                connectionManager.ShowDialog()
                ' The menu is rebuilt after the modal connection manager closes.
                PopulateRenvaTraMenu()
            End If
            ' The VAT menus are hidden only when connected and not VAT registered. Without a
            ' connection they stay visible.
            If gCurrentConnection IsNot Nothing AndAlso Not IXTETOR.Config.Finance.IsVATRegistered Then
                VatReturnsMenuSeparator.Visible = False
                VATReturnsToolStripMenuItem.Visible = False
                VATAdjustmentToolStripMenuItem.Visible = False
            End If
            Console.WriteLine(IXTETOR.Performance.ListEvents("Main"))
            DoStartupFeedback()
        Finally
            Me.Cursor = Cursors.Default
            Me.UseWaitCursor = False
            ' Runs even on early exit, writing each recorded timing event on its own console line.
            For Each performanceEvent As Object In IXTETOR.Performance.ListEvents("Main")
                Console.WriteLine(performanceEvent)
            Next
        End Try
    End Sub

#Region " Tax system Localisation"

    ''' <summary>
    ''' Localises tax related controls and menus
    ''' </summary>
    ''' <remarks></remarks>
    Private Async Function DoTaxLocalisationAsync() As Task
        ' The tax name is read on a thread-pool thread, and the assignment happens before the
        ' await completes. The menu's current text is the format template, so its placeholder
        ' becomes the tax name. A second call finds no placeholder left and changes nothing.
        Dim taxName As String = String.Empty
        Await Task.Run(Sub() taxName = IXTETOR.Config.Finance.RegionCurrencyTaxName)
        VATSettingsToolStripMenuItem.Text = String.Format(VATSettingsToolStripMenuItem.Text, taxName)
    End Function

#End Region

    ''' <summary>
    ''' Fetches the server version off the UI thread and compares it with the client version using
    ''' the current UI culture's resources. When they are incompatible, it builds a message, shows
    ''' the warning modally, then closes this form.
    ''' </summary>
    Private Async Function DoVersionCompatibilityChecksAsync() As Task
        Dim serverVersion As String = Nothing
        Await Task.Run(Sub() serverVersion = IXTETOR.VersionControl.GetServerVersion(Nothing))

        Dim clientVersion As String = GetClientVersionString()
        Dim resourceSet As System.Resources.ResourceSet = My.Resources.ResourceManager.GetResourceSet(System.Globalization.CultureInfo.CurrentUICulture, True, True)

        If Not IXTETOR.VersionControl.IsCompatible(clientVersion, serverVersion, resourceSet) Then
            Dim compatibleVersion As String = IXTETOR.VersionControl.GetCompatibleVersion(serverVersion, resourceSet)
            Dim message As String = String.Empty
            ' In Visual Basic, a String compared = Nothing is also true for an empty string. An
            ' empty local result therefore also falls back to asking the server for a compatible
            ' version.
            If compatibleVersion = Nothing Then
                compatibleVersion = IXTETOR.VersionControl.GetCompatibleVersionFromServer(serverVersion, Nothing)
                message = "You are currently running Pelviria Pro V" & clientVersion & vbCrLf & vbCrLf
                message = message & "The Pelviria Server you are trying to connect to supports Pelviria Pro V" & compatibleVersion & vbCrLf & vbCrLf
                message = message & "You will need to upgrade Pelviria Pro to version V" & compatibleVersion & " to connect to this server."
            Else
                message = "You are currently running Pelviria Pro V" & clientVersion & vbCrLf & vbCrLf
                message = message & "The Pelviria Server you are trying to connect to supports Pelviria Pro V" & compatibleVersion & vbCrLf & vbCrLf
                ' This branch suggests either using the matching client or upgrading the server,
                ' while the other branch only suggests upgrading the client.
                message = message & "Either connect to the server with Pelviria Pro V" & compatibleVersion & " or upgrade the Pelviria Server to version V" & clientVersion
            End If
            Dim warningForm As New frmAppCompatibilityWarning
            warningForm.MessageText = message
            warningForm.ShowDialog()
            warningForm.Dispose()
            Me.Close()
        End If
    End Function

#Region " Populate Active Jobs List "
    ''' <summary>
    ''' Populates the active jobs list
    ''' </summary>
    ''' <remarks></remarks>
    Public Async Function PopulateActiveJobsListAsync() As Task
        ' Clears the list, fetches the user's active jobs on a background thread, and adds one
        ' styled row per job. It tracks the widest row text, then snaps the column width. Any
        ' exception is logged, and the list keeps whatever rows were added before it.
        Try
            lvActiveJobs.Items.Clear()
            lvActiveJobs.ShowItemToolTips = True

            Dim activeJobs As List(Of IXTETOR.Orders.ActiveJobData) = Nothing
            ' If the call leaves activeJobs as Nothing, the loop throws and the Catch logs it,
            ' leaving the list empty.
            Await Task.Run(Sub() activeJobs = IXTETOR.Orders.ActiveJobsList(gCurrentUser.PelviriaUserId, Nothing))

            For Each job As IXTETOR.Orders.ActiveJobData In activeJobs
                Dim listItem As New ListViewItem
                listItem.Font = lvActiveJobs.Font

                Dim jobItem As New ActiveJobsListItem
                jobItem.ItemNo = job.ItemId
                jobItem.ItemType = job.ItemType

                ' The text is padded with one leading space, and the tooltip repeats that padded
                ' text.
                listItem.Text = " " & job.Description
                listItem.ToolTipText = listItem.Text
                listItem.Tag = jobItem
                ' Setting this to False lets subitems keep their own style instead of inheriting
                ' the row's.
                listItem.UseItemStyleForSubItems = False

                ' Purchases get one colour and image index 1. Every other type gets another colour
                ' and image index 0.
                If jobItem.ItemType = "PURCHASE" Then
                    listItem.ForeColor = Color.FromArgb(0, 120, 0)
                    listItem.ImageIndex = 1
                Else
                    listItem.ForeColor = Color.FromArgb(0, 120, 210)
                    listItem.ImageIndex = 0
                End If

                lvActiveJobs.Items.Add(listItem)

                ' The width is measured with a fixed Segoe UI 9 font rather than the list's font,
                ' using a new Graphics object for each row.
                Using measureFont As New Font("Segoe UI", 9)
                    Using g As Graphics = Me.CreateGraphics()
                        Dim textSize As SizeF = g.MeasureString(listItem.Text, measureFont)
                        ' The field is never reset here, so it only grows across calls. For
                        ' example, a first width of 140.6 stores CInt 141, and a later 140.8 is
                        ' not greater than 141, so 141 stays.
                        If textSize.Width > _longestActiveJobsListString Then
                            _longestActiveJobsListString = CInt(textSize.Width)
                        End If
                    End Using
                End Using
            Next

            SnapActiveJobsListColumnWidthToClient()
        Catch ex As Exception
            Pro.WPF.ViewModels.Debugging.Tracer.LogException(ex)
        End Try
    End Function

#End Region


#Region " Login and Server Connection "

    ''' <summary>
    ''' Runs the same login as startup. Its result is ignored.
    ''' </summary>
    Private Async Sub LoginToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LoginToolStripMenuItem.Click
        Await Login()
    End Sub

#End Region

End Class
