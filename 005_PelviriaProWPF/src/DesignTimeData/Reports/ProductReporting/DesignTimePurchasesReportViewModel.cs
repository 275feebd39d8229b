/*
 * Design-time purchases report model with permission granted and no rows.
 */
using System.Collections.Generic;
using IXTETOR.DAL;
using static IXTETOR.DAL.ReportsPurchaseHistory;
using Pelviria.Pro.WPF.ViewModels.Reports.ProductReporting;

namespace Pelviria.Pro.WPF.DesignTimeData.Reports.ProductReporting
{
    public class DesignTimePurchasesReportViewModel : PurchasesReportViewModel
    {
        public DesignTimePurchasesReportViewModel()
        {
            UserHasPermission = true;
            // An empty list, not null, so bindings get a collection with zero items.
            PurchasesData = new List<PurchasesHistoryListView>();
        }
    }
}
