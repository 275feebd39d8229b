' Exports sales records in a chosen date range to a comma-separated file, adding one column per
' tax that holds each order's amount for that tax. The OK handler fetches the sales, widens the
' table with the tax columns, fills them row by row while posting progress percentages on the
' message bus, and then writes captions and rows as CSV text. Cancelling works through the bus:
' Update sets Cancelled, and the fill loop checks it after each row. The subscription lasts only
' while the OK handler runs and is removed in its Finally block.
Imports System.Text
Imports System.IO
Imports Pelviria.MessageBus
Imports Unity


Namespace Accounts.Export
Public Class ExportSales
  Implements IMessageBusSubscriber

#Region "Constants"
  Private ReadOnly ExportSalesProgressChangedMessage As String = "ExportSalesProgressChanged"
  Private ReadOnly ExportSalesCancelledMessage As String = "ExportSalesCancelled"
#End Region

  Public Property Cancelled As Boolean

  Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

    SaveFileDialog1.ShowDialog()
    txtFilename.Text = SaveFileDialog1.FileName
    ' FileName is copied whatever the dialog returned, so OK stays enabled only while some
    ' filename is present.
    btnOk.Enabled = txtFilename.Text <> String.Empty

  End Sub

  Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

    Dim bus = DirectCast(Pelviria.Pro.WPF.IoC.Container.Resolve(Of IMessageBus)(), MessageBus.MessageBus)
    Dim progressWindow As Pelviria.Pro.WPF.Views.Generic.GenericProgressWindow = Nothing
    Try

      'performance monitoring

      Dim sw As New Stopwatch()
      sw.Start()

      Cursor = Cursors.WaitCursor
      progressWindow = Pelviria.Pro.WPF.IoC.Container.Resolve(Of Pelviria.Pro.WPF.Views.ViewFactory.IViewFactory)().CreateGenericProgressWindow("Exporting Sales Data to CSV", "Exporting Sales Data to CSV File - Please wait...", CInt(Me.Handle))
      progressWindow.Show()

      ' The subscription comes before the long loop so that cancel messages reach Update while the
      ' rows are filled.
      bus.Subscribe(ExportSalesCancelledMessage, Me)

      ' This stays Nothing unless the box is checked, so List receives either True or Nothing,
      ' never False.
      Dim exportPaid? As Boolean = Nothing
      If cbExportPaid.Checked Then
        exportPaid = True
      End If

      Dim recs = IXTETOR.Export.Sales.List(exportPaid, CDate(dtStartDate.Value).DayStart, CDate(dtEndDate.Value).DayEnd, ddlDateType.SelectedIndex + 1, cbExportCancelled.Checked, Nothing)
      ' Exiting here still runs Finally, which unsubscribes and closes the progress window, and it
      ' skips the success message.
      If recs.Count = 0 Then
        MessageBox.Show("There are no sales that match the criteria.", "Cannot Export", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Exit Sub
      End If

      Dim dt As DataTable = recs.ToDataTable()

      Dim Taxes = IXTETOR.Tax.FormattedList(Nothing)

      For Each Tax In Taxes

        Dim col As New DataColumn
        With col
          ' The tax id text becomes the column name so row cells can be addressed by id below,
          ' while Caption becomes the CSV header.
          .ColumnName = Tax.TaxId.ToString
          .Caption = Tax.FormattedDescription
        End With
        dt.Columns.Add(col)

      Next

      IXTETOR.Tax.List(Nothing)

      Dim rowIndex As Integer = 0

      Dim percentComplete = CInt(Math.Round(CDbl(rowIndex) / dt.Rows.Count * 100))

      For Each dr As DataRow In dt.Rows

        Dim taxRates = IXTETOR.Orders.TaxAmounts(CInt(dr("OrderNo")), Nothing)

        For Each Tax As IXTETOR.Tax.FormattedTax In Taxes
          ' When an order has no amount for a tax, its cell gets 0. The row is addressed through
          ' rowIndex, which advances in step with dr.
          dt.Rows(rowIndex)(Tax.TaxId.ToString) = If(taxRates.FirstOrDefault(Function(x) x.TaxId = Tax.TaxId)?.TaxAmount, 0D)
        Next

        taxRates = Nothing

        rowIndex += 1

        ' For example, with 8 rows the third row gives 3/8*100 = 37.5, which rounds to 38.
        percentComplete = CInt(Math.Round(CDbl(rowIndex) / dt.Rows.Count * 100))
        bus.PostNotification(ExportSalesProgressChangedMessage, percentComplete)
        ' Pumping messages lets the cancel notification and repaints get through during the loop.
        Application.DoEvents()

        If Cancelled Then
          ' Cancelled is reset so a later export on this form is not stopped at once. No file is
          ' written on this path.
          Cancelled = False
          Exit Sub
        End If

      Next

      Dim sb As New StringBuilder


      'Write Column Captions
      For Each col As DataColumn In dt.Columns
        sb.Append(col.Caption & ",")
      Next
      ' This drops the trailing comma.
      sb.Remove(sb.Length - 1, 1)
      sb.Append(ControlChars.NewLine)

      'Write Rows
      For Each row As DataRow In dt.Rows
        'Values
        Dim vals() As Object = row.ItemArray
        Dim i As Integer
        For i = 0 To vals.Length - 1
          Dim value As Object = vals(i)
          If value Is System.DBNull.Value Then value = String.Empty
          ' Values are not quoted, so embedded commas become spaces to keep the column count
          ' intact.
          value = value.ToString.Replace(",", " ")
          sb.Append(value & ",")
        Next
        sb.Remove(sb.Length - 1, 1)
        sb.Append(ControlChars.NewLine)
      Next


      'remove last newline
      sb.Remove(sb.Length - ControlChars.NewLine.Length, ControlChars.NewLine.Length)

      ' Any existing file at this path is overwritten.
      Dim sw2 As New StreamWriter(txtFilename.Text)
      sw2.Write(sb)
      sw2.Close()

      btnOk.Enabled = False
      btnCancel.Text = "&Close"

      Console.WriteLine($"Total: {sw.ElapsedMilliseconds}")

    Catch ex As Exception
      Trace.TraceError($"ExportSales.btnOk_Click() - EXCEPTION: {IXTETOR.Exceptions.ToString(ex)}")
      MessageBox.Show($"Could not export sales data.{ControlChars.NewLine}{ControlChars.NewLine}{ex.Message}", "Export Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
      ' The success message and Close are skipped, but Finally still cleans up.
      Exit Sub
    Finally
      bus.Unsubscribe(ExportSalesCancelledMessage, Me)
      If progressWindow IsNot Nothing Then progressWindow.Close()
      Cursor = Cursors.Default
    End Try

    MessageBox.Show("Sales Data Exported Ok.", "Export Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
    Me.Close()

  End Sub

  Private Sub frmPurchaseExporter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ddlDateType.SelectedIndex = 0
    dtStartDate.Value = Now
    dtEndDate.Value = Now
  End Sub

  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    Me.Close()
  End Sub

  ''' <summary>
  ''' Only the cancel message is acted on, and parm is ignored.
  ''' </summary>
  Public Sub Update(ByVal message As String, ByVal parm As Object) Implements IMessageBusSubscriber.Update
    Select Case message

      Case ExportSalesCancelledMessage
        Cancelled = True

    End Select

  End Sub
End Class
End Namespace
