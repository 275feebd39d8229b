' Shows the finance record-of-sales Crystal report for a date range in CrystalReportViewer1. The
' caller sets StartDate and EndDate before the form loads. The Load handler then opens the .rpt
' file, writes both dates into report parameters, points every table at the configured database,
' and only then gives the document to the viewer. A FormClosed lambda registered during Load
' releases the document.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared

Partial Public Class frmRecordOfSales
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

    ''' <summary>
    ''' This runs once when the form is shown, so StartDate and EndDate must already hold the wanted
    ''' range. If they are left unset, both are Date's default value.
    ''' </summary>
    Private Sub frmInvoiceReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim oRpt As New ReportDocument

        'attempt to load the report
        Try
            ' ReportsPath is joined to the file name with no separator added, so it must end in a
            ' backslash; for example Reports\ gives Reports\FinanceRecordOfSales.rpt.
            oRpt.Load(Globals.Cfg.ReportsPath & "FinanceRecordOfSales.rpt")
        Catch ex As Exception
            MessageBox.Show("Could not load report from '" & Globals.Cfg.ReportsPath & "'." _
             & ControlChars.NewLine & ControlChars.NewLine & _
             "Error: " & ex.Message, "Report Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' On a failed load the document is disposed here and the close handler is never
            ' registered, so nothing disposes it a second time; the viewer stays empty.
            oRpt.Dispose()
            Return
        End Try

        ' The lambda captures oRpt. It clears the viewer's source before closing and disposing the
        ' document, so the viewer is not left pointing at a released report.
        AddHandler Me.FormClosed, Sub(s As Object, a As System.Windows.Forms.FormClosedEventArgs)
                                      CrystalReportViewer1.ReportSource = Nothing
                                      oRpt.Close()
                                      oRpt.Dispose()
                                  End Sub

        ' Setup crystal report parameters
        Dim values As New ParameterValues
        Dim parval As New ParameterDiscreteValue
        Dim parfld As ParameterFieldDefinition
        Dim parflds As ParameterFieldDefinitions

        ' ----------------------------------------
        ' ParameterField: StartDate
        ' ----------------------------------------
        parflds = oRpt.DataDefinition.ParameterFields
        ' Each parameter block replaces the field's current values with the single value in
        ' parval. A name not defined in the .rpt file is not caught here and ends the handler.
        parval.Value = Me.StartDate
        parfld = parflds.Item("StartDate")
        values = parfld.CurrentValues
        values.Clear()
        values.Add(parval)
        parfld.ApplyCurrentValues(values)

        ' ----------------------------------------
        ' ParameterField: EndDate
        ' ----------------------------------------
        parflds = oRpt.DataDefinition.ParameterFields
        parval.Value = Me.EndDate
        parfld = parflds.Item("EndDate")
        values = parfld.CurrentValues
        values.Clear()
        values.Add(parval)
        parfld.ApplyCurrentValues(values)

        ' SetReportDatasource shows its own errors, so the viewer still gets the report if that
        ' step fails.
        Me.SetReportDatasource(oRpt)

        'Set the report source on the viewer
        CrystalReportViewer1.ReportSource = oRpt

    End Sub
    Private Sub SetReportDatasource(ByVal oRpt As ReportDocument)

        Try
            ' ------------------------------------------
            ' Provide the database logon info for each 
            '  table that has a schema to avoid the
            '  inevitable login dialog.
            ' ------------------------------------------

            For Each oTable As CrystalDecisions.CrystalReports.Engine.Table In oRpt.Database.Tables


                Dim logoninfo As TableLogOnInfo = oTable.LogOnInfo

                'remove false serverName / change to DB Client Alias
                Dim ci As CrystalDecisions.Shared.ConnectionInfo = logoninfo.ConnectionInfo
                ' ci is the ConnectionInfo object held by logoninfo, so these assignments change
                ' what ApplyLogOnInfo receives; setting ci to Nothing only drops the local
                ' reference.
                ci.ServerName = Globals.CRYSTAL_DB_SERVER
                ci.UserID = Globals.CRYSTAL_DB_LOGIN_NAME
                ci.Password = Globals.CRYSTAL_DB_PASSWORD
                ci.DatabaseName = Globals.CRYSTAL_DB_NAME
                ci = Nothing

                oTable.ApplyLogOnInfo(logoninfo)
            Next

            ' -----------------------------------------------
            ' Check for any subreports that may need
            '  log-on info...
            ' -----------------------------------------------
            If oRpt.Subreports.Count > 0 Then
                ' Every subreport's tables get log-on info here.
                For Each oSubRpt As ReportDocument In oRpt.Subreports
                For Each oTable As CrystalDecisions.CrystalReports.Engine.Table In oSubRpt.Database.Tables


                    Dim logoninfo As TableLogOnInfo = oTable.LogOnInfo

                    'remove false serverName / change to DB Client Alias
                    Dim ci As CrystalDecisions.Shared.ConnectionInfo = logoninfo.ConnectionInfo
                    ci.ServerName = Globals.CRYSTAL_DB_SERVER
                    ci.UserID = Globals.CRYSTAL_DB_LOGIN_NAME
                    ci.Password = Globals.CRYSTAL_DB_PASSWORD
                    ci.DatabaseName = Globals.CRYSTAL_DB_NAME
                    ci = Nothing

                    oTable.ApplyLogOnInfo(logoninfo)
                Next
                Next
            End If

        Catch ex As Exception
            ' An exception stops the loops at that table, and later tables keep the log-on info
            ' stored in the .rpt file.
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' These plain auto-properties perform no range check, so an EndDate earlier than StartDate
    ''' reaches the report unchanged.
    ''' </summary>
    Public Property StartDate() As Date

    Public Property EndDate() As Date

End Class
