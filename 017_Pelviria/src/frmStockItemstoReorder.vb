''' <summary>
''' Shows the items-to-reorder report in the form's viewer. The Load handler registers its
''' FormClosed cleanup first, then loads ItemsToReorder.rpt from the configured reports folder. It
''' applies the database logon to every table through SetReportDatasource and assigns the report to
''' the viewer. Since cleanup is registered before the load attempt, CloseReport runs when the form
''' closes whether or not loading succeeded.
''' </summary>
Public Class frmStockItemstoReorder

    Private Sub frmInvoiceReport_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim oRpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' Registering before Load means the early exit on failure still has the document closed
        ' and disposed when the form closes.
        AddHandler Me.FormClosed, Sub(s As Object, a As System.Windows.Forms.FormClosedEventArgs) CloseReport(oRpt)
        Try
            ' ReportsPath must end with a separator, because the file name is appended with no
            ' separator.
            oRpt.Load(Globals.Cfg.ReportsPath & "ItemsToReorder.rpt")
        Catch ex As System.Exception
            System.Windows.Forms.MessageBox.Show("Could not load report from '" & Globals.Cfg.ReportsPath & "'." & vbCrLf & vbCrLf & "Error: " & ex.Message, "Report Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            ' The document stays undisposed until the form closes, and the viewer keeps no source.
            Exit Sub
        End Try
        Me.SetReportDatasource(oRpt)
        Me.CrystalReportViewer1.ReportSource = oRpt
        Exit Sub
    End Sub

    ''' <summary>
    ''' Its only caller is the FormClosed lambda, which passes the document created by that load.
    ''' </summary>
    Private Sub CloseReport(ByVal rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument)
        rpt.Close()
        rpt.Dispose()
    End Sub

    ''' <summary>
    ''' Applies the shop database logon to every table of the main report, and of every
    ''' subreport. Errors are shown and not rethrown.
    ''' </summary>
    Private Sub SetReportDatasource(ByVal oRpt As CrystalDecisions.CrystalReports.Engine.ReportDocument)
        Try
            Dim rdtTable As CrystalDecisions.CrystalReports.Engine.Table
            For Each rdtTable In oRpt.Database.Tables
                Dim Info As CrystalDecisions.Shared.TableLogOnInfo
                Info = rdtTable.LogOnInfo
                With Info.ConnectionInfo
                    .ServerName = Globals.CRYSTAL_DB_SERVER
                    .UserID = Globals.CRYSTAL_DB_LOGIN_NAME
                    .Password = Globals.CRYSTAL_DB_PASSWORD
                    .DatabaseName = Globals.CRYSTAL_DB_NAME
                End With
                rdtTable.ApplyLogOnInfo(Info)
            Next rdtTable
            ' Subreport tables are covered separately, with the same server, login, password and
            ' database.
            If oRpt.Subreports.Count > 0 Then
                For Each oSubRpt As CrystalDecisions.CrystalReports.Engine.ReportDocument In oRpt.Subreports
                For Each rdtTable In oSubRpt.Database.Tables
                    Dim Info As CrystalDecisions.Shared.TableLogOnInfo
                    Info = rdtTable.LogOnInfo
                    With Info.ConnectionInfo
                        .ServerName = Globals.CRYSTAL_DB_SERVER
                        .UserID = Globals.CRYSTAL_DB_LOGIN_NAME
                        .Password = Globals.CRYSTAL_DB_PASSWORD
                        .DatabaseName = Globals.CRYSTAL_DB_NAME
                    End With
                    rdtTable.ApplyLogOnInfo(Info)
                Next rdtTable
                Next
            End If
        Catch ex As Exception
            ' Errors are shown and swallowed, so the viewer is still given the report afterwards.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

End Class
