' Runs start-up and menu work for the main form: it sets global data-present flags by counting
' orders, products, customers and purchases in parallel, copies legacy settings into the current
' connection's computer settings, and fetches card terminal reports. Every report menu item goes
' through GenerateCardReport, which builds a fresh terminal, hooks its print event to
' PrintCardReport and awaits the report. The end-of-day item then runs the cash-back transfer.
' Message bus updates refresh the active jobs list.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Diagnostics.CodeAnalysis
Imports System.Drawing.Printing
Imports System.ServiceProcess
Imports System.Data.Odbc
Imports Pelviria.Classes
Imports Pelviria.Installation
Imports Pelviria.MessageBus
Imports IXTETOR.db
Imports Pelviria.My.Resources
Imports System.Runtime.CompilerServices

Partial Public Class frmMain
    Inherits DpiAwareForm
    Implements IMessageBusSubscriber


#Region "Non Windows Generated Code"

    Private Async Function LoadImmutableDefaultsAsync() As Task
        Dim ordersTask = Task.Run(Sub() Globals.gOrdersPresent = IXTETOR.Orders.Count(Nothing) > 0)
        Dim productsTask = Task.Run(Sub() Globals.gProductsPresent = IXTETOR.Products.Count(Nothing) > 0)
        ' Customers count as present only above one record, so a count of 1 leaves
        ' gCustomersPresent False, while the other flags need just one record.
        Dim customersTask = Task.Run(Sub() Globals.gCustomersPresent = IXTETOR.Customers.Count(Nothing) > 1)
        Dim purchasesTask = Task.Run(Sub() Globals.gPurchasesPresent = IXTETOR.Purchases.Count(Nothing) > 0)

        ' Each count runs on the thread pool, and a failed count surfaces as an exception here,
        ' after all four have finished.
        Await Task.WhenAll(ordersTask, productsTask, customersTask, purchasesTask)
    End Function

    Private Async Function MigrateLegacyRegistrySettings() As Task
        Dim settings As New ComputerSettings(Globals.gCurrentConnection.Guid, False)
        Try
            ' Spaces are stripped from the company name before the copy, so "North Shop" is passed
            ' as "NorthShop"; the copy runs off the UI thread.
            Await Task.Run(Sub() settings.CopyLegacySettings(Globals.gCurrentConnection.CompanyName.Replace(" ", "")))
        Catch ex As Exception
            MessageBox.Show("Could not migrate previous settings." & vbCrLf & vbCrLf & "Right click the Pelviria Pro desktop icon and select 'Run as Administrator' to fix this." & vbCrLf & vbCrLf & "You only need to do this the once.")
            ' Any failure shows the administrator hint and then closes the form.
            Me.Close()
        End Try
    End Function

    Private Async Sub StatusBar1_PanelClick(ByVal sender As System.Object, ByVal e As StatusBarPanelClickEventArgs) Handles StatusBar1.PanelClick

        ' Only acts under a debugger and only for the first panel; other clicks do nothing.
        If Debugger.IsAttached AndAlso e.StatusBarPanel.Equals(StatusBar1.Panels(0)) Then
            Dim curText = e.StatusBarPanel.Text
            e.StatusBarPanel.Text = "-= Copied to Clipboard =-"
            Await Task.Delay(200)
            ' Copies all four version parts joined by dots, for example 2.1.0.5.
            Clipboard.SetText(My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString & "." & My.Application.Info.Version.Build.ToString & "." & My.Application.Info.Version.Revision.ToString)
            e.StatusBarPanel.Text = curText
        End If
    End Sub

    Private Async Sub EndOfDayReportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EndOfDayReportToolStripMenuItem.Click
        Await GenerateCardReport(PaymentSense.Common.Reports.ReportTypes.EndOfDay)

        ' Runs after the report call returns, even when it failed, because GenerateCardReport
        ' handles its own errors.
        DoCashBackTransfer()
    End Sub

    Private Async Sub BankingReportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BankingReportToolStripMenuItem.Click
        Await GenerateCardReport(PaymentSense.Common.Reports.ReportTypes.Banking)
    End Sub

    Private Async Sub ZReportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZReportToolStripMenuItem.Click
        Await GenerateCardReport(PaymentSense.Common.Reports.ReportTypes.ZReport)
    End Sub

    Private Async Sub XReportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles XReportToolStripMenuItem.Click
        Await GenerateCardReport(PaymentSense.Common.Reports.ReportTypes.XReport)
    End Sub

    Public Async Function GenerateCardReport(reportType As PaymentSense.Common.Reports.ReportTypes) As Task
        Try
            Me.Cursor = Cursors.WaitCursor
            ' A new terminal is built on every call, so the print handler is attached to that new
            ' instance.
            CardTerminal = New PaymentSense.Terminal(IXTETOR.Config.Finance.PaymentSenseHostAddress, IXTETOR.Config.Finance.PaymentSenseAPIKey)
            AddHandler CardTerminal.OnPrintCardReport, AddressOf PrintCardReport
            Await CardTerminal.GetReport(IXTETOR.Config.Finance.PaymentSenseTerminalId, reportType)
        Catch ex As PaymentSense.Common.Exceptions.PaymentSenseException
            ' Terminal errors get the terminal's own dialog; any other error falls to the generic
            ' message box, and Finally restores the cursor either way.
            Dim errorWindow As New PaymentSense.UI.ErrorMessage(ex, IXTETOR.Config.Finance.PaymentSenseTerminalId)
            errorWindow.ShowDialog()
        Catch ex As Exception
            MessageBox.Show(Me, "Could not generate report." & vbCrLf & vbCrLf & ex.Message, "Could Not Generate Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Function

    Public Overloads Async Sub Update(message As String, parm As Object) Implements IMessageBusSubscriber.Update
        ' Only the job assignment message is handled; any other message is ignored.
        Select Case message
            Case "JobAssignmentsChangedMessage"
                Await PopulateActiveJobsListAsync()
        End Select
    End Sub

#End Region
End Class
