' Starts the Windows Forms application and runs it until the main form closes. Before the form
' runs, it sets up visual styles, JIT profile optimization, a user settings check and upgrade,
' process-wide exception handlers, TLS protocols, a fixed WPF language and a trace file. Both the
' UI-thread and the AppDomain exception events feed one handler. That handler turns known server
' exception types into specific messages and logs everything else. The exception mode and text
' rendering default must be set before any window is created, which is why they come before
' Application.Run.
Imports System.IO
Imports System.Runtime
Imports System.Threading
Imports Pelviria.Pro.WPF.Debugging
Imports IXTETOR.db
Imports IXTETOR.Exceptions

Module Main

#Region "Entry Point"

    <STAThread()>
    Sub Main()

        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        ' The JIT profile named "profile" is written to the temp root, and later launches use it
        ' to compile methods in the background at startup.
        ProfileOptimization.SetProfileRoot(System.IO.Path.GetTempPath())
        ProfileOptimization.StartProfile("profile")

        Call CObj(New Pro.WPF.Classes.UserSettingsChecker).CheckUserSettings()

        'Upgrade Settings after Pelviria upgrade
        If My.MySettings.Default.NeedsUpgrade Then
            ' Upgrade copies values from the previous version's settings. Clearing the flag and
            ' saving at once keeps this from running again on later launches.
            My.MySettings.Default.Upgrade()
            My.MySettings.Default.NeedsUpgrade = False
            My.MySettings.Default.Save()
        End If

        'Hook up to the shut down event as we need to end any existing sessions cleanly.
        AddHandler Application.ApplicationExit, AddressOf AppExit

        'Set exception handling
        Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)

        ' Add the event handler for handling UI thread exceptions to the event.
        AddHandler Application.ThreadException, AddressOf ThreadExceptionHandler

        ' ' Add the event handler for handling non-UI thread exceptions to the event. This is optional
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf AppDomainExceptionHandler

        ' Set TLS 1.0, 1.1 and 1.2 support
        System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls Or Net.SecurityProtocolType.Tls11 Or Net.SecurityProtocolType.Tls12

        ForceWpfLocale()

        ' The listener is set up before the main form runs, so errors from the whole session reach
        ' the trace file.
        UpdateTraceListenerPath()

        ' Run blocks until the main form closes, so the Save after it runs once, at shutdown.
        Application.Run(New frmMain)

        My.Settings.Save()

    End Sub

    ''' <summary>
    ''' Overriding FrameworkElement's Language metadata makes every WPF element default to en-GB
    ''' formatting. OverrideMetadata can be applied only once per type, so this must run once at
    ''' startup. The throwaway element exists only to supply the type.
    ''' </summary>
    Private Sub ForceWpfLocale()
        Dim el = New System.Windows.FrameworkElement()
        System.Windows.FrameworkElement.LanguageProperty.OverrideMetadata(el.GetType, New System.Windows.FrameworkPropertyMetadata(System.Windows.Markup.XmlLanguage.GetLanguage("en-GB")))
    End Sub

    Private Sub AppDomainExceptionHandler(sender As Object, e As System.UnhandledExceptionEventArgs)
        ' This path covers exceptions off the UI thread, and the runtime still ends the process
        ' after the handler returns.
        HandleApplicationExceptions(e.ExceptionObject)
    End Sub

    Private Sub ThreadExceptionHandler(sender As Object, e As Threading.ThreadExceptionEventArgs)
        HandleApplicationExceptions(e.Exception)
    End Sub

    ''' <summary>
    ''' Types are tested in order. Connectivity and timeout only show a message. Either licence case
    ''' shows a message and then logs the user out. Anything else is traced and shown in full. If
    ''' the handling itself fails, for example when gMainForm cannot be cast to frmMain, the catch
    ''' shows the raw exception and exits the application.
    ''' </summary>
    Private Sub HandleApplicationExceptions(e As System.Exception)

        Try

            If TypeOf e Is IXTETORConnectivityException Or TypeOf (e) Is IXTETORCannotConnectToHostException Then
                MessageBox.Show("Cannot communicate with Pelviria Server" & vbCrLf & vbCrLf & "Please check your network connection and try again.", "Network Problem", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ElseIf TypeOf (e) Is IXTETORTimeoutException Then
                MessageBox.Show("Time out waiting for response from Pelviria Server." & vbCrLf & vbCrLf & "Please try again later." & vbCrLf & vbCrLf & "If you were loading a report you can try selecting a smaller date range.", "Timeout Error", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            ElseIf TypeOf (e) Is IXTETORServerLicenceDuplicateException Then
                MessageBox.Show("The Pelviria Server License has been disabled as it has been used on multiple servers." & vbCrLf & vbCrLf & "You will need to install a valid Pelviria Server license on the server you are connecting to using the Pelviria Server Manager application on the server computer itself." & vbCrLf & vbCrLf & "You will now be logged out of Pelviria", "Licensing Error", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                DirectCast(gMainForm, frmMain).Logout(False)
            ElseIf TypeOf (e) Is IXTETORServerLicenceExpiredOrInvalidException Then
                MessageBox.Show("The Pelviria Server License has expired or is invalid." & vbCrLf & vbCrLf & "You will need to install a valid Pelviria Server license on the server you are connecting to using the Pelviria Server Manager application on the server computer itself." & vbCrLf & vbCrLf & "You will now be logged out of Pelviria", "Licensing Error", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                DirectCast(gMainForm, frmMain).Logout(False)
            Else

                ' The error is traced before the dialog opens, so the log keeps it even if the
                ' dialog fails.
                Trace.TraceError("MyApplication_UnhandledException() EXCEPTION:" & e.ToString)
                PelviriaDlg.Show("A problem occurred, please contact Pelviria support with the following information." & vbCrLf & vbCrLf & e.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Stop, "MyApplication_UnhandledException", False, True, Nothing, "")
            End If

        Catch ex As Exception
            ' This reports the original exception e, not the failure raised while handling it.
            MessageBox.Show("Un-handled exception: " & e.ToString)
            Trace.TraceError("MyApplication_UnhandledException() - Un-handled exception - EXCEPTION:" & e.ToString)
            Application.Exit()
        End Try

    End Sub

    Private Sub AppExit(ByVal sender As Object, ByVal e As EventArgs)
        'Clean up files after ourselves
        Try
            ' Deletes only the Pelviria subfolder, so the startup profile in the temp root
            ' survives.
            Directory.Delete(System.IO.Path.GetTempPath() & "\Pelviria\", True)
        Catch ex As Exception
            'might be locked so if we cannot delete it don't worry about it
        End Try

    End Sub

    Public Sub UpdateTraceListenerPath()

        ' The tracing folder sits under the user's roaming AppData.
        Dim tracingFilePath As String = IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData), "Pelviria Pro V5\Tracing")

        IO.Directory.CreateDirectory(tracingFilePath)

        ' The loop walks backwards so that RemoveAt does not shift indices still to be visited.
        ' Clearing every NonLockingTraceListener first means a repeat call leaves exactly one such
        ' listener.
        For i = System.Diagnostics.Trace.Listeners.Count - 1 To 0 Step -1
            If TypeOf System.Diagnostics.Trace.Listeners.Item(i) Is NonLockingTraceListener Then
                System.Diagnostics.Trace.Listeners.RemoveAt(i)
            End If
        Next i

        Dim traceFilePath = IO.Path.Combine(tracingFilePath, "Trace.log")

        Dim listener = New NonLockingTraceListener(traceFilePath)
        listener.TraceOutputOptions = TraceOptions.DateTime
        System.Diagnostics.Trace.Listeners.Add(listener)
        ' AutoFlush pushes each trace write to the file immediately, so the log stays complete
        ' even if the process ends abruptly.
        System.Diagnostics.Trace.AutoFlush = True

    End Sub

#End Region

End Module
