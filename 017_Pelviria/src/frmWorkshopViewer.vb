' Prints the workshop copy of one order and then closes itself. Load reads O3-Workshop.rpt, sets
' its OrderNo parameter from the property the caller filled in, applies the configured logon to
' every table and subreport table, and sends the report to the printer. It then releases the
' report and closes the form. The load-failure path and the normal path both end by closing the
' form.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Windows.Forms

Public Class frmWorkshopViewer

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
    If OrderNo = 0 Then
      ' OrderNo is still 0 unless the caller set it, and the throw comes before any report is
      ' created.
      Throw New Exception("Order number cannot be zero!")
    End If

    Dim oRpt As New ReportDocument
    Try
      oRpt.Load(Globals.Cfg.ReportsPath & "O3-Workshop.rpt")
    Catch ex As Exception
      MessageBox.Show("Could not load report from '" & Globals.Cfg.ReportsPath & _
                             "'." & vbCrLf & vbCrLf & "Error: " & ex.Message, _
                             "Report Error", _
                             MessageBoxButtons.OK, _
                             MessageBoxIcon.Exclamation)
      oRpt.Dispose()
      ' Unlike the workshop copy form, a failed load here also closes the form, leaving nothing
      ' open.
      Me.Close()
      Return
    End Try


    Dim prmValues As New ParameterValues()
    Dim discreteVal As New ParameterDiscreteValue

    Dim prmDefs As ParameterFieldDefinitions = oRpt.DataDefinition.ParameterFields
    Dim prmDef As ParameterFieldDefinition
    discreteVal.Value = OrderNo
    prmDef = prmDefs("OrderNo")
    prmValues = prmDef.CurrentValues
    prmValues.Clear()

    prmValues.Add(discreteVal)
    prmDef.ApplyCurrentValues(prmValues)


    SetReportDatasource(oRpt)
    Me.CrystalReportViewer1.ReportSource = oRpt

    ' Prints one copy, uncollated, from page 1 through page 99, so any pages after 99 are not
    ' printed.
    oRpt.PrintToPrinter(1, False, 1, 99)
    ' After printing, the viewer is detached first and then the report is closed and disposed, so
    ' the report is released inside Load before the form closes.
    Me.CrystalReportViewer1.ReportSource = Nothing
    oRpt.Close()
    oRpt.Dispose()
    Me.Close()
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
