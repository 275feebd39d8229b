''' <summary>
''' Opens a Crystal invoice report for one order, either shown in the form's viewer or sent straight
''' to the printer. Callers set OrderNo (which must be non-zero) and optionally NoPreview before the
''' form loads. The Load handler reads the report file from Cfg.ReportsPath, fills its parameters
''' from the order number and Cfg settings, and points its tables at the Globals database. It then
''' binds the viewer. The loaded document is kept in _Report, and the Closed handler releases it
''' whichever way the form closes.
''' </summary>
Public Class frmInvoiceReport
    Inherits System.Windows.Forms.Form


    Private Order As AquilaBusinessLogicV3.Order

    ''' <summary>
    ''' Holds the loaded document so the Closed handler can detach, close and dispose it.
    ''' </summary>
    Private _Report As CrystalDecisions.CrystalReports.Engine.ReportDocument

    ''' <summary>
    ''' Defaults to 0, which the Load handler rejects, so OrderNo must be set before the form is
    ''' shown.
    ''' </summary>
    Private _OrderNo As Integer = 0

    Public Property OrderNo() As Integer
        Get
            Return _OrderNo
        End Get
        Set(ByVal Value As Integer)
            _OrderNo = Value
        End Set
    End Property

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Read only at the end of the Load handler, so it must be set before the form is shown.
    ''' </summary>
    Private _NoPreview As Boolean = False


#End Region

    ''' <summary>
    ''' Set to True to print direct to printer rather than just viewing the report. Defaults to False.
    ''' </summary>
    Public Property NoPreview() As Boolean
        Get
            Return _NoPreview
        End Get
        Set(ByVal Value As Boolean)
            _NoPreview = Value
        End Set
    End Property


    Private Sub frmInvoiceReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The exception is thrown from the Load handler itself, so nothing has been loaded or
        ' bound at this point.
        If OrderNo = 0 Then
            Throw New System.Exception("Order number cannot be zero!")
        End If
        ' For OrderNo 1234 this appends " - Order No. 1234" to whatever caption the form already
        ' has.
        Me.Text &= " - Order No. " & OrderNo

        Dim oRpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' Stored before the Load call so that even a failed load leaves a document for the Closed
        ' handler to dispose.
        _Report = oRpt
        Try
            ' The file name is appended directly to the path, so Cfg.ReportsPath must already end
            ' with a path separator.
            oRpt.Load(Cfg.ReportsPath & "Invoice.rpt")
        Catch ex As Exception
            MessageBox.Show("Could not load report from '" & Cfg.ReportsPath & "'." & ControlChars.NewLine & ControlChars.NewLine & "Error: " & ex.Message, "Report Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Closing here raises Closed, which releases the document stored in _Report.
            Me.Close()
            Exit Sub
        End Try

        ''order list no
        Dim paraVal As New CrystalDecisions.Shared.ParameterValues
        ' A single discrete value object is reused for every parameter; each block overwrites
        ' Value and then applies it.
        Dim para As New CrystalDecisions.Shared.ParameterDiscreteValue
        Dim paraField As CrystalDecisions.CrystalReports.Engine.ParameterFieldDefinition
        Dim paraFields As CrystalDecisions.CrystalReports.Engine.ParameterFieldDefinitions
        ' Each parameter follows the same steps: look the field up by its report name, clear its
        ' current values, add the one value, then apply it back.
        paraFields = oRpt.DataDefinition.ParameterFields
        para.Value = OrderNo
        paraField = paraFields.Item("@OrderNo")
        paraVal = paraField.CurrentValues
        paraVal.Clear()
        paraVal.Add(para)
        paraField.ApplyCurrentValues(paraVal)

        ''Header Image path
        paraFields = oRpt.DataDefinition.ParameterFields
        ' If the configured file is missing, the path falls back to an images folder under the
        ' process's current directory, which is not necessarily the program's folder.
        If System.IO.File.Exists(Cfg.ReportsHeaderImagePath) Then
            para.Value = Cfg.ReportsHeaderImagePath
        Else
            para.Value = System.Environment.CurrentDirectory & "\images\PelviriaReportHeader.jpg"
        End If
        paraField = paraFields.Item("@HeaderImagePath")
        paraVal = paraField.CurrentValues
        paraVal.Clear()
        paraVal.Add(para)
        paraField.ApplyCurrentValues(paraVal)

        'Footer Image Path
        paraFields = oRpt.DataDefinition.ParameterFields
        If System.IO.File.Exists(Cfg.ReportsFooterImagePath) Then
            para.Value = Cfg.ReportsFooterImagePath
        Else
            para.Value = System.Environment.CurrentDirectory & "\images\PelviriaReportFooter.jpg"
        End If
        paraField = paraFields.Item("@FooterImagePath")
        paraVal = paraField.CurrentValues
        paraVal.Clear()
        paraVal.Add(para)
        paraField.ApplyCurrentValues(paraVal)

        'VAT Registerd
        paraFields = oRpt.DataDefinition.ParameterFields
        ' The Cfg flag is passed to the report as is; the report decides how it changes the
        ' invoice.
        para.Value = Cfg.IsVATRegistered
        paraField = paraFields.Item("@IsVATRegistered")
        paraVal = paraField.CurrentValues
        paraVal.Clear()
        paraVal.Add(para)
        paraField.ApplyCurrentValues(paraVal)

        paraFields = oRpt.DataDefinition.ParameterFields
        para.Value = Cfg.ReportsHeaderText
        paraField = paraFields.Item("@HeaderText")
        paraVal = paraField.CurrentValues
        paraVal.Clear()
        paraVal.Add(para)
        paraField.ApplyCurrentValues(paraVal)

        'Footer 1
        paraFields = oRpt.DataDefinition.ParameterFields
        para.Value = Cfg.ReportsFooterText1
        paraField = paraFields.Item("@FooterText1")
        paraVal = paraField.CurrentValues
        paraVal.Clear()
        paraVal.Add(para)
        paraField.ApplyCurrentValues(paraVal)

        'Footer 2
        paraFields = oRpt.DataDefinition.ParameterFields
        para.Value = Cfg.ReportsFooterText2
        paraField = paraFields.Item("@FooterText2")
        paraVal = paraField.CurrentValues
        paraVal.Clear()
        paraVal.Add(para)
        paraField.ApplyCurrentValues(paraVal)

        'Footer 3
        paraFields = oRpt.DataDefinition.ParameterFields
        para.Value = Cfg.ReportsFooterText3
        paraField = paraFields.Item("@FooterText3")
        paraVal = paraField.CurrentValues
        paraVal.Clear()
        paraVal.Add(para)
        paraField.ApplyCurrentValues(paraVal)

        ' Runs after all the parameters are set and before the viewer is bound, so the report
        ' queries the Globals database when it runs.
        SetReportDatasource(oRpt)
        Me.CrystalReportViewer1.ReportSource = oRpt

        If Me.NoPreview Then
            ' Prints one copy, not collated, from page 1 to page 99; pages after 99 are not
            ' printed.
            oRpt.PrintToPrinter(1, False, 1, 99)
            ' The viewer was already bound above, so Closed detaches it before disposing the
            ' document.
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Only the Load handler sets _Report, so there is nothing to release if loading never began.
    ''' </summary>
    Private Sub frmInvoiceReport_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        If Not _Report Is Nothing Then
            ' The viewer is detached first so it no longer refers to the document that is closed
            ' and disposed next.
            Me.CrystalReportViewer1.ReportSource = Nothing
            _Report.Close()
            _Report.Dispose()
            _Report = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same as in the items report form. It re-points the main report's tables and those of every
    ''' subreport, and shows any error without rethrowing.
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
                        ' The same four Globals values go onto every table, so all tables share
                        ' one server, database and login.
                        .ServerName = Globals.CRYSTAL_DB_SERVER
                        .UserID = Globals.CRYSTAL_DB_LOGIN_NAME
                        .Password = Globals.CRYSTAL_DB_PASSWORD
                        .DatabaseName = Globals.CRYSTAL_DB_NAME
                    End With

                    'Apply the new logon information to this table
                    .ApplyLogOnInfo(oCRDBInfo)

                End With

            Next

            ' oRpt.Database.Tables lists only the main report's own tables, so each subreport's
            ' tables need the logon applied separately.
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
            ' Only the message is shown; the Load handler still binds the viewer afterwards, so
            ' tables that were not re-pointed fail later, when the report runs.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

End Class
