Imports System.IO
Imports System.Text

Namespace Pro.WPF.Customers

    ''' <summary>
    ''' Writes every customer (IXTETOR.Export.Customers) to a CSV file: a header line of column
    ''' names, then one line per customer. Like the other exports, fields are not quoted, so commas
    ''' inside a value become spaces.
    ''' </summary>
    Public Class ExportCustomers

        Private ReadOnly _fileName As String

        Public Sub New(ByVal fileName As String)
            _fileName = fileName
        End Sub

        Public Sub DoExport()
            Dim customers = Global.IXTETOR.Export.Customers.List(Nothing)
            If customers Is Nothing Then customers = New List(Of Global.IXTETOR.Export.Customers.ListView)
            WriteCsv(ToDataTable(customers), _fileName)
        End Sub

        Friend Shared Sub WriteCsv(ByVal table As DataTable, ByVal fileName As String)
            Dim sb As New StringBuilder
            sb.AppendLine(String.Join(",", table.Columns.Cast(Of DataColumn).Select(Function(c) c.Caption)))
            For Each row As DataRow In table.Rows
                sb.AppendLine(String.Join(",", row.ItemArray.Select(Function(v) If(v Is DBNull.Value OrElse v Is Nothing, String.Empty, v.ToString().Replace(",", " ")))))
            Next
            File.WriteAllText(fileName, sb.ToString())
        End Sub

    End Class

End Namespace
