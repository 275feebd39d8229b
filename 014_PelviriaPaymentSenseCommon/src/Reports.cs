/*
 * Names the report kinds; Unknown is first, so it is the default value.
 */
namespace Pelviria.PaymentSense.Common
{
    public class Reports
    {
        public enum ReportTypes
        {
            Unknown,
            EndOfDay,
            Banking,
            ZReport,
            XReport
        }

    }
}
