' Shows the quote report for one order in a Crystal Reports viewer. The load handler checks the
' order number, loads the report file from the configured reports folder, sets the order number
' and header image path parameters, points every table at the configured database, and then gives
' the document to the viewer. The document is kept in a field from creation so the close handler
' can release it, even when loading failed.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Public Class frmO3QuoteReport

    Private _OrderNo As Integer = 0
    ''' <summary>
    ''' Holds the document from creation until the form closes; it is Nothing before load and after
    ''' cleanup.
    ''' </summary>
    Private _Report As ReportDocument = Nothing
    Public Property OrderNo() As Integer
        Get
            Return _OrderNo
        End Get
        Set(ByVal Value As Integer)
            _OrderNo = Value
        End Set
    End Property

    Private Sub frmO3Quote_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' OrderNo must be set before the form is shown; zero means it never was, and the exception
        ' comes out of the Load event.
        If OrderNo = 0 Then Throw New Exception("Order number cannot be zero!")

        ' Appends the order number to the designer caption, e.g. "Quote" with order 42 becomes
        ' "Quote - Order No. 42".
        Text = Text & " - Order No. " & OrderNo

        Dim oRD As New ReportDocument
        ' Stored before Load so a failed load still leaves the document for the close handler to
        ' dispose.
        _Report = oRD
        Try : oRD.Load(Globals.Cfg.ReportsPath & "O3-Quote.rpt")
        Catch ex As Exception
            MessageBox.Show("Could not load report from '" & Globals.Cfg.ReportsPath & "'." & vbCrLf & vbCrLf & "Error: " & ex.Message, "Report Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try

        Dim PV As New ParameterValues
        Dim PDV As New ParameterDiscreteValue
        Dim PF As CrystalDecisions.CrystalReports.Engine.ParameterFieldDefinition
        Dim PFDS As CrystalDecisions.CrystalReports.Engine.ParameterFieldDefinitions

        PFDS = oRD.DataDefinition.ParameterFields
        PDV.Value = OrderNo
        ' The key must match the report's parameter name exactly, including the @ prefix; Clear
        ' then Add leaves exactly one discrete value.
        PF = PFDS("@OrderNo")
        PV = PF.CurrentValues
        PV.Clear()
        PV.Add(PDV)
        PF.ApplyCurrentValues(PV)

        PFDS = oRD.DataDefinition.ParameterFields
        PDV.Value = Globals.Cfg.ReportsHeaderImagePath
        PF = PFDS("@HeaderImagePath")
        PV = PF.CurrentValues
        PV.Clear()
        PV.Add(PDV)
        PF.ApplyCurrentValues(PV)

        SetReportDatasource(oRD)
        CrystalReportViewer1.ReportSource = oRD

    End Sub

    Private Sub frmO3Quote_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' The viewer is detached before the document is closed and disposed; clearing the field
        ' makes a repeat call do nothing.
        If _Report IsNot Nothing Then
            CrystalReportViewer1.ReportSource = Nothing
            _Report.Close()
            _Report.Dispose()
            _Report = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Applies the same server, login, password and database from Globals to every table in the
    ''' main report and in each subreport. An exception skips the remaining tables and shows only
    ''' its message, and the caller still gives the report to the viewer.
    ''' </summary>
    Private Sub SetReportDatasource(ByVal oRpt As ReportDocument)

        Try
            ' you don't have to set the datasource here, but make sure you set the logondatasource.
            ' Note: This is important if you are using a datasource at runtime that changes or if you 
            '       are using Crystal versions 8, 8.5, 9,10 or XI. 
            ' This sub process loops through tables in the report and sets the tablelogoninfo.
            ' In Crystal version 7 this is not necessary and you can just set the report datasource by name at runtime
            ' using reportdocument.setdatasource(dataset)
            For Each oTable As Table In oRpt.Database.Tables
                Dim oTableLogOnInfo As TableLogOnInfo = oTable.LogOnInfo
                With oTableLogOnInfo.ConnectionInfo
                .ServerName = Globals.CRYSTAL_DB_SERVER
                .UserID = Globals.CRYSTAL_DB_LOGIN_NAME
                .Password = Globals.CRYSTAL_DB_PASSWORD
                .DatabaseName = Globals.CRYSTAL_DB_NAME
                End With
                oTable.ApplyLogOnInfo(oTableLogOnInfo)
            Next
            If oRpt.Subreports.Count > 0 Then
                For Each oSubRpt As ReportDocument In oRpt.Subreports
                For Each oTable As Table In oSubRpt.Database.Tables
                    Dim oTableLogOnInfo As TableLogOnInfo = oTable.LogOnInfo
                    With oTableLogOnInfo.ConnectionInfo
                    .ServerName = Globals.CRYSTAL_DB_SERVER
                    .UserID = Globals.CRYSTAL_DB_LOGIN_NAME
                    .Password = Globals.CRYSTAL_DB_PASSWORD
                    .DatabaseName = Globals.CRYSTAL_DB_NAME
                    End With
                    oTable.ApplyLogOnInfo(oTableLogOnInfo)
                Next
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

End Class
