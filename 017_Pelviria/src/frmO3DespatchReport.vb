''' <summary>
''' Previews or prints the O3-Despatch.rpt report for one order. The caller sets OrderNo, and
''' optionally NoPreview and Copies, before the form loads. Load opens the file, applies the order
''' number, points every table at the configured database and binds the document to the viewer; when
''' NoPreview is set, it prints and closes the form instead. The _Report field holds the document
''' from the moment it is created. This lets ReleaseReport detach, close and dispose it from the
''' load-failure path, the print path and FormClosed alike.
''' </summary>
Public Class frmO3DespatchReport


    Private Sub frmDespatchReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A zero OrderNo, which is the default, makes Load throw before any report is created.
        If OrderNo = 0 Then Throw New Exception("Order number cannot be zero!")
        Me.Text += " - Order No. " & OrderNo

        Dim report As New CrystalDecisions.CrystalReports.Engine.ReportDocument()
        ' The document is stored before loading so that ReleaseReport can also release it when the
        ' load fails.
        _Report = report

        Try
            ' If the load fails, a warning is shown and the parameter steps below are skipped.
            report.Load(Globals.Cfg.ReportsPath & "O3-Despatch.rpt")
        Catch ex As Exception
            MessageBox.Show("Could not load report from '" & Globals.Cfg.ReportsPath & "'." & vbNewLine & vbNewLine & _
            "Error: " & ex.Message, "Report Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ReleaseReport()
            ' After a failed load the form stays open with an empty viewer.
            Return
        End Try

        Dim params As New CrystalDecisions.Shared.ParameterValues()
        Dim pVal As New CrystalDecisions.Shared.ParameterDiscreteValue()

        'OrderNo
        Dim fields As CrystalDecisions.CrystalReports.Engine.ParameterFieldDefinitions = report.DataDefinition.ParameterFields
        pVal.Value = OrderNo
        ' Unlike the job card report, this report's parameter is named OrderNo without a leading
        ' @.
        Dim field As CrystalDecisions.CrystalReports.Engine.ParameterFieldDefinition = fields("OrderNo")
        params = field.CurrentValues
        params.Clear()
        params.Add(pVal)
        field.ApplyCurrentValues(params)

        SetReportDatasource(report)

        Me.CrystalReportViewer1.ReportSource = report

        If Me.NoPreview Then
            ' With Copies set to 2, this prints two uncollated copies of pages 1 through 99.
            report.PrintToPrinter(Me.Copies, False, 1, 99)
            ReleaseReport()
            ' Closing raises FormClosed, whose second ReleaseReport call does nothing because
            ' _Report is already Nothing.
            Me.Close()
        End If

    End Sub

    Private _Report As CrystalDecisions.CrystalReports.Engine.ReportDocument

    Private Sub ReleaseReport()
        ' The guard makes repeated calls harmless, since both the print path and FormClosed call
        ' this method.
        If _Report IsNot Nothing Then
            ' The viewer is detached before the document it shows is closed and disposed.
            Me.CrystalReportViewer1.ReportSource = Nothing
            _Report.Close()
            _Report.Dispose()
            _Report = Nothing
        End If
    End Sub

    Private Sub frmDespatchReport_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ReleaseReport()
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

            ' Subreports keep separate table collections, so each one gets the same logon
            ' settings.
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

    ''' <summary>
    ''' Copies is read only when NoPreview is True and is passed straight to PrintToPrinter; it
    ''' defaults to 0.
    ''' </summary>
    Private _Copies As Integer
    Property Copies() As Integer
        Get
            Return _Copies
        End Get
        Set(ByVal Value As Integer)
            _Copies = Value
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
