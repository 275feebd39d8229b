/*
 * Turns VAT return items into CSV text: a fixed header row, then one row per item, with rows
 * joined by Environment.NewLine and no newline after the final item. Dates use the current
 * culture's short date format.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Pelviria.Pro.WPF.Classes.Export.CSV.Interfaces;
using IXTETOR.Data;

namespace Pelviria.Pro.WPF.Classes.Export.CSV
{
    public class VatReturnItemCsvExportFileCreator : ICsvExportFileCreator<VatReturnItem>
    {
        public string CreateCsvFromData(IEnumerable<VatReturnItem> exportData)
        {
            //header
            var csv = "Date,Our Ref,Type,Sub Type,Comments,Net,VAT,Reconciled,VAT Box No." + System.Environment.NewLine;

            // The sequence is materialised once, so it is enumerated only once and LastOrDefault
            // can be compared against each item.
            var vatReturnItems = exportData.ToList();

            foreach (var v in vatReturnItems)
            {
                csv += v.Date.ToShortDateString() + ",";
                csv += v.OurRef + ",";
                csv += StripInvalidChars(v.Type) + ",";
                csv += StripInvalidChars(v.SubType) + ",";
                csv += StripInvalidChars(v.Comments) + ",";
                // A null amount gives an empty field; otherwise "F2" fixes two decimals, e.g. 12.5
                // is written as "12.50".
                csv += (v.Net == null ? "" : v.Net.GetValueOrDefault().ToString("F2")) + ",";
                csv += (v.Vat == null ? "" : v.Vat.GetValueOrDefault().ToString("F2")) + ",";
                csv += v.Reconciled + ",";
                csv += v.VatBoxNumber;

                if (v != vatReturnItems.LastOrDefault())
                {
                    csv += System.Environment.NewLine;
                }
            }

            return csv;
        }

        private string StripInvalidChars(string line)
        {
            // Fields are not quoted, so commas are dropped. Environment.NewLine is replaced before
            // the lone "\r" and "\n" passes, so on Windows "a\r\nb" becomes "a.b", not "a..b".
            return line.Replace(",", "").Replace(System.Environment.NewLine, ".").Replace("\r", "")
                .Replace("\t", " ").Replace("\n", ".");
        }
    }
}
