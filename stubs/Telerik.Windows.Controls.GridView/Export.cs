// Stand-in for Telerik UI for WPF (Telerik.Windows.Controls.GridView.dll and .GridView.Export): writes the grid's
// shown rows and columns (with header and footer rows when asked) as CSV, tab-separated text or an HTML table,
// as an XLSX workbook (ClosedXML) or as a PDF table (PDFsharp).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using ClosedXML.Excel;
using PdfSharp.Drawing;
using PdfSharp.Pdf;

namespace Telerik.Windows.Controls
{
    public partial class GridViewDataControl
    {
        public void Export(Stream stream, GridViewExportOptions options)
        {
            var columns = VisibleColumns.ToList();
            var lines = new List<IEnumerable<string>>();
            if (options.ShowColumnHeaders)
                lines.Add(columns.Select(c => Convert.ToString(c.Header, CultureInfo.CurrentCulture)));
            lines.AddRange(Items.Cast<object>().Select(item => columns.Select(c => c.GetFormattedValue(item))));
            if (options.ShowColumnFooters)
                lines.Add(columns.Select(FooterText));

            string text;
            switch (options.Format)
            {
                case ExportFormat.Csv:
                    text = string.Join("\r\n", lines.Select(l => string.Join(",", l.Select(CsvField))));
                    break;
                case ExportFormat.Text:
                    text = string.Join("\r\n", lines.Select(l => string.Join("\t", l)));
                    break;
                case ExportFormat.Html:
                    text = "<table>" + string.Concat(lines.Select((l, i) =>
                        "<tr>" + string.Concat(l.Select(v => (i == 0 && options.ShowColumnHeaders ? "<th>" : "<td>") + WebUtility.HtmlEncode(v)
                            + (i == 0 && options.ShowColumnHeaders ? "</th>" : "</td>"))) + "</tr>")) + "</table>";
                    break;
                // ExcelML reaches this branch and throws in this stub, whereas Telerik's Export
                // writes ExcelML spreadsheet XML for that format.
                default:
                    throw new NotSupportedException(options.Format + " export is not supported.");
            }
            var bytes = (options.Encoding ?? Encoding.UTF8).GetBytes(text);
            stream.Write(bytes, 0, bytes.Length);
        }

        private static string CsvField(string value)
        {
            value = value ?? string.Empty;
            return value.IndexOfAny(new[] { ',', '"', '\r', '\n' }) >= 0 ? "\"" + value.Replace("\"", "\"\"") + "\"" : value;
        }

        public void ExportToXlsx(Stream stream, GridViewDocumentExportOptions options)
        {
            var columns = VisibleColumns.ToList();
            using (var workbook = new XLWorkbook())
            {
                var sheet = workbook.AddWorksheet("Sheet1");
                var row = 1;
                if (options.ShowColumnHeaders)
                {
                    for (var i = 0; i < columns.Count; i++)
                        sheet.Cell(row, i + 1).Value = Convert.ToString(columns[i].Header, CultureInfo.CurrentCulture);
                    sheet.Row(row).Style.Font.Bold = true;
                    row++;
                }
                foreach (var item in Items.Cast<object>())
                {
                    for (var i = 0; i < columns.Count; i++)
                    {
                        var cell = sheet.Cell(row, i + 1);
                        var value = columns[i].GetValueForItem(item);
                        switch (value)
                        {
                            case null: break;
                            case DateTime date: cell.Value = date; break;
                            case bool flag: cell.Value = flag; break;
                            case string _: cell.Value = (string)value; break;
                            case IConvertible number when IsNumber(value):
                                cell.Value = number.ToDouble(CultureInfo.InvariantCulture);
                                break;
                            default: cell.Value = columns[i].GetFormattedValue(item); break;
                        }
                        if (columns[i] is GridViewBoundColumnBase bound && !string.IsNullOrEmpty(bound.DataFormatString) && (value is DateTime || IsNumber(value)))
                            cell.Style.NumberFormat.Format = ExcelFormat(bound.DataFormatString);
                    }
                    row++;
                }
                if (options.ShowColumnFooters)
                {
                    for (var i = 0; i < columns.Count; i++)
                        sheet.Cell(row, i + 1).Value = FooterText(columns[i]);
                    sheet.Row(row).Style.Font.Bold = true;
                }
                if (options.AutoFitColumnsWidth)
                    sheet.Columns().AdjustToContents();
                workbook.SaveAs(stream);
            }
        }

        private static bool IsNumber(object value) =>
            value is byte || value is short || value is int || value is long || value is float || value is double || value is decimal;

        /// <summary>.NET "f2" becomes Excel "0.00", "dd-MM-yyyy" stays as is (Excel reads dd, MM and yyyy the same way).</summary>
        private static string ExcelFormat(string format)
        {
            if (format.Length >= 1 && "fFnN".IndexOf(format[0]) >= 0 && (format.Length == 1 || char.IsDigit(format[1])))
            {
                var decimals = format.Length > 1 ? int.Parse(format.Substring(1), CultureInfo.InvariantCulture) : 2;
                var integer = char.ToLowerInvariant(format[0]) == 'n' ? "#,##0" : "0";
                return decimals == 0 ? integer : integer + "." + new string('0', decimals);
            }
            return format;
        }

        public void ExportToPdf(Stream stream, GridViewPdfExportOptions options)
        {
            var columns = VisibleColumns.ToList();
            var rows = new List<string[]>();
            if (options.ShowColumnHeaders)
                rows.Add(columns.Select(c => Convert.ToString(c.Header, CultureInfo.CurrentCulture)).ToArray());
            rows.AddRange(Items.Cast<object>().Select(item => columns.Select(c => c.GetFormattedValue(item)).ToArray()));
            if (options.ShowColumnFooters)
                rows.Add(columns.Select(FooterText).ToArray());

            var landscape = options.PageOrientation == Telerik.Windows.Documents.Model.PageOrientation.Landscape
                            || options.PageOrientation == Telerik.Windows.Documents.Model.PageOrientation.Rotate270;
            // Fonts come from the Windows fonts folder unless the program has set its own font resolver.
            var font = new XFont("Arial", 8);
            var bold = new XFont("Arial", 8, XFontStyle.Bold);
            const double margin = 36, lineHeight = 12;
            using (var document = new PdfDocument())
            {
                PdfPage page = null;
                XGraphics graphics = null;
                double y = 0, usable = 0;
                double[] widths = null;
                for (var r = 0; r < rows.Count; r++)
                {
                    if (page == null || y + lineHeight > page.Height.Point - margin)
                    {
                        graphics?.Dispose();
                        page = document.AddPage();
                        page.Orientation = landscape ? PdfSharp.PageOrientation.Landscape : PdfSharp.PageOrientation.Portrait;
                        graphics = XGraphics.FromPdfPage(page);
                        y = margin;
                        usable = page.Width.Point - 2 * margin;
                        widths = widths ?? ColumnWidths(columns, rows, graphics, font, usable, options.AutoFitColumnsWidth);
                    }
                    var isHeader = r == 0 && options.ShowColumnHeaders || r == rows.Count - 1 && options.ShowColumnFooters;
                    var x = margin;
                    for (var c = 0; c < columns.Count; c++)
                    {
                        var text = Fit(rows[r][c] ?? string.Empty, graphics, isHeader ? bold : font, widths[c] - 4);
                        var format = columns[c].TextAlignment == System.Windows.TextAlignment.Right ? XStringFormats.TopRight
                            : columns[c].TextAlignment == System.Windows.TextAlignment.Center ? XStringFormats.TopCenter : XStringFormats.TopLeft;
                        graphics.DrawString(text, isHeader ? bold : font, XBrushes.Black, new XRect(x + 2, y, widths[c] - 4, lineHeight), format);
                        x += widths[c];
                    }
                    y += lineHeight;
                    if (isHeader)
                        graphics.DrawLine(XPens.Gray, margin, y - 1, margin + usable, y - 1);
                }
                graphics?.Dispose();
                if (document.PageCount == 0)
                    document.AddPage();
                document.Save(stream, false);
            }
        }

        /// <summary>Shares the page width out by each column's widest text (AutoFit) or by its on-screen width.</summary>
        private static double[] ColumnWidths(List<GridViewColumn> columns, List<string[]> rows, XGraphics graphics, XFont font, double usable, bool autoFit)
        {
            var wanted = columns.Select((c, i) => autoFit
                ? rows.Select(r => graphics.MeasureString(r[i] ?? string.Empty, font).Width).DefaultIfEmpty(10).Max() + 6
                : Math.Max(10, c.Width.DisplayValue)).ToArray();
            var total = wanted.Sum();
            return wanted.Select(w => total <= 0 ? usable / Math.Max(1, wanted.Length) : w * usable / total).ToArray();
        }

        private static string Fit(string text, XGraphics graphics, XFont font, double width)
        {
            if (graphics.MeasureString(text, font).Width <= width)
                return text;
            while (text.Length > 0 && graphics.MeasureString(text + "…", font).Width > width)
                text = text.Substring(0, text.Length - 1);
            return text + "…";
        }
    }
}
