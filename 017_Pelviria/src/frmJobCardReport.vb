''' <summary>
''' Shows the job card report for one order in a Crystal Reports viewer. The caller sets OrderNo
''' before the form loads. The Load handler then opens JobCard.rpt from the configured reports
''' folder and fills its order number, header image and footer image parameters. It points every
''' table at the configured database through SetReportDatasource and hands the document to the
''' viewer. From then on the viewer holds the document, and FormClosed takes it back, detaches it,
''' and closes and disposes it.
''' </summary>
Public Class frmJobCardReport

    Private Order As AquilaBusinessLogicV3.Order
    Property OrderNo As Integer = 0

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub frmInvoiceReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' OrderNo must be set to a nonzero value before the form is shown; otherwise this
        ' exception escapes the Load handler and no report is built.
        If OrderNo = 0 Then Throw New Exception("Order number cannot be zero!")
        ' For OrderNo 1234 the caption gains the suffix " - Order No. 1234".
        Me.Text += " - Order No. " & OrderNo

        Dim report As New CrystalDecisions.CrystalReports.Engine.ReportDocument()

        Try
            ' If the load fails, a warning is shown, the document is released and the remaining
            ' steps are skipped.
            report.Load(Globals.Cfg.ReportsPath & "JobCard.rpt")
        Catch ex As Exception
            MessageBox.Show("Could not load report from '" & Globals.Cfg.ReportsPath & "'." & vbNewLine & vbNewLine & _
            "Error: " & ex.Message, "Report Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            report.Close()
            report.Dispose()
            ' The form stays open with an empty viewer, so FormClosed later finds no document to
            ' release.
            Exit Sub
        End Try

        Dim params As New CrystalDecisions.Shared.ParameterValues()
        Dim pVal As New CrystalDecisions.Shared.ParameterDiscreteValue()

        'OrderNo
        Dim fields As CrystalDecisions.CrystalReports.Engine.ParameterFieldDefinitions = report.DataDefinition.ParameterFields
        pVal.Value = OrderNo
        ' The report must define a parameter with exactly the name @OrderNo.
        Dim field As CrystalDecisions.CrystalReports.Engine.ParameterFieldDefinition = fields("@OrderNo")
        params = field.CurrentValues
        ' Existing values are cleared so that the field receives exactly one discrete value before
        ' it is applied.
        params.Clear()
        params.Add(pVal)
        field.ApplyCurrentValues(params)


        'HeaderImagePath
        fields = report.DataDefinition.ParameterFields
        ' A configured header image is used only if its file exists. Otherwise, with a working
        ' directory of D:\Run, the value becomes D:\Run\images\PelviriaReportHeader.jpg.
        If System.IO.File.Exists(Cfg.ReportsHeaderImagePath) Then
            pVal.Value = Cfg.ReportsHeaderImagePath
        Else
            pVal.Value = System.Environment.CurrentDirectory & "\images\PelviriaReportHeader.jpg"
        End If
        field = fields("@HeaderImagePath")
        params = field.CurrentValues
        params.Clear()
        params.Add(pVal)
        field.ApplyCurrentValues(params)

        'FooterImagePath
        fields = report.DataDefinition.ParameterFields
        ' Same rule as the header: use the configured footer file if it exists, otherwise use the
        ' fixed file under the working directory's images folder.
        If System.IO.File.Exists(Cfg.ReportsFooterImagePath) Then
            pVal.Value = Cfg.ReportsFooterImagePath
        Else
            pVal.Value = System.Environment.CurrentDirectory & "\images\PelviriaReportFooter.jpg"
        End If
        field = fields("@FooterImagePath")
        params = field.CurrentValues
        params.Clear()
        params.Add(pVal)
        field.ApplyCurrentValues(params)

        ' Logon settings are applied before the document reaches the viewer, which runs the report
        ' against the configured server.
        SetReportDatasource(report)
        Me.CrystalReportViewer1.ReportSource = report
    End Sub

    Private Sub frmJobCardReport_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' TryCast yields Nothing when Load exited early and never set a report source, and in that
        ' case the release below is skipped.
        Dim report As CrystalDecisions.CrystalReports.Engine.ReportDocument = TryCast(Me.CrystalReportViewer1.ReportSource, CrystalDecisions.CrystalReports.Engine.ReportDocument)
        Me.CrystalReportViewer1.ReportSource = Nothing
        If report IsNot Nothing Then
            report.Close()
            report.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Points every table of the main report, and of every subreport, at the configured
    ''' server and database. Any exception shows its message and leaves the remaining tables
    ''' unchanged.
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

            ' Subreports have their own table collections, so they need the same logon settings as
            ' the main report.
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
            ' The failure is only shown; the caller carries on and binds the report anyway.
            MessageBox.Show(ex.Message)
        End Try

    End Sub
End Class
