/*
 * Gives the product sales report view model a permission flag set to true and six sample
 * sales-history rows for design-time display.
 */
using System.Collections.Generic;
using IXTETOR.DAL;
using static IXTETOR.DAL.ReportsProductSalesHistory;
using Pelviria.Pro.WPF.ViewModels.Reports.ProductReporting;

namespace Pelviria.Pro.WPF.DesignTimeData.Reports.ProductReporting
{
    public class DesignTimeProductSalesReportViewModel : ProductSalesReportViewModel
    {
        public DesignTimeProductSalesReportViewModel()
        {
            UserHasPermission = true;

            // A plain List, not an ObservableCollection, so rows added after construction raise no
            // collection-change notice of their own; only names and work phone numbers are filled.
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
