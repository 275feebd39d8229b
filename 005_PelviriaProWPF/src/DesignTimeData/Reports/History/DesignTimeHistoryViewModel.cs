/*
 * Presents sample sales-history rows on a product sales report view model, with the permission
 * flag on.
 */
using System.Collections.Generic;
using IXTETOR.DAL;
using static IXTETOR.DAL.ReportsProductSalesHistory;
using Pelviria.Pro.WPF.ViewModels.Reports.ProductReporting;

namespace Pelviria.Pro.WPF.DesignTimeData.Reports.History
{
    public class DesignTimeHistoryViewModel : ProductSalesReportViewModel
    {
        public DesignTimeHistoryViewModel()
        {
            UserHasPermission = true;

            // Each of the six rows fills only CustomerName and CustomerWorkTel; other columns keep
            // their defaults. The rows match DesignTimeProductSalesReportViewModel exactly.
            SalesHistoryData = new List<SalesHistoryListView>
            {
                new SalesHistoryListView{CustomerName = "Fred", CustomerWorkTel = "1234 5678901"},
                new SalesHistoryListView{CustomerName = "Bill", CustomerWorkTel = "1234 5765401"},
                new SalesHistoryListView{CustomerName = "Jane", CustomerWorkTel = "1434 56876401"},
                new SalesHistoryListView{CustomerName = "Sue", CustomerWorkTel = "1244 5635401"},
                new SalesHistoryListView{CustomerName = "Tom", CustomerWorkTel = "1234 5655501"},
                new SalesHistoryListView{CustomerName = "Bert", CustomerWorkTel = "1534 8766901"},
            };
        }
    }
}
