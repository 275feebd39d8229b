' Shows a Crystal invoice report for one order in CrystalReportViewer1. The caller sets OrderNo
' before the form loads. The Load handler opens SanitisedInvoice.rpt, fills eight parameters from
' OrderNo and Globals.Cfg, and sets database log-on info on every table and subreport table. It
' then gives the document to the viewer. The document is kept in m_oRpt so that the FormClosed
' handler can detach and dispose it.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared

Public Class frmSanitisedInvoice

    ''' <summary>
    ''' Zero means unset: the Load handler throws rather than run the report for order 0.
    ''' </summary>
    Public Property OrderNo() As Integer = 0
    ''' <summary>
    ''' Shared between Load and FormClosed. It is set right after the document is created, so it is
    ''' not Nothing even when loading the .rpt file fails.
    ''' </summary>
    Private m_oRpt As ReportDocument
    Private Sub frmSanitisedInvoice_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The order check comes first, so for OrderNo = 0 the exception is thrown before any
        ' report object exists and m_oRpt stays Nothing.
        If OrderNo = 0 Then
            Throw New Exception("Order number cannot be zero!")
        Else
            ' For example, OrderNo = 1234 appends " - Order No. 1234" to the existing caption.
            Me.Text = Me.Text & " - Order No. " & OrderNo
        End If

        Dim oRpt As New ReportDocument
        m_oRpt = oRpt

        'attempt to load the report
        Try
            ' ReportsPath must end in a separator, since the file name is appended to it directly.
            oRpt.Load(Globals.Cfg.ReportsPath & "SanitisedInvoice.rpt")
        Catch ex As Exception
            MessageBox.Show("Could not load report from '" & Globals.Cfg.ReportsPath & "'." _
             & ControlChars.NewLine & ControlChars.NewLine & _
             "Error: " & ex.Message, "Report Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' No cleanup is done here because m_oRpt already refers to the document, so FormClosed
            ' closes and disposes it; the viewer stays empty.
            Return
        End Try


        ' Setup crystal report parameters
        Dim values As New ParameterValues
        ' This one value object is reused by every block below. Each block overwrites its Value
        ' and then replaces that field's current values with it.
        Dim parval As New ParameterDiscreteValue
        Dim parfld As ParameterFieldDefinition
        Dim parflds As ParameterFieldDefinitions

        ' ----------------------------------------
        ' ParameterField: @OrderNo
        ' ----------------------------------------
        parflds = oRpt.DataDefinition.ParameterFields
        parval.Value = Me.OrderNo
        ' Names here include the @ prefix and must match the report's parameter names exactly; an
        ' unknown name is not caught and ends the handler.
        parfld = parflds.Item("@OrderNo")
        values = parfld.CurrentValues
        values.Clear()
        values.Add(parval)
        parfld.ApplyCurrentValues(values)

        ' ----------------------------------------
        ' ParameterField: @HeaderImagePath
        ' ----------------------------------------
        parflds = oRpt.DataDefinition.ParameterFields
        ' The configured image is used only if that file exists. Otherwise the path falls back to
        ' images\PelviriaReportHeader.jpg under the process's current directory, which is not
        ' necessarily the executable's folder, and the fallback file is not checked.
        If IO.File.Exists(Globals.Cfg.ReportsHeaderImagePath) Then
            parval.Value = Globals.Cfg.ReportsHeaderImagePath
        Else
            parval.Value = System.Environment.CurrentDirectory & "\images\PelviriaReportHeader.jpg"
        End If
        parfld = parflds.Item("@HeaderImagePath")
        values = parfld.CurrentValues
        values.Clear()
        values.Add(parval)
        parfld.ApplyCurrentValues(values)

        ' ----------------------------------------
        ' ParameterField: @FooterImagePath
        ' ----------------------------------------
        parflds = oRpt.DataDefinition.ParameterFields
        ' Same rule as the header: the configured file if it exists, else
        ' images\PelviriaReportFooter.jpg under the current directory.
        If IO.File.Exists(Globals.Cfg.ReportsFooterImagePath) Then
            parval.Value = Globals.Cfg.ReportsFooterImagePath
        Else
            parval.Value = System.Environment.CurrentDirectory & "\images\PelviriaReportFooter.jpg"
        End If
        parfld = parflds.Item("@FooterImagePath")
        values = parfld.CurrentValues
        values.Clear()
        values.Add(parval)
        parfld.ApplyCurrentValues(values)

        ' ----------------------------------------
        ' ParameterField: @IsVATRegistered
        ' ----------------------------------------
        parflds = oRpt.DataDefinition.ParameterFields
        ' Passed through unchanged from configuration, as are the header and footer texts below.
        parval.Value = Globals.Cfg.IsVATRegistered
        parfld = parflds.Item("@IsVATRegistered")
        values = parfld.CurrentValues
        values.Clear()
        values.Add(parval)
        parfld.ApplyCurrentValues(values)

        ' ----------------------------------------
        ' ParameterField: @HeaderText
        ' ----------------------------------------
        parflds = oRpt.DataDefinition.ParameterFields
        parval.Value = Globals.Cfg.ReportsHeaderText
        parfld = parflds.Item("@HeaderText")
        values = parfld.CurrentValues
        values.Clear()
        values.Add(parval)
        parfld.ApplyCurrentValues(values)

        ' ----------------------------------------
        ' ParameterField: @FooterText1
        ' ----------------------------------------
        parflds = oRpt.DataDefinition.ParameterFields
        parval.Value = Globals.Cfg.ReportsFooterText1
        parfld = parflds.Item("@FooterText1")
        values = parfld.CurrentValues
        values.Clear()
        values.Add(parval)
        parfld.ApplyCurrentValues(values)

        ' ----------------------------------------
        ' ParameterField: @FooterText2
        ' ----------------------------------------
        parflds = oRpt.DataDefinition.ParameterFields
        parval.Value = Globals.Cfg.ReportsFooterText2
        parfld = parflds.Item("@FooterText2")
        values = parfld.CurrentValues
        values.Clear()
        values.Add(parval)
        parfld.ApplyCurrentValues(values)

        ' ----------------------------------------
        ' ParameterField: @FooterText3
        ' ----------------------------------------
        parflds = oRpt.DataDefinition.ParameterFields
        parval.Value = Globals.Cfg.ReportsFooterText3
        parfld = parflds.Item("@FooterText3")
        values = parfld.CurrentValues
        values.Clear()
        values.Add(parval)
        parfld.ApplyCurrentValues(values)

        ' Log-on info is applied after all parameters and before the viewer gets the report.
        ' Errors inside SetReportDatasource are shown there and do not stop the viewer assignment.
        Me.SetReportDatasource(oRpt)

        'Set the report source on the viewer
        CrystalReportViewer1.ReportSource = oRpt

    End Sub
    ''' <summary>
    ''' Covers every way Load can end. After a normal load or a failed .rpt load, m_oRpt is set and
    ''' is released here. After the zero-order exception it is Nothing and nothing happens.
    ''' </summary>
    Private Sub frmSanitisedInvoice_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        If m_oRpt IsNot Nothing Then
            ' The viewer is detached first so it does not keep a closed, disposed document as its
            ' source.
            CrystalReportViewer1.ReportSource = Nothing
            m_oRpt.Close()
            m_oRpt.Dispose()
            ' Clearing the field makes any later run of this handler do nothing.
            m_oRpt = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Overwrites the server, database, user and password in each table's log-on info with the
    ''' Globals values, first for the main report, then for each subreport.
    ''' </summary>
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
                ' ci is the ConnectionInfo held by logoninfo, so these assignments change what
                ' ApplyLogOnInfo receives; clearing ci only drops the local reference.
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
                ' Every subreport's tables get log-on info.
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
            ' An exception ends the loops at that table, and later tables keep the log-on info
            ' stored in the .rpt file. The message box is the only sign of it.
            MessageBox.Show(ex.Message)
        End Try

    End Sub

End Class
