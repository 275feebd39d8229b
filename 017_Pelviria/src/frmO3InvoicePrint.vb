''' <summary>
''' Prints the O3-Invoice.rpt report for one order without a preview and then closes itself. The
''' caller sets OrderNo before the form loads. Load opens the file, applies the order number, points
''' every table at the configured database and prints one copy. It then releases the document and
''' closes the form, all from within its own Load handler. If loading fails, a warning is shown and
''' the form closes without printing.
''' </summary>
Public Class frmO3InvoicePrint

    Private Order As AquilaBusinessLogicV3.Order

    Private Sub frmO3InvoicePrint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' OrderNo must be set to a nonzero value before showing the form; zero, which is the
        ' default, throws out of Load.
        If OrderNo = 0 Then Throw New Exception("Order number cannot be zero!")

        Dim report As New CrystalDecisions.CrystalReports.Engine.ReportDocument()

        Try
            ' If the load fails, a warning is shown and the form closes without printing.
            report.Load(Globals.Cfg.ReportsPath & "O3-Invoice.rpt")
        Catch ex As Exception
            MessageBox.Show("Could not load report from '" & Globals.Cfg.ReportsPath & "'." & vbNewLine & vbNewLine & _
            "Error: " & ex.Message, "Report Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' The document was never bound to the viewer, so disposing it is enough before
            ' closing.
            report.Dispose()
            Me.Close()
            Return
        End Try

        Dim params As New CrystalDecisions.Shared.ParameterValues()
        Dim pVal As New CrystalDecisions.Shared.ParameterDiscreteValue()

        'OrderNo
        Dim fields As CrystalDecisions.CrystalReports.Engine.ParameterFieldDefinitions = report.DataDefinition.ParameterFields
        pVal.Value = OrderNo
        ' The report must define a parameter named exactly OrderNo.
        Dim field As CrystalDecisions.CrystalReports.Engine.ParameterFieldDefinition = fields("OrderNo")
        params = field.CurrentValues
        params.Clear()
        params.Add(pVal)
        field.ApplyCurrentValues(params)

        SetReportDatasource(report)

        Me.CrystalReportViewer1.ReportSource = report

        ' One uncollated copy of pages 1 through 99 is printed, regardless of any preview setting.
        report.PrintToPrinter(1, False, 1, 99)
        ' The viewer is detached before the document is closed and disposed, and the form then
        ' closes itself.
        Me.CrystalReportViewer1.ReportSource = Nothing
        report.Close()
        report.Dispose()
        Me.Close()

    End Sub


    ''' <summary>
    ''' Points every table of the main report, and of every subreport, at the configured
    ''' server and database. Any exception shows its message and leaves later tables unchanged.
    ''' </summary>
    Private Sub SetReportDatasource(ByVal oRpt As CrystalDecisions.CrystalReports.Engine.ReportDocument)
        Dim oTable As CrystalDecisions.CrystalReports.Engine.Table
        Dim oTableLogonInfo As CrystalDecisions.Shared.TableLogOnInfo
        Dim oConInfo As CrystalDecisions.Shared.ConnectionInfo

        Try
            For Each oTable In oRpt.Database.Tables
                oTableLogonInfo = oTable.LogOnInfo
                oConInfo = oTableLogonInfo.ConnectionInfo
                With oConInfo
                    .ServerName = CRYSTAL_DB_SERVER
                    .UserID = CRYSTAL_DB_LOGIN_NAME
                    .Password = CRYSTAL_DB_PASSWORD
                    .DatabaseName = CRYSTAL_DB_NAME
                End With
                oTable.ApplyLogOnInfo(oTableLogonInfo)
            Next

            ' Subreports hold their own table collections, so each table in them gets the same
            ' logon settings.
            If oRpt.Subreports.Count > 0 Then
                For Each oSubRpt As CrystalDecisions.CrystalReports.Engine.ReportDocument In oRpt.Subreports
                For Each oTable In oSubRpt.Database.Tables
                    oTableLogonInfo = oTable.LogOnInfo
                    oConInfo = oTableLogonInfo.ConnectionInfo
                    With oConInfo
                        .ServerName = CRYSTAL_DB_SERVER
                        .UserID = CRYSTAL_DB_LOGIN_NAME
                        .Password = CRYSTAL_DB_PASSWORD
                        .DatabaseName = CRYSTAL_DB_NAME
                    End With
                    oTable.ApplyLogOnInfo(oTableLogonInfo)
                Next
                Next
            End If

        Catch ex As Exception
            ' The error is only shown; Load continues and still tries to print.
            MessageBox.Show(ex.Message)
        End Try

    End Sub


    Private _NoPreview As Boolean = False
    Property NoPreview() As Boolean
        Get
            Return _NoPreview
        End Get
        Set(ByVal Value As Boolean)
            _NoPreview = Value
        End Set
    End Property

    Private _OrderNo As Integer = 0
    Property OrderNo() As Integer
        Get
            Return _OrderNo
        End Get
        Set(ByVal Value As Integer)
            _OrderNo = Value
        End Set
    End Property

End Class
