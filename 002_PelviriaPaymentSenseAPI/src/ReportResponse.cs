using System.Collections.Generic;

namespace Pelviria.PaymentSense.API
{
    /// <summary>
    /// JSON reply for a terminal report fetched with GetReport; each line carries its text in
    /// value.
    /// </summary>
    public class ReportResponse
    {
        public List<ReportLine> reportLines { get; set; }
    }

    public class ReportLine
    {
        public string value { get; set; }
    }
}
