' Builds and shows a sales-by-supplier Crystal report for the range in StartDate and EndDate,
' which the caller must set before the form loads. Load opens the .rpt, fills its two date
' parameters, signs every main and sub-report table on to the Globals database through
' SetReportDatasource, and assigns the document to the viewer last. The viewer's ReportSource is
' the only place the document is kept. The FormClosed handler reads it back from there to close
' and dispose it.
Imports CrystalDecisions
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.CrystalReports.Engine

Public Class frmFinanceSalesBySupplier

    Private _StartDate As DateTime
    Private _EndDate As DateTime

    Public Property StartDate() As DateTime
        Get
            Return _StartDate
        End Get
        Set(ByVal value As DateTime)
            _StartDate = value
        End Set
    End Property

    Public Property EndDate() As DateTime
        Get
            Return _EndDate
        End Get
        Set(ByVal value As DateTime)
            _EndDate = value
        End Set
    End Property

    Private Sub frmFinanceSalesBySupplier_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim oRpt As New ReportDocument

        'Load your report object.
        Try
            ' ReportsPath must end with a path separator, because the file name is appended to it
            ' directly.
            oRpt.Load(Globals.Cfg.ReportsPath & "FinanceSalesBySupplier.rpt")
        Catch ex As Exception
            MessageBox.Show("Could not load report from '" & Globals.Cfg.ReportsPath & "'." _
                            & vbCrLf & vbCrLf & "Error: " & ex.Message, "Report Error", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' On failure the document is released here and never reaches the viewer, so FormClosed
            ' finds no ReportSource and does nothing.
            oRpt.Dispose()
            Exit Sub
        End Try

        Dim oDVSelect As ParameterValues = New ParameterValues
        Dim oDVDiscrete As ParameterDiscreteValue = New ParameterDiscreteValue

        With oRpt.DataDefinition.ParameterFields
            oDVDiscrete.Value = StartDate
            With .Item("StartDate")
                ' Clearing the reused value list makes the parameter carry exactly this one start
                ' date, in place of any value saved in the .rpt file.
                oDVSelect = .CurrentValues
                oDVSelect.Clear()
                oDVSelect.Add(oDVDiscrete)
                .ApplyCurrentValues(oDVSelect)
            End With
        End With

        With oRpt.DataDefinition.ParameterFields
            ' The discrete value used for the start date is reassigned and applied to "EndDate" in
            ' the same way; both names must match parameters defined in the report.
            oDVDiscrete.Value = EndDate
            With .Item("EndDate")
                oDVSelect = .CurrentValues
                oDVSelect.Clear()
                oDVSelect.Add(oDVDiscrete)
                .ApplyCurrentValues(oDVSelect)
            End With
        End With

        'Set report datasource
        SetReportDatasource(oRpt)

        'Draw report
        CrystalReportViewer1.ReportSource = oRpt

    End Sub

    Private Sub frmFinanceSalesBySupplier_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' TryCast yields Nothing when the viewer has no source, as after a failed load, or when
        ' the source is not a ReportDocument.
        Dim oRpt As ReportDocument = TryCast(CrystalReportViewer1.ReportSource, ReportDocument)
        ' The viewer is detached before the document is closed, so it no longer refers to a
        ' disposed report.
        CrystalReportViewer1.ReportSource = Nothing
        If oRpt IsNot Nothing Then
            oRpt.Close()
            oRpt.Dispose()
        End If
    End Sub


    ''' <summary>
    ''' Gives every table in the main report, and then in each sub-report, the server, login,
    ''' password and database from Globals; ApplyLogOnInfo is called per table because each table
    ''' carries its own connection.
    ''' </summary>
    Private Sub SetReportDatasource(ByVal oRpt As ReportDocument)
        'Set logon info for main report
        With oRpt
            ' A failure on any table ends the work for all the rest and shows just the message;
            ' Load then continues and gives the viewer the report anyway.
            Try
                Dim oRptTable As CrystalDecisions.CrystalReports.Engine.Table
                Dim oTableLogonInfo As CrystalDecisions.Shared.TableLogOnInfo
                For Each oRptTable In .Database.Tables
                    oTableLogonInfo = oRptTable.LogOnInfo
                    With oTableLogonInfo.ConnectionInfo
                        .ServerName = Globals.CRYSTAL_DB_SERVER
                        .UserID = Globals.CRYSTAL_DB_LOGIN_NAME
                        .Password = Globals.CRYSTAL_DB_PASSWORD
                        .DatabaseName = Globals.CRYSTAL_DB_NAME
                    End With
                    oRptTable.ApplyLogOnInfo(oTableLogonInfo)
                Next

                'Set logon info for each sub-report, if any
                If oRpt.Subreports.Count > 0 Then
                    ' Every sub-report is signed in with the same logon as the main report.
                    For Each oSubRpt As ReportDocument In oRpt.Subreports
                    ' Reuses the table and logon variables declared for the main report's loop.
                    For Each oRptTable In oSubRpt.Database.Tables
                        oTableLogonInfo = oRptTable.LogOnInfo
                        With oTableLogonInfo.ConnectionInfo
                            .ServerName = Globals.CRYSTAL_DB_SERVER
                            .UserID = Globals.CRYSTAL_DB_LOGIN_NAME
                            .Password = Globals.CRYSTAL_DB_PASSWORD
                            .DatabaseName = Globals.CRYSTAL_DB_NAME
                        End With
                        oRptTable.ApplyLogOnInfo(oTableLogonInfo)
                    Next
                    Next
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End With

    End Sub

End Class
