/*
 * Contract for listing purchase history rows for a record of the given view type between two
 * dates.
 */
using static Pelviria.Shared.View;
using System;
using System.Collections.Generic;


namespace IXTETOR.DAL
{
    public interface IReportsPurchaseHistory
    {
        List<ReportsPurchaseHistory.PurchasesHistoryListView> List(int primaryKey, Views hostType, DateTime fromDate, DateTime toDate);
    }
}
