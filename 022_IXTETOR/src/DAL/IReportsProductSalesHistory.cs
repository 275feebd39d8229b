/*
 * Contract for listing product sales history rows for a record of the given view type between two
 * dates.
 */
using static Pelviria.Shared.View;
using System;
using System.Collections.Generic;


namespace IXTETOR.DAL
{
    public interface IReportsProductSalesHistory
    {
        List<ReportsProductSalesHistory.SalesHistoryListView> List(int primaryKey, Views hostType, DateTime fromDate, DateTime toDate);
    }
}
