/*
 * Loads product sales history rows into a ProductSalesReportViewModel and keeps per-user column
 * settings for its list view. LoadLookupData sets what a load reads: it maps HostType to a list
 * view id, fetches that list's columns for the current user, and sets the range to today.
 * LoadDataFromModel skips key 0, sets the wait cursor, runs the history query on the thread pool
 * through GetData, then clears the cursor. A cancelled token ends the wait early and leaves
 * SalesHistoryData untouched. The three column update methods forward each change with the user's
 * id.
 */
namespace Pelviria.Pro.WPF.ViewModels.Reports.ProductReporting
{
    using Debugging;
    using IXTETOR.DAL;
    using IXTETOR.DAL.Interfaces;
    using Shared;
    using static Shared.View;
    using System;
    using System.Threading;
    using System.Threading.Tasks;
    using User;

    public class HistoryViewModelDataAdapter : IReportViewModelDataAdapter<ProductSalesReportViewModel>
    {
        /// <summary>
        /// The token-free overload passes CancellationToken.None, so such a load can never be
        /// cancelled and always waits for the query.
        /// </summary>
        public void LoadDataFromModel(ProductSalesReportViewModel viewModel) => LoadDataFromModel(viewModel, System.Threading.CancellationToken.None);
        /// <summary>
        /// Has no logic of its own; it runs the same uncancellable load.
        /// </summary>
        public void LoadRecordData(ProductSalesReportViewModel viewModel) => LoadDataFromModel(viewModel);
        // Nothing is edited here, so there is nothing to save.
        public void SaveDataToModel(ProductSalesReportViewModel viewModel)
        {
        }

        private readonly IPelviriaUser _pelviriaUser;
        private readonly IListViewsDynamic _listViewsDynamic;
        private readonly IReportsProductSalesHistory _productSalesHistory;

        public HistoryViewModelDataAdapter(IPelviriaUser pelviriaUser,
            IListViewsDynamic listViewsDynamic, IReportsProductSalesHistory productSalesHistory)
        {
            _pelviriaUser = pelviriaUser;
            _listViewsDynamic = listViewsDynamic;
            _productSalesHistory = productSalesHistory;
        }

        public void LoadDataFromModel(ProductSalesReportViewModel viewModel, CancellationToken cancellationToken)
        {
            Tracer.Log("START",
                           @"C:\projects\Pelviria\Version 4\Dev\WinForms\Pelviria Pro WPF\ViewModels\Reports\History\HistoryViewModelDataAdapter.cs",
                           nameof(this.LoadDataFromModel), 45);

            // A key of 0 returns before the wait cursor is set, so no query runs and
            // SalesHistoryData keeps its current value.
            if (viewModel.PrimaryKey == 0)
            {
                return;
            }

            Tracer.Log("Enabling wait cursor",
                @"C:\projects\Pelviria\Version 4\Dev\WinForms\Pelviria Pro WPF\ViewModels\Reports\History\HistoryViewModelDataAdapter.cs",
                           nameof(this.LoadDataFromModel), 52);

            // GetData returns normally when cancelled, so the cursor is cleared after a cancelled
            // fetch as well as after a completed one.
            viewModel.UseWaitCursor = true;

            GetData(viewModel, cancellationToken);

            Tracer.Log("Disabling wait cursor",
                           @"C:\projects\Pelviria\Version 4\Dev\WinForms\Pelviria Pro WPF\ViewModels\Reports\History\HistoryViewModelDataAdapter.cs",
                           nameof(LoadDataFromModel), 58);

            viewModel.UseWaitCursor = false;

            Tracer.Log("END",
                           @"C:\projects\Pelviria\Version 4\Dev\WinForms\Pelviria Pro WPF\ViewModels\Reports\History\HistoryViewModelDataAdapter.cs",
                           nameof(this.LoadDataFromModel), 61);
        }

        private void GetData(ProductSalesReportViewModel viewModel, CancellationToken cancellationToken)
        {
            Tracer.Log("START", @"C:\projects\Pelviria\Version 4\Dev\WinForms\Pelviria Pro WPF\ViewModels\Reports\History\HistoryViewModelDataAdapter.cs", nameof(this.GetData), 78);

            Tracer.Log("Starting task _productSalesHistory.List()", @"C:\projects\Pelviria\Version 4\Dev\WinForms\Pelviria Pro WPF\ViewModels\Reports\History\HistoryViewModelDataAdapter.cs", nameof(this.GetData), 84);

            // The token passed to Task.Run only prevents the query from starting if cancellation
            // comes before the task begins. List itself never sees the token, and the lambda reads
            // the key, host type and dates at the moment it runs.
            var task = Task.Run(() => _productSalesHistory.List(viewModel.PrimaryKey, viewModel.HostType, viewModel.StartDate, viewModel.EndDate), cancellationToken);

            try
            {
                Tracer.Log("Waiting on task or cancellation token.", @"C:\projects\Pelviria\Version 4\Dev\WinForms\Pelviria Pro WPF\ViewModels\Reports\History\HistoryViewModelDataAdapter.cs", nameof(this.GetData), 94);

                // Wait(token) throws OperationCanceledException as soon as the token is cancelled,
                // but this does not stop List. The abandoned query finishes on its own and its
                // result is dropped.
                task.Wait(cancellationToken);
            }
            catch (OperationCanceledException)
            {
                Tracer.Log("Got OperationCanceledException.", @"C:\projects\Pelviria\Version 4\Dev\WinForms\Pelviria Pro WPF\ViewModels\Reports\History\HistoryViewModelDataAdapter.cs", nameof(this.GetData), 99);

                return;
            }

            // Cancellation can still arrive after the wait returns. A load cancelled by this point
            // must not replace the rows with results that a newer search has superseded.
            if (cancellationToken.IsCancellationRequested)
            {
                Tracer.Log("cancellationToken.IsCancellationRequested is TRUE.", @"C:\projects\Pelviria\Version 4\Dev\WinForms\Pelviria Pro WPF\ViewModels\Reports\History\HistoryViewModelDataAdapter.cs", nameof(this.GetData), 105);

                return;
            }

            // The task has completed, so reading Result does not block.
            viewModel.SalesHistoryData = task.Result;

            Tracer.Log("END", @"C:\projects\Pelviria\Version 4\Dev\WinForms\Pelviria Pro WPF\ViewModels\Reports\History\HistoryViewModelDataAdapter.cs", nameof(this.GetData), 111);
        }

        public void LoadLookupData(ProductSalesReportViewModel viewModel)
        {
            // A HostType with no matching case leaves ListViewId at whatever value it already had.
            // StockAatPurchasePriceListView is the one host mapped to a purchases history list
            // instead of a sales history list.
            switch (viewModel.HostType)
            {
                case Views.ProductStockLevelsListView:
                    viewModel.ListViewId = (int)ListViews.SalesHistoryStockLevel;
                    break;
                case Views.BrandsListView:
                    viewModel.ListViewId = (int)ListViews.SalesHistoryBrand;
                    break;
                case Views.CategoriesListView:
                    viewModel.ListViewId = (int)ListViews.SalesHistoryCategory;
                    break;
                case Views.ManufacturersListView:
                    viewModel.ListViewId = (int)ListViews.SalesHistoryManufacturer;
                    break;
                case Views.SalesServicesListView:
                    viewModel.ListViewId = (int)ListViews.SalesHistorySalesService;
                    break;
                case Views.StockAatPurchasePriceListView:
                    viewModel.ListViewId = (int)ListViews.PurchasesHistoryPurchasePrice;
                    break;
            }

            // Get columns
            viewModel.Columns = _listViewsDynamic.ListColumns(_pelviriaUser.UserId, viewModel.ListViewId);

            // Each call resets the range to today, replacing any range set earlier.
            viewModel.StartDate = DateTime.Now.FirstThingOnThatDay();
            viewModel.EndDate = DateTime.Now.LastThingOnThatDay();
        }

        public void UpdateColumnVisibility(int columnId, bool visible)
        {
            // Every update carries the current user's id, so visibility, width and sort order are
            // kept per user rather than shared.
            _listViewsDynamic.UpdateColumnVisibility(columnId, visible, _pelviriaUser.UserId);
        }

        public void UpdateColumnWidth(int columnId, int width)
        {
            _listViewsDynamic.UpdateColumnWidth(columnId, width, _pelviriaUser.UserId);
        }

        public void UpdateColumnSortOrder(int columnId, int sortOrder)
        {
            _listViewsDynamic.UpdateColumnSortOrder(columnId, sortOrder, _pelviriaUser.UserId);
        }
    }
}
