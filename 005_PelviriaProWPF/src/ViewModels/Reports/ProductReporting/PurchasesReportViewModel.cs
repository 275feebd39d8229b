/*
 * Backs a purchases history report for one record. It holds the key, the host view type, a date
 * range and the loaded PurchasesData rows. The constructor checks the ViewProductSalesHistory
 * permission, has the adapter load lookup data, then starts a load. Each later search or date
 * filter cancels the tokens of all earlier loads and hands the adapter's LoadDataFromModel, this
 * instance and a new token to the delayed executor. Column visibility, width and sort changes go
 * to the adapter, and pop-out opens a host window that is given this same instance.
 */
namespace Pelviria.Pro.WPF.ViewModels.Reports.ProductReporting
{
    using Pro.WPF.ViewModels.Debugging;
    using Pro.WPF.Views.ViewFactory;
    using Pelviria.WPF.Framework.Commands;
    using Pelviria.WPF.Framework.ViewModels;
    using static IXTETOR.DAL.ReportsPurchaseHistory;
    using Shared;
    using static Shared.View;
    using Classes.Execution;
    using System;
    using System.Collections.Generic;
    using System.Printing;
    using System.Threading;
    using System.Threading.Tasks;
    using System.Windows.Input;
    using User;
    using Pelviria.WPF.Framework.Validation;

    public class PurchasesReportViewModel : ViewModelBase, IReportPublicViewModel
    {
        private readonly IPelviriaUser _pelviriaUser;
        private readonly IReportViewModelDataAdapter<PurchasesReportViewModel> _viewModelDataAdapter;
        private readonly IViewFactory _viewFactory;
        private readonly IDelayedExecutor _delayedExecutor;

        private DateTime _startDate;
        private DateTime _endDate;
        private int _primaryKey;
        private List<PurchasesHistoryListView> _purchasesData;
        private RelayCommand _popOutCommand, _searchCommand, _oneDayFilterCommand, _oneWeekFilterCommand, _oneMonthFilterCommand, _oneYearFilterCommand, _allTimeFilterCommand, _cancelSearchCommand;
        /// <summary>
        /// One source per load started. Because the list is cancelled as a whole, a new load or
        /// CancelSearch reaches every earlier load that is still running.
        /// </summary>
        private readonly List<CancellationTokenSource> _cancellationTokenSources = new List<CancellationTokenSource>();


        /// <summary>
        /// Raised after the adapter has been told about the change, with the column's id and its
        /// visible flag.
        /// </summary>
        public delegate void OnColumnVisibilityChangedHandler(int columnId, bool visibility);
        public event OnColumnVisibilityChangedHandler OnColumnVisibilityChanged;
        private RelayCommand<IXTETOR.DAL.ListViewColumnData> _chooseColumnCheckBoxChangedCommand;

        /// <summary>
        /// UserHasPermission must be set before the final LoadDataFromModelAsync call, which does
        /// nothing when it is false. HostType and PrimaryKey are set before the adapter is first
        /// handed this instance.
        /// </summary>
        public PurchasesReportViewModel(int primaryKey, Views hostType, IPelviriaUser pelviriaUser, IReportViewModelDataAdapter<PurchasesReportViewModel> viewModelDataAdapter, IViewFactory viewFactory, IAttributeValidator attributeValidator, IDelayedExecutor delayedExecutor) : base(attributeValidator)
        {
            HostType = hostType;
            _pelviriaUser = pelviriaUser;
            _viewModelDataAdapter = viewModelDataAdapter;
            _viewFactory = viewFactory;
            _delayedExecutor = delayedExecutor;
            PrimaryKey = primaryKey;
            UserHasPermission = _pelviriaUser.HasPermission(Permissions.ViewProductSalesHistory);
            LoadDataAsyncCancellationSource = new CancellationTokenSource();
            _viewModelDataAdapter.LoadLookupData(this);
            HelpButtonUrl = "https://www.help-centre.example/Help/reports-live-reporting";
            // Not awaited. The method has no await inside, so the work has already been passed to
            // the delayed executor when the constructor returns.
            LoadDataFromModelAsync();
        }

        /// <summary>
        /// With every dependency left null and UserHasPermission false, loading returns immediately
        /// on an instance built this way.
        /// </summary>
        protected PurchasesReportViewModel()
        {
        }

        public bool IsPoppedOut { get; set; }

        public bool UserHasPermission { get; set; }

        public Views HostType { get; set; }

        public List<IXTETOR.DAL.ListViewColumnData> Columns { get; set; }

        public List<PurchasesHistoryListView> PurchasesData
        {
            get => _purchasesData;
            set
            {
                // List<T> equality is by reference, so a new list with identical rows still
                // notifies the view, while setting the same list again does not.
                if (Equals(value, _purchasesData)) return;
                _purchasesData = value;
                OnPropertyChanged(nameof(PurchasesData));
            }
        }

        public int ListViewId { get; set; }

        public override async Task LoadDataFromModelAsync()
        {
            // Without the permission, both the new load and the cancellation of earlier loads are
            // skipped.
            if (!UserHasPermission) return;

            // Runs before the new source is added, so the new load is never cancelled by its own
            // call. A search started while another is fetching cancels the older one.
            _cancellationTokenSources.ForEach(x => x.Cancel());

            var cts = new CancellationTokenSource();
            _cancellationTokenSources.Add(cts);
            // The executor's work is not awaited, so this task ends once the load is handed over.
            _delayedExecutor.Execute((viewModel, cancellationToken) => _viewModelDataAdapter.LoadDataFromModel(viewModel, cancellationToken), this, cts.Token);
        }

        public int PrimaryKey
        {
            get => _primaryKey;
            set
            {
                if (value == _primaryKey) return;
                _primaryKey = value;
                OnPropertyChanged(nameof(PrimaryKey));
            }
        }

        /// <summary>
        /// Reloads even when the key is unchanged, because LoadDataFromModelAsync is called
        /// regardless of whether PrimaryKey raised a change.
        /// </summary>
        public async Task SetPrivateKey(int primaryKey)
        {
            PrimaryKey = primaryKey;
            await LoadDataFromModelAsync();
        }

        /// <summary>
        /// Writes nothing; the task completes after an empty delegate has run on the thread pool.
        /// </summary>
        public override async Task SaveDataToModelAsync()
        {
            await Task.Run(() =>
            {
            });
        }

        public DateTime StartDate
        {
            get => _startDate;
            set
            {
                if (value.Equals(_startDate)) return;
                _startDate = value;
                OnPropertyChanged(nameof(StartDate));
            }
        }

        public DateTime EndDate
        {
            get => _endDate;
            set
            {
                if (value.Equals(_endDate)) return;
                _endDate = value;
                OnPropertyChanged(nameof(EndDate));
            }
        }

        public ICommand PopOutCommand => _popOutCommand ?? (_popOutCommand =
            new RelayCommand(PopOut, () => !IsPoppedOut));

        /// <summary>
        /// Passes this very instance to the new host window, so both windows share one key, date
        /// range and data.
        /// </summary>
        private void PopOut()
        {
            _viewFactory.CreatePurchaseReportViewHost(this, _viewFactory).Show();
        }

        public ICommand SearchCommand => _searchCommand ?? (_searchCommand = new RelayCommand(Search, () => true));

        /// <summary>
        /// async void matches RelayCommand's void action, so the load cannot be awaited by the
        /// command.
        /// </summary>
        private async void Search()
        {
            await LoadDataFromModelAsync();
        }

        public ICommand OneDayFilterCommand => _oneDayFilterCommand ?? (_oneDayFilterCommand = new RelayCommand(OneDayFilter, () => true));

        private async void OneDayFilter()
        {
            // Each bound reads DateTime.Now separately; together they cover the current day.
            StartDate = DateTime.Now.FirstThingOnThatDay();
            EndDate = DateTime.Now.LastThingOnThatDay();
            await LoadDataFromModelAsync();
        }

        public ICommand OneWeekFilterCommand => _oneWeekFilterCommand ?? (_oneWeekFilterCommand = new RelayCommand(OneWeekFilter, () => true));

        private async void OneWeekFilter()
        {
            // Six days back plus today gives seven calendar days. Run on the 10th, the start is
            // taken from the 4th.
            StartDate = DateTime.Now.AddDays(-6).FirstThingOnThatDay();
            EndDate = DateTime.Now.LastThingOnThatDay();
            await LoadDataFromModelAsync();
        }

        public ICommand OneMonthFilterCommand => _oneMonthFilterCommand ?? (_oneMonthFilterCommand = new RelayCommand(OneMonthFilter, () => true));

        private async void OneMonthFilter()
        {
            // AddMonths keeps the day within the target month: from 31 March it yields the last
            // day of February.
            StartDate = DateTime.Now.AddMonths(-1).FirstThingOnThatDay();
            EndDate = DateTime.Now.LastThingOnThatDay();
            await LoadDataFromModelAsync();
        }

        public ICommand OneYearFilterCommand => _oneYearFilterCommand ?? (_oneYearFilterCommand = new RelayCommand(OneYearFilter, () => true));

        private async void OneYearFilter()
        {
            // From 29 February, AddYears(-1) gives 28 February of the year before.
            StartDate = DateTime.Now.AddYears(-1).FirstThingOnThatDay();
            EndDate = DateTime.Now.LastThingOnThatDay();
            await LoadDataFromModelAsync();
        }

        public ICommand AllTimeFilterCommand => _allTimeFilterCommand ?? (_allTimeFilterCommand = new RelayCommand(AllTimeFilter, () => true));

        private async void AllTimeFilter()
        {
            // DateTime.MinValue puts no lower limit on the dates, so only EndDate bounds the
            // search.
            StartDate = DateTime.MinValue;
            EndDate = DateTime.Now.LastThingOnThatDay();
            await LoadDataFromModelAsync();
        }

        public ICommand CancelSearchCommand => _cancelSearchCommand ?? (_cancelSearchCommand = new RelayCommand(CancelSearch, () => true));

        private void CancelSearch()
        {
            // Also cancels the source of the newest load. Since each search makes its own source,
            // the next search still runs.
            _cancellationTokenSources.ForEach(x => x.Cancel());
        }

        public ICommand ChooseColumnCheckBoxChangedCommand => _chooseColumnCheckBoxChangedCommand ?? (_chooseColumnCheckBoxChangedCommand = new RelayCommand<IXTETOR.DAL.ListViewColumnData>(ChooseColumnCheckBoxChanged));

        private void ChooseColumnCheckBoxChanged(IXTETOR.DAL.ListViewColumnData column)
        {
            // The adapter is called before listeners are notified, so a subscriber that rereads
            // column settings sees the change already passed on.
            _viewModelDataAdapter.UpdateColumnVisibility(column.ColumnId, column.ColumnVisible);
            OnColumnVisibilityChanged?.Invoke(column.ColumnId, column.ColumnVisible);
        }

        public void ColumnWidthChanged(int columnId, int width)
        {
            // Called from the view with a column id and its new width; it only forwards them.
            _viewModelDataAdapter.UpdateColumnWidth(columnId, width);
        }

        public void UpdateColumnSortOrder(int columnId, int sortOrder)
        {
            // Forwards the column's new sort position without changing any state in this view
            // model.
            _viewModelDataAdapter.UpdateColumnSortOrder(columnId, sortOrder);
        }
    }
}
