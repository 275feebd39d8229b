' Loads a Crystal report of one order and shows it in the form's viewer, worded as an estimate or
' a quote. The caller sets OrderNo, and optionally IsEstimate, before the form loads. The Load
' handler checks the order number and builds the window title. It loads SanitizedQuote.rpt, fills
' the report's named parameters from the order number, the document word and Globals.Cfg settings,
' and then applies the database logon through SetReportDatasource. The viewer gets the report
' last. FormClosed takes the report back from the viewer, then closes and disposes it.
Imports AquilaBusinessLogicV3

Public Class frmSanitizedQuoteReport
    Inherits System.Windows.Forms.Form
    Private Order As Order
    ''' <summary>
    ''' Zero means not set; the Load handler throws on it, so this must be assigned before the form
    ''' is shown.
    ''' </summary>
    Private _OrderNo As Integer = 0

#Region "Properties"
    Public Property OrderNo() As Integer
        Get
            Return Me._OrderNo
        End Get
        Set(ByVal value As Integer)
            Me._OrderNo = value
        End Set
    End Property

    Public Property IsEstimate() As Boolean
        Get
            Return Me._IsEstimate
        End Get
        Set(ByVal value As Boolean)
            Me._IsEstimate = value
        End Set
    End Property
#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Defaults to False, so a form shown without setting IsEstimate prints as a quote.
    ''' </summary>
    Private _IsEstimate As Boolean

    ''' <summary>
    ''' The steps run in order: guard, title, load file, parameters, logon, viewer. Every parameter
    ''' and the logon are set before the viewer receives the report.
    ''' </summary>
    Private Sub frmSanitizedQuoteReport_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim pv As CrystalDecisions.Shared.ParameterDiscreteValue
        Dim pfd As CrystalDecisions.CrystalReports.Engine.ParameterFieldDefinition
        Dim pfds As CrystalDecisions.CrystalReports.Engine.ParameterFieldDefinitions
        Dim pvs As CrystalDecisions.Shared.ParameterValues

        ' The exception fires before any report is created, so nothing needs disposing on this
        ' path.
        If Me.OrderNo = 0 Then
            Throw New Exception("Order number cannot be zero!")
        End If

        Dim DocumentType As String = ""
        If _IsEstimate Then
            DocumentType = "Estimate"
        Else
            DocumentType = "Quote"
        End If

        ' For example, IsEstimate False and OrderNo 1234 give "Print Sanitised Quote - Quote No.
        ' 1234".
        Me.Text = "Print Sanitised " & DocumentType & " - " & DocumentType & " No. " & Me.OrderNo

        Dim oRpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Try
            ' ReportsPath is joined without a separator, so it must end with one: "C:\Reports"
            ' would give "C:\ReportsSanitizedQuote.rpt".
            oRpt.Load(Globals.Cfg.ReportsPath & "SanitizedQuote.rpt")
        Catch ex As Exception
            ' The fallback is relative to the working directory. If it also fails, only the second
            ' error is shown and the form stays open with an empty viewer.
            Try
                oRpt.Load("..\Reports\SanitizedQuote.rpt")
            Catch ex2 As Exception
                MessageBox.Show(ex2.Message)
                oRpt.Dispose()
                Return
            End Try
        End Try

        pvs = New CrystalDecisions.Shared.ParameterValues()
        pv = New CrystalDecisions.Shared.ParameterDiscreteValue()
        pfds = oRpt.DataDefinition.ParameterFields

        ' Each block below repeats one pattern: set the shared pv.Value, look up a parameter by
        ' name, clear its current values, add pv and apply. The names must match the parameters
        ' defined in the .rpt file.
        pv.Value = Me.OrderNo
        pfd = pfds.Item("@OrderNo")
        pvs = pfd.CurrentValues
        pvs.Clear()
        pvs.Add(pv)
        pfd.ApplyCurrentValues(pvs)

        pfds = oRpt.DataDefinition.ParameterFields
        ' The configured header image is used only when that file exists; otherwise the fixed
        ' images path under the working directory is passed without being checked.
        If System.IO.File.Exists(Globals.Cfg.ReportsHeaderImagePath) Then
            pv.Value = Globals.Cfg.ReportsHeaderImagePath
        Else
            pv.Value = System.Environment.CurrentDirectory & "\images\PelviriaReportHeader.jpg"
        End If
        pfd = pfds.Item("@HeaderImagePath")
        pvs = pfd.CurrentValues
        pvs.Clear()
        pvs.Add(pv)
        pfd.ApplyCurrentValues(pvs)

        pfds = oRpt.DataDefinition.ParameterFields
        ' This falls back to the footer image the same way the header image does.
        If System.IO.File.Exists(Globals.Cfg.ReportsFooterImagePath) Then
            pv.Value = Globals.Cfg.ReportsFooterImagePath
        Else
            pv.Value = System.Environment.CurrentDirectory & "\images\PelviriaReportFooter.jpg"
        End If
        pfd = pfds.Item("@FooterImagePath")
        pvs = pfd.CurrentValues
        pvs.Clear()
        pvs.Add(pv)
        pfd.ApplyCurrentValues(pvs)


        pfds = oRpt.DataDefinition.ParameterFields
        ' The report receives the text "Estimate" or "Quote" here, not a Boolean.
        pv.Value = DocumentType
        pfd = pfds.Item("@IsEstimate")
        pvs = pfd.CurrentValues
        pvs.Clear()
        pvs.Add(pv)
        pfd.ApplyCurrentValues(pvs)

        pfds = oRpt.DataDefinition.ParameterFields
        pv.Value = Globals.Cfg.IsVATRegistered
        pfd = pfds.Item("@IsVATRegistered")
        pvs = pfd.CurrentValues
        pvs.Clear()
        pvs.Add(pv)
        pfd.ApplyCurrentValues(pvs)

        pfds = oRpt.DataDefinition.ParameterFields
        pv.Value = Globals.Cfg.ReportsHeaderText
        pfd = pfds.Item("@HeaderText")
        pvs = pfd.CurrentValues
        pvs.Clear()
        pvs.Add(pv)
        pfd.ApplyCurrentValues(pvs)

        pfds = oRpt.DataDefinition.ParameterFields
        pv.Value = Globals.Cfg.ReportsFooterText1
        pfd = pfds.Item("@FooterText1")
        pvs = pfd.CurrentValues
        pvs.Clear()
        pvs.Add(pv)
        pfd.ApplyCurrentValues(pvs)

        pfds = oRpt.DataDefinition.ParameterFields
        pv.Value = Globals.Cfg.ReportsFooterText2
        pfd = pfds.Item("@FooterText2")
        pvs = pfd.CurrentValues
        pvs.Clear()
        pvs.Add(pv)
        pfd.ApplyCurrentValues(pvs)

        pfds = oRpt.DataDefinition.ParameterFields
        pv.Value = Globals.Cfg.ReportsFooterText3
        pfd = pfds.Item("@FooterText3")
        pvs = pfd.CurrentValues
        pvs.Clear()
        pvs.Add(pv)
        pfd.ApplyCurrentValues(pvs)

        ' The logon runs after the parameters and before the viewer is given the report.
        Me.SetReportDatasource(oRpt)
        Me.CrystalReportViewer1.ReportSource = oRpt
    End Sub

    ''' <summary>
    ''' This acts only when the viewer holds a ReportDocument. After a failed load the source is
    ''' never set, and the load path has already disposed the document. Clearing ReportSource first
    ''' detaches the viewer before Close and Dispose.
    ''' </summary>
    Private Sub frmSanitizedQuoteReport_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Dim oRpt As CrystalDecisions.CrystalReports.Engine.ReportDocument = TryCast(Me.CrystalReportViewer1.ReportSource, CrystalDecisions.CrystalReports.Engine.ReportDocument)
        If oRpt IsNot Nothing Then
            Me.CrystalReportViewer1.ReportSource = Nothing
            oRpt.Close()
            oRpt.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Points every table of the main report, and of every subreport, at the shop
    ''' database. Errors are shown in a message box and not rethrown.
    ''' </summary>
    Private Sub SetReportDatasource(ByVal oRpt As CrystalDecisions.CrystalReports.Engine.ReportDocument)
        Try
            Dim rdtTable As CrystalDecisions.CrystalReports.Engine.Table
            ' Every table of the main report gets the same server, login, password and database
            ' from Globals.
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
            If oRpt.Subreports.Count > 0 Then
                ' Each subreport's own tables are walked with the same four settings.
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
            ' An error on one table skips all remaining tables, yet the Load handler still hands
            ' the report to the viewer.
            MessageBox.Show(ex.Message)
        End Try
    End Sub


End Class
