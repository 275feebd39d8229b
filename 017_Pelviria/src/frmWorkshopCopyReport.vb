' Shows the workshop copy of one order in a Crystal viewer. The caller sets OrderNo before showing
' the form. Load then reads O3-Workshop.rpt from the configured reports folder, puts the order
' number into the OrderNo parameter, applies the configured logon to every table and hands the
' report to the viewer. FormClosed takes that same report back from the viewer and releases it.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Windows.Forms

Public Class frmWorkshopCopyReport

  Private Order As AquilaBusinessLogicV3.Order
  Private _OrderNo As Integer = 0
  Public Property OrderNo() As Integer
    Get
      Return _OrderNo
    End Get
    Set(ByVal Value As Integer)
      _OrderNo = Value
    End Set
  End Property

  Private Sub frmWorkshopCopyReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' Zero is the field's initial value, so this catches a form shown without OrderNo being set;
    ' the throw comes before any report exists.
    If OrderNo = 0 Then
      Throw New Exception("Order number cannot be zero!")
    End If

    Me.Text = Me.Text + " - Order No. " & OrderNo

    Dim oRpt As New ReportDocument
    Try
      oRpt.Load(Globals.Cfg.ReportsPath & "O3-Workshop.rpt")
    Catch ex As Exception
      MessageBox.Show("Could not load report from '" & Globals.Cfg.ReportsPath & _
                             "'." & vbCrLf & vbCrLf & "Error: " & ex.Message, _
                             "Report Error", _
                             MessageBoxButtons.OK, _
                             MessageBoxIcon.Exclamation)
      ' On a failed load the empty document is disposed and the form stays open with an empty
      ' viewer.
      oRpt.Dispose()
      Return
    End Try


    Dim prmValues As New ParameterValues()
    Dim discreteVal As New ParameterDiscreteValue

    Dim prmDefs As ParameterFieldDefinitions = oRpt.DataDefinition.ParameterFields
    Dim prmDef As ParameterFieldDefinition
    discreteVal.Value = OrderNo
    prmDef = prmDefs("OrderNo")
    ' The current values are cleared before the single discrete value is added, so exactly one
    ' OrderNo is passed; ApplyCurrentValues commits it to the report.
    prmValues = prmDef.CurrentValues
    prmValues.Clear()

    prmValues.Add(discreteVal)
    prmDef.ApplyCurrentValues(prmValues)


    ' Logon details are set after the parameter and before the viewer receives the report.
    SetReportDatasource(oRpt)
    Me.CrystalReportViewer1.ReportSource = oRpt

  End Sub

  Private Sub frmWorkshopCopyReport_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
    Dim oRpt As ReportDocument = TryCast(Me.CrystalReportViewer1.ReportSource, ReportDocument)
    ' The viewer is cleared before the report is closed, so it no longer refers to a disposed
    ' document.
    Me.CrystalReportViewer1.ReportSource = Nothing
    If oRpt IsNot Nothing Then
      oRpt.Close()
      oRpt.Dispose()
    End If
  End Sub

  'use this for passing database connection login info at run time.  Convenient if your db connections change from design and run time.
  Private Sub SetReportDatasource(ByVal oRpt As ReportDocument)
    Try
      Dim oTable As Table
      Dim oLogOnInfo As TableLogOnInfo
      For Each oTable In oRpt.Database.Tables
        oLogOnInfo = oTable.LogOnInfo
        With oLogOnInfo.ConnectionInfo
          .ServerName = Globals.CRYSTAL_DB_SERVER
          .UserID = Globals.CRYSTAL_DB_LOGIN_NAME
          .Password = Globals.CRYSTAL_DB_PASSWORD
          .DatabaseName = Globals.CRYSTAL_DB_NAME
        End With
        oTable.ApplyLogOnInfo(oLogOnInfo)
      Next

      If oRpt.Subreports.Count > 0 Then
        For Each oSubRpt As ReportDocument In oRpt.Subreports
        For Each oTable In oSubRpt.Database.Tables
          oLogOnInfo = oTable.LogOnInfo
          With oLogOnInfo.ConnectionInfo
            .ServerName = Globals.CRYSTAL_DB_SERVER
            .UserID = Globals.CRYSTAL_DB_LOGIN_NAME
            .Password = Globals.CRYSTAL_DB_PASSWORD
            .DatabaseName = Globals.CRYSTAL_DB_NAME
          End With
          oTable.ApplyLogOnInfo(oLogOnInfo)
        Next
        Next
      End If
    Catch ex As Exception
      MessageBox.Show(ex.Message)
    End Try
  End Sub

End Class
