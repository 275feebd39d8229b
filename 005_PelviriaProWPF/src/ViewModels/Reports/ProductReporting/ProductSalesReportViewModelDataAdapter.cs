/*
 * Loads product sales history for ProductSalesReportViewModel and stores its per-user column
 * layout. LoadLookupData maps the host view to a list view id, loads that list's columns for the
 * current user and sets the range to today. LoadDataFromModel skips a key of 0 and turns the wait
 * cursor on. It then runs the history query on a worker task while the calling thread blocks on
 * it, and assigns the rows only if the token was not cancelled.
 */
using System;
using System.Threading;
using System.Threading.Tasks;
using Pelviria.Pro.WPF.ViewModels.Debugging;
using IXTETOR.DAL.Interfaces;
using static IXTETOR.DAL.ListViewsDynamic;
using Pelviria.Shared;
using Pelviria.User;
using IXTETOR.DAL;
using static IXTETOR.DAL.ReportsProductSalesHistory;

namespace Pelviria.Pro.WPF.ViewModels.Reports.ProductReporting
{
    public class ProductSalesReportViewModelDataAdapter : IReportViewModelDataAdapter<ProductSalesReportViewModel>
    {
        /// <summary>
        /// Runs with CancellationToken.None, so this load cannot be cancelled and only an exception
        /// stops the rows from being assigned.
        /// </summary>
        public void LoadDataFromModel(ProductSalesReportViewModel viewModel) => LoadDataFromModel(viewModel, System.Threading.CancellationToken.None);
        public void LoadRecordData(ProductSalesReportViewModel viewModel) => LoadDataFromModel(viewModel);
        // Nothing is edited here, so there is nothing to save.
        public void SaveDataToModel(ProductSalesReportViewModel viewModel)
        {
        }

        private readonly IPelviriaUser _pelviriaUser;
        private readonly IListViewsDynamic _listViewsDynamic;
        private readonly IReportsProductSalesHistory _productSalesHistory;

        public ProductSalesReportViewModelDataAdapter(
            IPelviriaUser pelviriaUser,
            IListViewsDynamic listViewsDynamic,
            IReportsProductSalesHistory productSalesHistory)
        {
            _pelviriaUser = pelviriaUser;
            _listViewsDynamic = listViewsDynamic;
            _productSalesHistory = productSalesHistory;
        }



        public void LoadDataFromModel(ProductSalesReportViewModel viewModel, CancellationToken cancellationToken)
        {
            Tracer.Log("START");

            // A key of 0 returns before the wait cursor is touched and leaves the existing data in
            // place.
            if (viewModel.PrimaryKey == 0)
            {
                return;
            }

            Tracer.Log("Enabling wait cursor");
            viewModel.UseWaitCursor = true;
            GetData(viewModel, cancellationToken);
            Tracer.Log("Disabling wait cursor");
            viewModel.UseWaitCursor = false;

            Tracer.Log("END");
        }



        private void GetData(ProductSalesReportViewModel viewModel, CancellationToken cancellationToken)
        {
            Tracer.Log("START");
            Tracer.Log("Starting task _productSalesHistory.List()");
            // The query reads the key, host type and dates on the worker thread when it starts, so
            // changes made afterwards are not seen by this run. The token stops the task only if
            // it is cancelled before the task starts.
            var task = Task.Run(() => _productSalesHistory.List(viewModel.PrimaryKey, viewModel.HostType, viewModel.StartDate, viewModel.EndDate), cancellationToken);

            try
            {
                Tracer.Log("Waiting on task or cancellation token.");
                // Wait(token) throws OperationCanceledException as soon as the token is cancelled,
                // even though the query keeps running. An exception from the query itself arrives
                // as an AggregateException, which is not caught here.
                task.Wait(cancellationToken);
            }
            catch (OperationCanceledException)
            {
                Tracer.Log("Got OperationCanceledException.");
                return;
            }

            // Catches a cancellation that did not surface from Wait, such as one requested after
            // the query finished, so cancelled results are never assigned.
            if (cancellationToken.IsCancellationRequested)
            {
                Tracer.Log("cancellationToken.IsCancellationRequested is TRUE.");
                return;
            }

            viewModel.SalesHistoryData = task.Result;
            Tracer.Log("END");
        }


        public void LoadLookupData(ProductSalesReportViewModel viewModel)
        {
            // Host types not listed leave ListViewId unchanged, so columns are then loaded for
            // whatever id it already held.
            switch (viewModel.HostType)
            {
                case Shared.View.Views.ProductRelatedDocuments:
                    viewModel.ListViewId = (int) IXTETOR.Config.ListViews.ListViewIds.ProductRelatedDocumentsSalesReportListView;
                    break;
                case Shared.View.Views.Product:
                    viewModel.ListViewId = (int) IXTETOR.Config.ListViews.ListViewIds.ProductDetailsFormProducReportListView;
                    break;
                case Shared.View.Views.Supplier:
                    viewModel.ListViewId = (int) IXTETOR.Config.ListViews.ListViewIds.SupplierDetailsFormProductReportListView;
                    break;
                case Shared.View.Views.Customer:
                    viewModel.ListViewId = (int) IXTETOR.Config.ListViews.ListViewIds.CustomerDetailsFormProducReportListView;
                    break;
                case Shared.View.Views.Order:
                    viewModel.ListViewId = (int) IXTETOR.Config.ListViews.ListViewIds.OrderSalesReportListView;
                    break;
                case Shared.View.Views.Salesperson:
                    viewModel.ListViewId = (int) IXTETOR.Config.ListViews.ListViewIds.SalespersonSalesReportListView;
                    break;
            }


            viewModel.Columns = _listViewsDynamic.ListColumns(_pelviriaUser.UserId, viewModel.ListViewId);
            // Covers today from its first to its last moment, so a fresh report shows only today's
            // sales.
            viewModel.StartDate = DateTime.Now.FirstThingOnThatDay();
            viewModel.EndDate = DateTime.Now.LastThingOnThatDay();
        }

        /// <summary>
        /// Layout changes are saved per user, keyed by the logged-in user's id.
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
