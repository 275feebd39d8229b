/*
 * Loads purchase history for PurchasesReportViewModel and stores its per-user column layout. It
 * follows the same pattern as the sales report adapter, but writes PurchasesData and does no
 * tracing. LoadLookupData picks the list view from the host type and resets the range to today.
 * LoadDataFromModel skips a key of 0; otherwise it runs the query on a worker task under the wait
 * cursor and keeps the old rows when the token is cancelled.
 */
using System;
using System.Threading;
using System.Threading.Tasks;
using IXTETOR.DAL.Interfaces;
using static IXTETOR.DAL.ListViewsDynamic;
using Pelviria.Shared;
using Pelviria.User;
using IXTETOR.DAL;
using static IXTETOR.DAL.ReportsPurchaseHistory;

namespace Pelviria.Pro.WPF.ViewModels.Reports.ProductReporting
{
    public class PurchasesReportViewModelDataAdapter : IReportViewModelDataAdapter<PurchasesReportViewModel>
    {
        /// <summary>
        /// Uses CancellationToken.None, so this overload cannot be cancelled.
        /// </summary>
        public void LoadDataFromModel(PurchasesReportViewModel viewModel) => LoadDataFromModel(viewModel, System.Threading.CancellationToken.None);
        public void LoadRecordData(PurchasesReportViewModel viewModel) => LoadDataFromModel(viewModel);
        // Nothing is edited here, so there is nothing to save.
        public void SaveDataToModel(PurchasesReportViewModel viewModel)
        {
        }

        private readonly IPelviriaUser _pelviriaUser;
        private readonly IListViewsDynamic _listViewsDynamic;
        private readonly IReportsPurchaseHistory _purchasesHistory;

        public PurchasesReportViewModelDataAdapter(
            IPelviriaUser pelviriaUser,
            IListViewsDynamic listViewsDynamic,
            IReportsPurchaseHistory purchaseHistory)
        {
            _pelviriaUser = pelviriaUser;
            _listViewsDynamic = listViewsDynamic;
            _purchasesHistory = purchaseHistory;
        }

        public void LoadDataFromModel(PurchasesReportViewModel viewModel, CancellationToken cancellationToken)
        {
            // A key of 0 returns at once, leaving the wait cursor and PurchasesData as they were.
            if (viewModel.PrimaryKey == 0)
            {
                return;
            }

            viewModel.UseWaitCursor = true;
            GetData(viewModel, cancellationToken);
            viewModel.UseWaitCursor = false;
        }



        private void GetData(PurchasesReportViewModel viewModel, CancellationToken cancellationToken)
        {
            // Host type, key and dates are read on the worker thread when the query starts. The
            // token stops the task only if it is cancelled before the task starts.
            var task = Task.Run(() => _purchasesHistory.List(viewModel.PrimaryKey, viewModel.HostType, viewModel.StartDate, viewModel.EndDate), cancellationToken);

            try
            {
                // Throws OperationCanceledException on cancellation while the query may still be
                // running; its result is then discarded.
                task.Wait(cancellationToken);
            }
            catch (OperationCanceledException)
            {
                return;
            }

            // Covers a cancellation that Wait did not report, so a cancelled load never overwrites
            // PurchasesData.
            if (cancellationToken.IsCancellationRequested)
            {
                return;
            }

            viewModel.PurchasesData = task.Result;
        }


        public void LoadLookupData(PurchasesReportViewModel viewModel)
        {
            // Product hosts use their purchase-specific host types here; any host type not listed
            // keeps the current ListViewId.
            switch (viewModel.HostType)
            {
                case Shared.View.Views.ProductRelatedDocumentsPurchases:
                    viewModel.ListViewId = (int) IXTETOR.Config.ListViews.ListViewIds.ProductRelatedDocumentsPurchasesReportListView;
                    break;
                case Shared.View.Views.ProductPurchases:
                    viewModel.ListViewId = (int) IXTETOR.Config.ListViews.ListViewIds.ProductDetailsViewPurchasesReportListView;
                    break;
                case Shared.View.Views.Supplier:
                    viewModel.ListViewId = (int) IXTETOR.Config.ListViews.ListViewIds.SupplierDetailsViewPurchasesReportListView;
                    break;
                case Shared.View.Views.Customer:
                    viewModel.ListViewId = (int) IXTETOR.Config.ListViews.ListViewIds.CustomerPurchasesReportListView;
                    break;
                case Shared.View.Views.Order:
                    viewModel.ListViewId = (int) IXTETOR.Config.ListViews.ListViewIds.OrderDetailsViewPurchasesReportListView;
                    break;
                case Shared.View.Views.Salesperson:
                    viewModel.ListViewId = (int) IXTETOR.Config.ListViews.ListViewIds.SalespersonPurchasesReportListView;
                    break;
            }

            // Columns come from the chosen list view for the logged-in user, then the range is
            // reset to today.
            viewModel.Columns = _listViewsDynamic.ListColumns(_pelviriaUser.UserId, viewModel.ListViewId);
            viewModel.StartDate = DateTime.Now.FirstThingOnThatDay();
            viewModel.EndDate = DateTime.Now.LastThingOnThatDay();
        }

        /// <summary>
        /// Each layout update is stored against the current user's id.
        /// </summary>
        public void UpdateColumnVisibility(int columnId, bool visible)
        {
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
