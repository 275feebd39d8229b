' Main application window: it sets up its position, scaling, message bus subscriptions, title and
' status bar, picks a server connection, and opens the child windows behind the side-bar buttons.
' Messages asking for a view to be launched are routed to a shared ViewLauncher, and job
' assignment changes come back to this form. GetConnection runs server discovery if needed, then
' either takes the only active connection or asks the user to pick one, and passes the choice
' through DoServerConnectivityTests. ProcessArgs sets the sandbox flags that InitialiseTitle
' reads, so it must run first for the "(SANDBOX)" suffix to appear. Each main button opens one
' instance of its child form, owned by this form, and brings it back to the front while it has not
' been disposed.
Imports System.Timers
Imports Pelviria.MessageBus
Imports System.Threading
Imports Pelviria.POS
Imports IXTETOR
Imports IXTETOR.Users
Imports System.Environment
Imports IXTETOR.db
Imports Pelviria.Pro.WPF.Views.Connections
Imports Pelviria.Pro.WPF
Imports Pelviria.Pro.WPF.Connections
Imports Pelviria.Pro.WPF.Classes.TelerikCustom
Imports Pelviria.Environment
Imports Pelviria.WPF.Framework.Views
Imports Pelviria.Classes
Imports Unity

Partial Public Class frmMain
    Inherits DpiAwareForm
    Implements IMessageBusSubscriber

#Region "Initialisation"


    ''' <summary>
    ''' The global main-form reference is assigned before anything else runs.
    ''' </summary>
    Public Sub New()
        gMainForm = Me
        ' Manual start position keeps Windows from moving the form away from the top-left of the
        ' primary screen's working area.
        Location = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Location
        StartPosition = FormStartPosition.Manual

        ' Runs before InitializeComponent and uses the saved window location.
        ForceInitialDpiChange(My.Settings.frmMainWindowLocation)
        InitializeComponent()

    End Sub


    ''' <summary>
    ''' Called prior to the Load event occuring and prior to the form being displayed
    ''' The Size and WindowState have been set by this point along with the DPI
    ''' </summary>
    ''' <remarks>Use this to set the form location, if not being sized to nearest DPI we could set it here too.</remarks>
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' The form closes with a message on a Windows Server remote desktop session unless the
        ' machine name contains a given fragment. Loading then continues below.
        Dim sysEnv As New SystemEnvironment(Nothing)
        If sysEnv.IsRemoteDesktop() And sysEnv.IsWindowsServer() Then
            If Not (System.Environment.MachineName.ToLower.Contains("easifycloud")) Then
                MessageBox.Show("Pelviria Pro is not supported in a Terminal Services or RDS Environment.")
                Close()
            End If
        End If
        ' Restores saved size, location and state before the form is shown.
        RestoreWindowPosition()

        Dim m As New Mutex(False, "PelviriaPro")

        'screw ups with click events for icons in list, very minor, so beginning to use a more 
        'formal messaging structure instead.
        _viewLauncher = New ViewLauncher()

        ' Every view-launch message goes to the same ViewLauncher instance. Only job assignment
        ' changes are handled by this form, through IMessageBusSubscriber.
        _messageBus = IoC.Container.Resolve(Of IMessageBus)()
        _messageBus.Subscribe("ViewLaunchProductDetailsMessage", _viewLauncher)
        _messageBus.Subscribe("ViewLaunchOrderDetailsMessage", _viewLauncher)
        _messageBus.Subscribe("ViewLaunchSupplierDetailsMessage", _viewLauncher)
        _messageBus.Subscribe("ViewLaunchCustomerDetailsMessage", _viewLauncher)
        _messageBus.Subscribe("ViewLaunchPurchaseDetailsMessage", _viewLauncher)
        _messageBus.Subscribe("ViewLaunchProductsWindowMessage", _viewLauncher)
        _messageBus.Subscribe("ViewProductDetailsClosedMessage", _viewLauncher)

        _messageBus.Subscribe("JobAssignmentsChangedMessage", Me)

        '17/5/11 Improve look after conversion
        MenuStrip1.CanOverflow = True

        ' Image lists are only defaulted when nothing has been assigned yet, so a list set earlier
        ' is kept.
        If (_activeJobsImageList Is Nothing) Then
            _activeJobsImageList = ilActiveJobsList16
        End If

        If (_mainButtonsImageList Is Nothing) Then
            _mainButtonsImageList = ButtonImageList24
        End If

        lvActiveJobs.SmallImageList = _activeJobsImageList

        TelerikInit.Init()

        ' Cleared last, once the image lists and Telerik setup are in place.
        _initialisingLayout = False

    End Sub


    ''' <summary>
    ''' Disposes the pole display if one was created. Any error is ignored so that closing goes
    ''' ahead regardless.
    ''' </summary>
    Private Sub frmMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            If gPole IsNot Nothing Then gPole.DisposeOf()
        Catch ex As Exception
            ' do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Ctrl+S resizes to 1024x768 scaled by gScreenScaling, so a scaling of 1.5 gives 1536x1152.
    ''' Ctrl+D sets the client area to 1278 wide and 720 high, less the status bar height and 9. A
    ''' 22-pixel status bar gives 689.
    ''' </summary>
    Private Sub frmMain_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        ' --- RESETTING FORM SIZE ---
        If e.Control Then
            If e.KeyCode = Keys.S Then
                Width = CInt(1024 * gScreenScaling)
                Height = CInt(768 * gScreenScaling)
            End If
            If e.KeyCode = Keys.D Then
                Dim clientWidth As Integer = 1278
                Dim clientHeight As Integer = 720 - StatusBar1.Height - 9
                ClientSize = New Size(clientWidth, clientHeight)
            End If
        End If

        ' Each Ctrl keystroke adds its character to a running sequence, compared without regard to
        ' case. A full match toggles two hidden menu items, but only for users granted
        ' ALLOW_USER_DEBUG.
        If e.Control Then
            _MagicWordSoFar += Chr(e.KeyValue)
            If _MagicWordSoFar.ToLower = _MagicWord.ToLower AndAlso Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_USER_DEBUG") Then
                AndSosMyWifeToolStripMenuItem.Visible = Not AndSosMyWifeToolStripMenuItem.Visible
                TraceLogViewerToolStripMenuItem.Visible = Not TraceLogViewerToolStripMenuItem.Visible
            End If
            ' The sequence is cleared as soon as it stops being a prefix of the word. With the
            ' word "abc", the keys a, b, x build "abx" and reset to empty.
            If _MagicWord.ToLower.IndexOf(_MagicWordSoFar.ToLower) <> 0 Then _MagicWordSoFar = String.Empty
        End If
    End Sub


    ''' <summary>
    ''' Reads gCurrentConnection, so a connection must already be set.
    ''' </summary>
    Private Sub InitialiseTitle()
        ' Suffixes are appended in a fixed order, giving "Pelviria - Name (Description) (DEMO)
        ' (SANDBOX)" when both flags are set.
        Text = "Pelviria - " & gCurrentConnection.CompanyName & " (" & gCurrentConnection.CompanyDescription & ")"

        If gIsDemoMode Then
            Text = Text & " (DEMO)"
        End If
        If IXTETOR.Config.Sandbox Then
            Text = Text & " (SANDBOX)"
        End If

    End Sub

    ''' <summary>
    ''' The scaling is the ratio of the actual horizontal DPI to DesignTimeDpi. A DPI twice the
    ''' design value gives 2.
    ''' </summary>
    Private Sub SetScreenScaling()
        Using g As System.Drawing.Graphics = Me.CreateGraphics()
            gScreenScaling = (g.DpiX / DesignTimeDpi)
        End Using
    End Sub

    ''' <summary>
    ''' Gets the saved position and size from the user settings
    ''' </summary>
    ''' <remarks>
    ''' If the settings have not yet been saved (setting frmMainWindowSettingsSavedForFirstTime = false)
    ''' then do not restore the size as we will get the default size set by the designer.
    ''' </remarks>
    Public Sub RestoreWindowPosition()
        ' Size, location and state are only restored once settings have been saved. Before that,
        ' the designer's defaults stand.
        If My.Settings.frmMainWindowSettingsSavedForFirstTime Then
            Call New WinFormsWindowSizer().Restore(Me, My.Settings.frmMainWindowSize, My.Settings.frmMainWindowLocation, My.Settings.frmMainWindowState)
        End If

        ' The side-bar width is restored every time, whether or not the window settings exist.
        pnSideBar.Width = My.Settings.frmMainSideBarWidth

    End Sub

    ''' <summary>
    ''' Creates the global pole display that FormClosed disposes, and shows its welcome text.
    ''' </summary>
    Private Sub InitialisePoleDisplay()
        gPole = New PoleDisplay()
        gPole.DisplayWelcome()
    End Sub


    ''' <summary>
    ''' Builds "Major.Minor" and appends the build number only when it is non-zero. Version 3.2.0
    ''' gives "3.2" and 3.2.5 gives "3.2.5".
    ''' </summary>
    Private Function GetClientVersionString() As String
        GetClientVersionString = My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString

        If My.Application.Info.Version.Build.ToString <> "0" Then
            GetClientVersionString &= "." & My.Application.Info.Version.Build.ToString
        End If

    End Function

    ''' <summary>
    ''' Returns Nothing when no server is available, the picker is cancelled, or the connectivity
    ''' tests fail. Callers must handle that case.
    ''' </summary>
    Private Function GetConnection() As Connection
        Dim conns As New Pro.WPF.Connections.Connections

        ' Discovery runs when there are no connections or none of them is active. The check is
        ' repeated afterwards because discovery may have added some.
        If conns.ActiveConnectionsCount() = 0 Or conns.Count = 0 Then
            'look for online servers on first run
            Dim discovery As New RemoteDiscoveryView(conns)
            discovery.ShowDialog()
        End If

        If conns.ActiveConnectionsCount() = 0 Or conns.Count = 0 Then
            MessageBox.Show("No Pelviria Servers were found.

You will need to ensure that you have a valid Pelviria Cloud Server subscription or an active free trial in place.

When you click OK the Pelviria Connection Manager will be launched to help you connect to an Pelviria Server.",
             "No Pelviria Servers Found",
             MessageBoxButtons.OK,
             MessageBoxIcon.Information)

            GetConnection = Nothing
            Return Nothing
        End If

        Dim chosenConnection As Connection = Nothing

        ' With exactly one active connection, the global server URI is set from it and the picker
        ' is skipped.
        If conns.ActiveConnectionsCount() = 1 Then
            'only one active server, so no need to show connection picker

            'FirstActiveConnectionUri checks for the active connection
            'as opposed to just taking the first record in the collection.
            RenvaTraConnector.RenvaTraUri = conns.FirstActiveConnectionUri

            chosenConnection = conns.FirstActiveConnection

            If Not DoServerConnectivityTests(chosenConnection, conns) Then
                GetConnection = Nothing
                Return Nothing
            Else
                GetConnection = chosenConnection
                Return chosenConnection
            End If

        Else
            'let the user pick the connection
            Dim picker As New Views.Connections.ConnectionPicker(gCurrentUser, conns)
            Helpers.CurrentScreen(picker)

            If picker.ShowDialog Then
                chosenConnection = picker.SelectedConnection
            Else
                _connectionPickerCancelled = True
            End If

            If chosenConnection Is Nothing OrElse Not DoServerConnectivityTests(chosenConnection, conns) Then
                GetConnection = Nothing
                Return Nothing
            Else
                GetConnection = chosenConnection
                Return chosenConnection
            End If
        End If

    End Function


    ''' <summary>
    ''' Returns True when local and remote connectivity succeed. Otherwise it shows an explanatory
    ''' message and returns False. The cursor shows as busy meanwhile and is restored in Finally on
    ''' every path.
    ''' </summary>
    Private Function DoServerConnectivityTests(ByVal ChosenConnection As Connection, ByVal Conns As Pro.WPF.Connections.Connections)
        Try
            Cursor = Cursors.WaitCursor

            If ChosenConnection.TestLocalAndRemoteConnectivity() Then
                Return True
            End If

            If Not ChosenConnection.TestLocalAndRemoteConnectivity() Then

                MessageBox.Show("Pelviria server not reachable or not responding.

Your Pelviria Server could not be reached, please make sure you are connected to a network.

Also check that your Pelviria Server is running and accessible.

When you click OK the Pelviria Connection Manager will be launched to help you connect to your Pelviria Server.",
                "No Pelviria Servers Found",
                MessageBoxButtons.OK,
                MessageBoxIcon.Information)

                DoServerConnectivityTests = False
            Else
                DoServerConnectivityTests = True
            End If

        Finally
            Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' The version is formatted the same way as in GetClientVersionString, then followed by the
    ''' server name, for example "Version 3.2.5 (SERVER1)".
    ''' </summary>
    Private Sub UpdateStatusBar(ByVal Conn As Connection)
        sbpVersion.Text = "Version " & My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString

        If My.Application.Info.Version.Build.ToString <> "0" Then
            sbpVersion.Text &= "." & My.Application.Info.Version.Build.ToString
        End If

        sbpVersion.Text &= " (" & Conn.OriginalServerName & ")"

        sbpDate.Text = FormatDateTime(Now.Date, DateFormat.LongDate)
    End Sub

    ''' <summary>
    ''' Both sandbox flags are reset to False first, so only an explicit SANDBOX argument, in any
    ''' case, turns them on. The executable path that GetCommandLineArgs returns first is tested
    ''' too, like any other argument.
    ''' </summary>
    Private Sub ProcessArgs()
        Const sandBox As String = "SANDBOX"
        IXTETOR.Config.Sandbox = False
        Hmrc.Config.Sandbox = False

        For Each arg In GetCommandLineArgs()
            Select Case arg.ToUpper()
                Case sandBox
                    IXTETOR.Config.Sandbox = True
                    Hmrc.Config.Sandbox = True
            End Select
        Next
    End Sub

#End Region

    ''' <summary>
    ''' The busy cursor is restored in Finally even when opening the form throws, and the exception
    ''' is rethrown unchanged.
    ''' </summary>
    Private Sub btnCustomers_ButtonClick() Handles btnCustomers.ButtonClick
        Try
            Cursor = Cursors.WaitCursor
            ShowCustomersForm()
        Catch
            Throw
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' An existing customers window is reused until it is disposed. UseWaitCursor is only set on a
    ''' newly created form.
    ''' </summary>
    Private Sub ShowCustomersForm()
        If CustomerForm Is Nothing OrElse CustomerForm.IsDisposed Then
            CustomerForm = New Customers.CustomersMainForm
            CustomerForm.Owner = Me
            CustomerForm.UseWaitCursor = True
        End If

        CustomerForm.Show()
        CustomerForm.BringToFront()
    End Sub

    Private Sub btnStock_ButtonClick() Handles btnStock.ButtonClick
        Try
            Cursor = Cursors.WaitCursor
            ShowStockForm()
        Catch
            Throw
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ShowStockForm()
        ' Stock, orders, purchases and POS open only when CheckVATStatusConfigured returns True.
        ' Customers, suppliers and the knowledge base have no such check.
        If CheckVATStatusConfigured() Then
            If StockForm Is Nothing OrElse StockForm.IsDisposed Then
                StockForm = New frmStock()
                StockForm.Owner = Me
                StockForm.UseWaitCursor = True
            End If

            StockForm.Show()
            StockForm.BringToFront()
        End If

    End Sub
    Private Sub btnOrders_ButtonClick() Handles btnOrders.ButtonClick

        Try
            Cursor = Cursors.WaitCursor
            ShowOrders()
        Catch
            Throw
        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub ShowOrders()

        If CheckVATStatusConfigured() Then
            If OrdersForm Is Nothing OrElse OrdersForm.IsDisposed Then
                OrdersForm = New frmOrders()
                OrdersForm.Owner = Me
                OrdersForm.UseWaitCursor = True
            End If

            OrdersForm.Show()
            OrdersForm.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same single-instance pattern as the other forms.
    ''' </summary>
    Private Sub ShowPurchases()
        If CheckVATStatusConfigured() Then
            If PurchasesForm Is Nothing OrElse PurchasesForm.IsDisposed Then
                PurchasesForm = New frmPurchases()
                PurchasesForm.Owner = Me
                PurchasesForm.UseWaitCursor = True
            End If

            PurchasesForm.Show()
            PurchasesForm.BringToFront()
        End If

    End Sub


    ''' <summary>
    ''' Toggles the side bar between collapsed (44 wide, button text hidden) and expanded (184 wide,
    ''' text shown). Panel1Maximised is flipped after the layout is applied.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If Panel1Maximised Then
            pnSideBar.Width = 44
            btnAccounts.TextVisible = False
            btnCustomers.TextVisible = False
            btnSuppliers.TextVisible = False
            btnPurchases.TextVisible = False
            btnOrders.TextVisible = False
            btnStock.TextVisible = False
            btnPOS.TextVisible = False
            btnKB.TextVisible = False
        Else
            pnSideBar.Width = 184
            btnAccounts.TextVisible = True
            btnCustomers.TextVisible = True
            btnSuppliers.TextVisible = True
            btnPurchases.TextVisible = True
            btnOrders.TextVisible = True
            btnStock.TextVisible = True
            btnPOS.TextVisible = True
            btnKB.TextVisible = True
        End If

        Panel1Maximised = Not (Panel1Maximised)
    End Sub

    ''' <summary>
    ''' Shown modally and disposed afterwards.
    ''' </summary>
    Private Sub ManageUsers()

        Dim ManageUsersForm As New frmManageUsers

        ManageUsersForm.ShowDialog()
        ManageUsersForm.Dispose()

    End Sub

    ''' <summary>
    ''' Refreshes the status bar date so it stays correct past midnight. Any exception is swallowed.
    ''' </summary>
    Private Sub Timer1_Elapsed(sender As Object, e As ElapsedEventArgs) Handles Timer1.Elapsed
        Try
            sbpDate.Text = FormatDateTime(Now.Date, DateFormat.LongDate)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnPOS_ButtonClick() Handles btnPOS.ButtonClick
        Try
            Cursor = Cursors.WaitCursor

            ' Leaving early here still runs Finally, so the cursor is restored.
            If Not CheckVATStatusConfigured() Then Exit Sub

            ' if this is a till then don't need to check, other wise, skip if the user doesn't want to enter a till name
            If Not IXTETOR.Config.EPOS.IsTill(My.Computer.Name, Nothing) Then
                Using tillForm As New frmEditTill()
                    If tillForm.ShowDialog() = DialogResult.Cancel Then
                        Exit Sub
                    End If
                End Using
            End If

            If PosForm Is Nothing OrElse PosForm.IsDisposed Then
                PosForm = New POS.MainPOSForm
                PosForm.UseWaitCursor = True
                PosForm.Owner = Me
            End If

            PosForm.Show()
            PosForm.BringToFront()
        Catch
            Throw
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub


    Private Sub btnSuppliers_ButtonClick() Handles btnSuppliers.ButtonClick
        Try
            Cursor = Cursors.WaitCursor
            ShowSuppliers()
        Catch
            Throw
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ShowSuppliers()
        If SuppliersForm Is Nothing OrElse SuppliersForm.IsDisposed Then
            SuppliersForm = New frmSuppliers()
            SuppliersForm.Owner = Me
            SuppliersForm.UseWaitCursor = True
        End If

        SuppliersForm.Show()
        SuppliersForm.BringToFront()
    End Sub

    Private Sub btnKB_ButtonClick() Handles btnKB.ButtonClick
        Try
            Cursor = Cursors.WaitCursor
            ShowKnowledgebase()
        Catch
            Throw
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other forms, the knowledge base window does not set UseWaitCursor when it is
    ''' created.
    ''' </summary>
    Private Sub ShowKnowledgebase()
        If KBForm Is Nothing OrElse KBForm.IsDisposed Then
            KBForm = New KnowledgebaseForm()
            KBForm.Owner = Me
        End If

        KBForm.Show()
        KBForm.BringToFront()
    End Sub

End Class
