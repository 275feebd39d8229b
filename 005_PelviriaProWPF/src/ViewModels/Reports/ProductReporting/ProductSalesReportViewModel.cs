/*
 * Drives a product sales history report that can be hosted in several views, keyed by a primary
 * key and a date range. The constructor checks the permission and sets the host type and key. It
 * then lets the data adapter fill the columns, the list view id and today's date range, and starts
 * a first load. Each load cancels every earlier token source and passes a fresh token to the
 * delayed executor, which runs the adapter's LoadDataFromModel against this view model. Date
 * filter commands set StartDate and EndDate and reload, while column commands persist layout
 * through the adapter.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Input;
using IXTETOR.DAL;
using static IXTETOR.DAL.ListViewsDynamic;
using static IXTETOR.DAL.ReportsProductSalesHistory;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Pelviria.WPF.Framework.Commands;
using Pelviria.Pro.WPF.Classes.Execution;
using Pelviria.Pro.WPF.ViewModels.Debugging;
using Pelviria.Shared;
using static Pelviria.Shared.View;
using Pelviria.User;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;

namespace Pelviria.Pro.WPF.ViewModels.Reports.ProductReporting
{
    public class ProductSalesReportViewModel : ViewModelBase, IReportPublicViewModel
    {

        private readonly IPelviriaUser _pelviriaUser;
        private readonly IReportViewModelDataAdapter<ProductSalesReportViewModel> _viewModelDataAdapter;
        private readonly IViewFactory _viewFactory;
        private readonly IDelayedExecutor _delayedExecutor;

        private DateTime _startDate;
        private DateTime _endDate;
        private int _primaryKey;
        /// <summary>
        /// Every token source ever issued is kept, so CancelSearch and each new load cancel all of
        /// them, including ones whose load has already finished.
        /// </summary>
        private readonly List<CancellationTokenSource> _cancellationTokenSources = new List<CancellationTokenSource>();


        public ProductSalesReportViewModel(int primaryKey,
            Shared.View.Views hostType,
            IPelviriaUser pelviriaUser,
            IReportViewModelDataAdapter<ProductSalesReportViewModel> viewModelDataAdapter, 
            IViewFactory viewFactory,
            IAttributeValidator attributeValidator, 
            IDelayedExecutor delayedExecutor) : base(attributeValidator)
        {
            Tracer.Log("CTOR");
            // HostType must be set before LoadLookupData, which picks the list view from it.
            this.HostType = hostType;

            _pelviriaUser = pelviriaUser;
            _viewModelDataAdapter = viewModelDataAdapter;
            _viewFactory = viewFactory;
            _delayedExecutor = delayedExecutor;
            // Set before the first load, because the adapter skips loading while the key is 0.
            PrimaryKey = primaryKey;

            // Checked once here; without the permission, LoadDataFromModelAsync returns before any
            // query.
            UserHasPermission = _pelviriaUser.HasPermission(Permissions.ViewProductSalesHistory);
            LoadDataAsyncCancellationSource = new CancellationTokenSource();

            // Fills Columns, ListViewId and a StartDate/EndDate covering today, which the first
            // load then uses.
            _viewModelDataAdapter.LoadLookupData(this);

            this.HelpButtonUrl = "https://www.helpdesk.example/Help/reports-live-reporting";

            // Not awaited, so the constructor returns once the load has been handed to the delayed
            // executor.
            LoadDataFromModelAsync();
        }

        /// <summary>
        /// Sets no services, key or dates, and starts no load.
        /// </summary>
        protected ProductSalesReportViewModel()
        {
        }



        public bool IsPoppedOut { get; set; }

        public bool UserHasPermission { get; set; }

        public Shared.View.Views HostType { get; set; }

        public List<ListViewColumnData> Columns { get; set; }

        private List<SalesHistoryListView> _salesHistoryData;

        public List<SalesHistoryListView> SalesHistoryData
        {
            get
            {
                return _salesHistoryData;
            }
            set
            {
                Tracer.Log("SET");

                // Equals on a List compares references, so assigning a new list always notifies,
                // even when its rows match.
                if (Equals(value, _salesHistoryData))
                {
                    return;
                }

                _salesHistoryData = value;
                OnPropertyChanged();
            }
        }

        public int ListViewId { get; set; }


        /// <summary>
        /// Awaits nothing itself; the query runs when the delayed executor invokes the lambda with
        /// this view model and the new token.
        /// </summary>
        public override async Task LoadDataFromModelAsync()
        {
            if (!UserHasPermission)
            {
                return;
            }

            // Cancel the previous load data call if it's still inflight.
            _cancellationTokenSources.ForEach(x => x.Cancel());
            // Each load gets a fresh source, so cancelling older loads never cancels this one.
            var cts = new CancellationTokenSource();
            _cancellationTokenSources.Add(cts);

            _delayedExecutor.Execute(((viewModel, cancellationToken) => _viewModelDataAdapter.LoadDataFromModel(viewModel, cancellationToken)), this, cts.Token);
        }


        public int PrimaryKey
        {
            get
            {
                return _primaryKey;
            }
            set
            {
                if (value == _primaryKey)
                {
                    return;
                }

                _primaryKey = value;
                OnPropertyChanged();
            }
        }

        /// <summary>
        /// Changes the key and reloads in one call. The reload also happens when the key is
        /// unchanged, since the setter's early return does not stop it.
        /// </summary>
        public async Task SetPrivateKey(int primaryKey)
        {
            PrimaryKey = primaryKey;
            await LoadDataFromModelAsync();
        }


        /// <summary>
        /// Does no work; the report only reads data.
        /// </summary>
        public override async Task SaveDataToModelAsync()
        {
            await Task.Run(() =>
            {
            });
        }


        public DateTime StartDate
        {
            get
            {
                return _startDate;
            }
            set
            {
                if (value.Equals(_startDate))
                {
                    return;
                }

                _startDate = value;
                OnPropertyChanged();
            }
        }

        public DateTime EndDate
        {
            get
            {
                return _endDate;
            }
            set
            {
                if (value.Equals(_endDate))
                {
                    return;
                }

                _endDate = value;
                OnPropertyChanged();
            }
        }

        private RelayCommand _popOutCommand;

        /// <summary>
        /// Created once on first access and then cached, like the other commands here.
        /// </summary>
        public ICommand PopOutCommand
        {
            get
            {
                return _popOutCommand ?? (_popOutCommand = new RelayCommand(PopOut, () => !IsPoppedOut));
            }
        }

        /// <summary>
        /// Opens a separate host window bound to this same view model, so both windows share its
        /// data and state.
        /// </summary>
        private void PopOut()
        {
            _viewFactory.CreateProductSalesReportViewHost(this, _viewFactory).Show();
        }


        private RelayCommand _searchCommand;

        public ICommand SearchCommand
        {
            get
            {
                return _searchCommand ?? (_searchCommand = new RelayCommand(Search, () => true));
            }
        }

        private async void Search()
        {
            await LoadDataFromModelAsync();
        }

        private RelayCommand _oneDayFilterCommand;

        public ICommand OneDayFilterCommand
        {
            get
            {
                return _oneDayFilterCommand ?? (_oneDayFilterCommand = new RelayCommand(OneDayFilter, () => true));
            }
        }

        private async void OneDayFilter()
        {
            StartDate = DateTime.Now.FirstThingOnThatDay();
            EndDate = DateTime.Now.LastThingOnThatDay();
            await LoadDataFromModelAsync();
        }

        private RelayCommand _oneWeekFilterCommand;

        public ICommand OneWeekFilterCommand
        {
            get
            {
                return _oneWeekFilterCommand ?? (_oneWeekFilterCommand = new RelayCommand(OneWeekFilter, () => true));
            }
        }

        private async void OneWeekFilter()
        {
            // AddDays(-6) gives seven calendar days including today. On the 10th, the range runs
            // from the start of the 4th to the end of the 10th.
            StartDate = DateTime.Now.AddDays(-6).FirstThingOnThatDay();
            EndDate = DateTime.Now.LastThingOnThatDay();
            await LoadDataFromModelAsync();
        }


        private RelayCommand _oneMonthFilterCommand;

        public ICommand OneMonthFilterCommand
        {
            get
            {
                return _oneMonthFilterCommand ?? (_oneMonthFilterCommand = new RelayCommand(OneMonthFilter, () => true));
            }
        }

        private async void OneMonthFilter()
        {
            // AddMonths clamps to the last day of a shorter month, so on 31 March the range starts
            // on the last day of February.
            StartDate = DateTime.Now.AddMonths(-1).FirstThingOnThatDay();
            EndDate = DateTime.Now.LastThingOnThatDay();
            await LoadDataFromModelAsync();
        }


        private RelayCommand _oneYearFilterCommand;

        public ICommand OneYearFilterCommand
        {
            get
            {
                return _oneYearFilterCommand ?? (_oneYearFilterCommand = new RelayCommand(OneYearFilter, () => true));
            }
        }

        private async void OneYearFilter()
        {
            // On 29 February, AddYears(-1) gives 28 February of the previous year.
            StartDate = DateTime.Now.AddYears(-1).FirstThingOnThatDay();
            EndDate = DateTime.Now.LastThingOnThatDay();
            await LoadDataFromModelAsync();
        }


        private RelayCommand _allTimeFilterCommand;

        public ICommand AllTimeFilterCommand
        {
            get
            {
                return _allTimeFilterCommand ?? (_allTimeFilterCommand = new RelayCommand(AllTimeFilter, () => true));
            }
        }

        private async void AllTimeFilter()
        {
            // Starting at DateTime.MinValue admits any record dated up to the end of today.
            StartDate = DateTime.MinValue;
            EndDate = DateTime.Now.LastThingOnThatDay();
            await LoadDataFromModelAsync();
        }


        private RelayCommand _cancelSearchCommand;

        public ICommand CancelSearchCommand
        {
            get
            {
                return _cancelSearchCommand ?? (_cancelSearchCommand = new RelayCommand(CancelSearch, () => true));
            }
        }

        private void CancelSearch()
        {
            // Cancels in-flight loads; the adapter then returns without replacing
            // SalesHistoryData, so the previous rows stay shown.
            _cancellationTokenSources.ForEach(x => x.Cancel());
        }

        public delegate void OnColumnVisibilityChangedHandler(int columnId, bool visibility);

        public event OnColumnVisibilityChangedHandler OnColumnVisibilityChanged;

        private RelayCommand<ListViewColumnData> _chooseColumnCheckBoxChangedCommand;

        public ICommand ChooseColumnCheckBoxChangedCommand
        {
            get
            {
                return _chooseColumnCheckBoxChangedCommand ?? (_chooseColumnCheckBoxChangedCommand = new RelayCommand<ListViewColumnData>(ChooseColumnCheckBoxChanged));
            }
        }

        /// <summary>
        /// Persists the new visibility through the adapter before notifying subscribers, so the
        /// saved setting already matches when they react.
        /// </summary>
        private void ChooseColumnCheckBoxChanged(ListViewColumnData column)
        {
            _viewModelDataAdapter.UpdateColumnVisibility(column.ColumnId, column.ColumnVisible);

            OnColumnVisibilityChanged?.Invoke(column.ColumnId, column.ColumnVisible);
        }

        /// <summary>
        /// Forwards to the adapter, which saves the width against the current user.
        /// </summary>
        public void ColumnWidthChanged(int columnId, int width)
        {
            _viewModelDataAdapter.UpdateColumnWidth(columnId, width);
        }
        /// <summary>
        /// Saved against the current user through the adapter, like width and visibility.
        /// </summary>
        public void UpdateColumnSortOrder(int columnId, int sortOrder)
        {
            _viewModelDataAdapter.UpdateColumnSortOrder(columnId, sortOrder);
        }
    }
}
