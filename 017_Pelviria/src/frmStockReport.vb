Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Windows.Forms

Public Class frmStockReport

  Private m_oRpt As ReportDocument

  ''' <summary>
  ''' Loads StockReport.rpt, points its tables at the shop's database, then hands it to the viewer.
  ''' ReportsPath is joined straight to the file name, so it must end with a path separator.
  ''' </summary>
  Private Sub frmInvoiceReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Dim oRpt As New ReportDocument
    Try
      oRpt.Load(Globals.Cfg.ReportsPath & "StockReport.rpt")
    Catch ex As Exception
      MessageBox.Show("Could not load report from '" & Globals.Cfg.ReportsPath & _
                             "'." & vbCrLf & vbCrLf & "Error: " & ex.Message, _
                             "Report Error", _
                             MessageBoxButtons.OK, _
                             MessageBoxIcon.Exclamation)
      oRpt.Dispose()
      Return
    End Try

    ' Logon details are applied before the report reaches the viewer, so it connects to the
    ' configured database when it renders.
    SetReportDatasource(oRpt)
    Me.CrystalReportViewer1.ReportSource = oRpt
    m_oRpt = oRpt

  End Sub

  Private Sub frmStockReport_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
    If m_oRpt IsNot Nothing Then
      m_oRpt.Close()
      m_oRpt.Dispose()
      m_oRpt = Nothing
    End If
  End Sub

  'use this for passing database connection login info at run time.  Convenient if your db connections change from design and run time.
  Private Sub SetReportDatasource(ByVal oRpt As ReportDocument)
    ' Every table of the main report gets the same server, login and database, and so does every
    ' table of each subreport. Any error is shown in a message box and is not
    ' rethrown.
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
