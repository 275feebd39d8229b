''' <summary>
''' Text for the paperwork trace log (Globals.PaperworkTracer): a report element's stored values as
''' "column=value" pairs.
''' </summary>
Public Module PaperworkTracing

    Public Function ElementDetails(ByVal info As System.Data.DataRow) As String
        If info Is Nothing Then Return String.Empty
        Return String.Join(", ", info.Table.Columns.Cast(Of System.Data.DataColumn)().Select(Function(c) c.ColumnName & "=" & Convert.ToString(info(c))))
    End Function

End Module
