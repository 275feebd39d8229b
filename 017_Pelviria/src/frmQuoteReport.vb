' Shows the Quote.rpt Crystal report for one order, titled and parameterised as either an estimate
' or a quote. The caller sets OrderNo, which must be non-zero, and IsEstimate before the form
' loads. The Load handler then fills the report's parameters from those properties and from Cfg,
' applies the database logon through SetReportDatasource and hands the report to the viewer. The
' FormClosed handler takes the report back from the viewer and closes and disposes it, so the
' viewer is where the open document is kept.
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports AquilaBusinessLogicV3
Partial Public Class frmQuoteReport
    Inherits System.Windows.Forms.Form

    Private Order As Order

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private _OrderNo As Integer = 0
    Public Property OrderNo() As Integer
        Get
            Return _OrderNo
        End Get
        Set(ByVal Value As Integer)
            _OrderNo = Value
        End Set
    End Property

    Private _IsEstimate As Boolean
    Public Property IsEstimate() As Boolean
        Get
            Return _IsEstimate
        End Get
        Set(ByVal Value As Boolean)
            _IsEstimate = Value
        End Set
    End Property

    Private Sub frmQuotePlainPaperReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Zero is the default of _OrderNo, so this stops a form shown without OrderNo being set.
        If OrderNo = 0 Then Throw New Exception("Order number cannot be zero!")

        ' The chosen word goes both into the window title and into the @IsEstimate parameter,
        ' which therefore gets text, not a Boolean; with IsEstimate True and OrderNo 42 the title
        ' reads "Print Estimate - Estimate No. 42".
        Dim EstimateOrQuote As String = ""
        If _IsEstimate = True Then
            EstimateOrQuote = "Estimate"
        Else
            EstimateOrQuote = "Quote"
        End If

        Me.Text = "Print " & EstimateOrQuote & " - " & EstimateOrQuote & " No. " & OrderNo

        Dim rpt As New ReportDocument()

        Try
            ' Plain concatenation, so Cfg.ReportsPath needs its trailing separator.
            rpt.Load(Cfg.ReportsPath & "Quote.rpt")
        Catch ex As Exception
            MessageBox.Show("Could not load report from '" & Cfg.ReportsPath & "'." & vbNewLine & vbNewLine & "Error: " & ex.Message, "Report Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            rpt.Close()
            rpt.Dispose()
            ' Leaving here means the viewer has no ReportSource, so the FormClosed handler finds
            ' nothing to dispose.
            Exit Sub
        End Try

        Dim pvs As New ParameterValues()
        ' This one discrete value is reused for every parameter below: each block sets its value,
        ' looks the parameter up by its exact name as defined in Quote.rpt, clears that
        ' parameter's current values so only one remains, adds dv and applies the list back.
        Dim dv As New ParameterDiscreteValue()
        Dim pfds As ParameterFieldDefinitions
        Dim pfd As ParameterFieldDefinition


        pfds = rpt.DataDefinition.ParameterFields
        dv.Value = OrderNo
        pfd = pfds("@OrderNo")

        pvs = pfd.CurrentValues
        pvs.Clear()
        pvs.Add(dv)
        pfd.ApplyCurrentValues(pvs)

        '--------------Pass HeaderImagePath-----------------
        pfds = rpt.DataDefinition.ParameterFields
        ' When the configured header image file is missing, the fallback is built from the process
        ' working directory, not the program folder, and is not itself checked for existence.
        If IO.File.Exists(Cfg.ReportsHeaderImagePath) Then
            dv.Value = Cfg.ReportsHeaderImagePath
        Else
            dv.Value = System.Environment.CurrentDirectory & "\images\PelviriaReportHeader.jpg"
        End If
        pfd = pfds("@HeaderImagePath")
        pvs = pfd.CurrentValues
        pvs.Clear()
        pvs.Add(dv)
        pfd.ApplyCurrentValues(pvs)

        '--------------Pass FooterImagePath-----------------
        pfds = rpt.DataDefinition.ParameterFields
        ' Same fallback rule as for the header image.
        If IO.File.Exists(Cfg.ReportsFooterImagePath) Then
            dv.Value = Cfg.ReportsFooterImagePath
        Else
            dv.Value = System.Environment.CurrentDirectory & "\images\PelviriaReportFooter.jpg"
        End If
        pfd = pfds("@FooterImagePath")
        pvs = pfd.CurrentValues
        pvs.Clear()
        pvs.Add(dv)
        pfd.ApplyCurrentValues(pvs)

        '--------------Pass IsEstimate-----------------
        pfds = rpt.DataDefinition.ParameterFields
        dv.Value = EstimateOrQuote
        pfd = pfds("@IsEstimate")
        pvs = pfd.CurrentValues
        pvs.Clear()
        pvs.Add(dv)
        pfd.ApplyCurrentValues(pvs)


        '--------------Pass IsVATRegistered-----------------
        pfds = rpt.DataDefinition.ParameterFields
        ' The remaining parameters come straight from Cfg with no checks.
        dv.Value = Cfg.IsVATRegistered
        pfd = pfds("@IsVATRegistered")
        pvs = pfd.CurrentValues
        pvs.Clear()
        pvs.Add(dv)
        pfd.ApplyCurrentValues(pvs)

        '--------------Pass HeaderText-----------------
        pfds = rpt.DataDefinition.ParameterFields
        dv.Value = Cfg.ReportsHeaderText
        pfd = pfds("@HeaderText")
        pvs = pfd.CurrentValues
        pvs.Clear()
        pvs.Add(dv)
        pfd.ApplyCurrentValues(pvs)

        '--------------Pass FooterText1-----------------
        pfds = rpt.DataDefinition.ParameterFields
        dv.Value = Cfg.ReportsFooterText1
        pfd = pfds("@FooterText1")
        pvs = pfd.CurrentValues
        pvs.Clear()
        pvs.Add(dv)
        pfd.ApplyCurrentValues(pvs)

        '--------------Pass FooterText2-----------------
        pfds = rpt.DataDefinition.ParameterFields
        dv.Value = Cfg.ReportsFooterText2
        pfd = pfds("@FooterText2")
        pvs = pfd.CurrentValues
        pvs.Clear()
        pvs.Add(dv)
        pfd.ApplyCurrentValues(pvs)

        '--------------Pass FooterText3-----------------
        pfds = rpt.DataDefinition.ParameterFields
        dv.Value = Cfg.ReportsFooterText3
        pfd = pfds("@FooterText3")
        pvs = pfd.CurrentValues
        pvs.Clear()
        pvs.Add(dv)
        pfd.ApplyCurrentValues(pvs)

        ' Logon is applied after all parameters are set and before the viewer receives the report.
        SetReportDatasource(rpt)

        CrystalReportViewer1.ReportSource = rpt
    End Sub

    Private Sub frmQuoteReport_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' TryCast yields Nothing when the report failed to load and none was assigned.
        Dim doc As ReportDocument = TryCast(CrystalReportViewer1.ReportSource, ReportDocument)
        ' The viewer is detached first so it no longer refers to the document about to be
        ' disposed.
        CrystalReportViewer1.ReportSource = Nothing
        If doc IsNot Nothing Then
            doc.Close()
            doc.Dispose()
        End If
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

                ' Each table's connection info is set to the CRYSTAL_DB constants and handed back
                ' through ApplyLogOnInfo; subreport tables get the same four values below.
                table.ApplyLogOnInfo(ti)
            Next

            ' Every subreport's tables get the logon too.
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
            ' A failure shows the bare message and skips the remaining tables, but Load still
            ' hands the report to the viewer.
            MessageBox.Show(ex.Message)
        End Try


    End Sub

End Class
