''' <summary>
''' Shows ItemsToOrder.rpt from the configured reports folder, connected to the database named in
''' Globals rather than any connection stored in the report file.
''' </summary>
Public Class frmItemsNeededForOrdersReport
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    Private _NoPreview As Boolean = False
    Private _Rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument

    Public Property NoPreview() As Boolean
        Get
            Return _NoPreview
        End Get
        Set(ByVal Value As Boolean)
            _NoPreview = Value
        End Set
    End Property

    Private Sub frmItemsNeededForOrdersReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim oRpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' A load failure is only reported here, not rethrown, so the form still opens with an empty
        ' viewer.
        Try
            oRpt.Load(Cfg.ReportsPath & "ItemsToOrder.rpt")
        Catch ex As Exception
            MessageBox.Show("Could not load report from '" & Cfg.ReportsPath & "'." & ControlChars.NewLine & ControlChars.NewLine & "Error: " & ex.Message, "Report Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            oRpt.Dispose()
            Return
        End Try

        ' Logon details are applied before the document is given to the viewer, which fetches the
        ' data when it renders.
        SetReportDatasource(oRpt)
        Me.CrystalReportViewer1.ReportSource = oRpt
        _Rpt = oRpt

    End Sub

    Private Sub frmItemsNeededForOrdersReport_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        If Not _Rpt Is Nothing Then
            Me.CrystalReportViewer1.ReportSource = Nothing
            _Rpt.Close()
            _Rpt.Dispose()
            _Rpt = Nothing
        End If
    End Sub


    ''' <summary>
    ''' Points every table in the main report, and in every subreport, at the Globals
    ''' server and database. Errors are shown in a message box and not rethrown.
    ''' </summary>
    Private Sub SetReportDatasource(ByVal oRpt As CrystalDecisions.CrystalReports.Engine.ReportDocument)
        Try
            Dim oCRTable As CrystalDecisions.CrystalReports.Engine.Table
            Dim oCRDBInfo As CrystalDecisions.Shared.TableLogOnInfo

            'Loop through all the tables in the report
            For Each oCRTable In oRpt.Database.Tables
                With oCRTable
                    'Get the logon info of this table
                    oCRDBInfo = .LogOnInfo
                    'Set the server, database and user information of this table
                    With oCRDBInfo.ConnectionInfo
                        .ServerName = Globals.CRYSTAL_DB_SERVER
                        .UserID = Globals.CRYSTAL_DB_LOGIN_NAME
                        .Password = Globals.CRYSTAL_DB_PASSWORD
                        .DatabaseName = Globals.CRYSTAL_DB_NAME
                    End With

                    'Apply the new logon information to this table
                    .ApplyLogOnInfo(oCRDBInfo)

                End With

            Next

            If oRpt.Subreports.Count > 0 Then
                'Loop through all the tables in the report
                For Each oSubRpt As CrystalDecisions.CrystalReports.Engine.ReportDocument In oRpt.Subreports
                For Each oCRTable In oSubRpt.Database.Tables
                    With oCRTable
                        'Get the logon info of this table
                        oCRDBInfo = .LogOnInfo
                        'Set the server, database and user information of this table
                        With oCRDBInfo.ConnectionInfo
                            .ServerName = Globals.CRYSTAL_DB_SERVER
                            .UserID = Globals.CRYSTAL_DB_LOGIN_NAME
                            .Password = Globals.CRYSTAL_DB_PASSWORD
                            .DatabaseName = Globals.CRYSTAL_DB_NAME
                        End With

                        'Apply the new logon information to this table
                        .ApplyLogOnInfo(oCRDBInfo)

                    End With

                Next
                Next
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

End Class
