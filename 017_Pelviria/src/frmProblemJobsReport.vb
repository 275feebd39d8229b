' Loads the ProblemJobs.rpt Crystal report from the configured reports folder, points each table
' of it and of its subreports at the database named by the CRYSTAL_DB constants, and shows it in
' the form's viewer. The form's Load handler does this work, calling SetReportDatasource before
' handing the report to the viewer, and a handler added at load closes and disposes the document
' when the form closes.
Imports AquilaBusinessLogicV3
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class frmProblemJobsReport
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private _NoPreview As Boolean = False
    Public Property NoPreview() As Boolean
        Get
            Return _NoPreview
        End Get
        Set(ByVal Value As Boolean)
            _NoPreview = Value
        End Set
    End Property

    Private Sub frmActiveJobsReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim rpt As New ReportDocument()

        Try
            ' The path is plain concatenation, so Cfg.ReportsPath must end with a separator; for
            ' example "Reports\" gives "Reports\ProblemJobs.rpt".
            rpt.Load(Cfg.ReportsPath & "ProblemJobs.rpt")
        Catch ex As Exception
            MessageBox.Show("Could not load report from '" & Cfg.ReportsPath & "'." & vbNewLine & vbNewLine & "Error: " & ex.Message, "Report Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' The form still opens, with an empty viewer, and no close handler is attached because
            ' the document is already disposed here.
            rpt.Dispose()
            Return
        End Try

        ' The lambda holds rpt for the form's lifetime and releases it only when the form closes,
        ' after the viewer is done with it.
        AddHandler Me.FormClosed, Sub()
                                      rpt.Close()
                                      rpt.Dispose()
                                  End Sub

        ' Logon details are put on the tables before the viewer receives the report.
        SetReportDatasource(rpt)

        CrystalReportViewer1.ReportSource = rpt
    End Sub


    Private Sub SetReportDatasource(ByVal oRpt As ReportDocument)
        Try
            For Each table As CrystalDecisions.CrystalReports.Engine.Table In oRpt.Database.Tables
                Dim ti As TableLogOnInfo = table.LogOnInfo

                With ti.ConnectionInfo
                    .ServerName = CRYSTAL_DB_SERVER
                    .UserID = CRYSTAL_DB_LOGIN_NAME
                    .Password = CRYSTAL_DB_PASSWORD
                    .DatabaseName = CRYSTAL_DB_NAME
                End With

                ' The edited logon info only reaches the table through ApplyLogOnInfo; every table
                ' gets the same four values.
                table.ApplyLogOnInfo(ti)
            Next

            ' Every subreport gets the logon too.
            If oRpt.Subreports.Count > 0 Then
                For Each oSubRpt As ReportDocument In oRpt.Subreports
                For Each table As CrystalDecisions.CrystalReports.Engine.Table In oSubRpt.Database.Tables
                    Dim ti As TableLogOnInfo = table.LogOnInfo

                    With ti.ConnectionInfo
                        .ServerName = CRYSTAL_DB_SERVER
                        .UserID = CRYSTAL_DB_LOGIN_NAME
                        .Password = CRYSTAL_DB_PASSWORD
                        .DatabaseName = CRYSTAL_DB_NAME
                    End With

                    table.ApplyLogOnInfo(ti)
                Next
                Next
            End If
        Catch ex As Exception
            ' A failure shows only the raw message and leaves later tables untouched, yet Load
            ' still assigns the report to the viewer.
            MessageBox.Show(ex.Message)
        End Try


    End Sub

End Class
