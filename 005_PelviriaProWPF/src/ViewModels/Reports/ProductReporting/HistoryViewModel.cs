/*
 * Backs a product sales history report. It holds a record key, the host view type, a date range
 * and the loaded rows, and it exposes commands that change the range and reload. Construction
 * checks the ViewProductSalesHistory permission, asks the adapter for lookup data, then starts a
 * load. Every load cancels the tokens of all earlier loads and hands the adapter's
 * LoadDataFromModel, this view model and a fresh token to the delayed executor, so fetching
 * happens in the adapter. Column check-box changes reach listeners through
 * OnColumnVisibilityChanged.
 */
namespace Pelviria.Pro.WPF.ViewModels.Reports.ProductReporting
{
    using Pro.WPF.ViewModels.Debugging;
    using Pro.WPF.Views.ViewFactory;
    using Pelviria.WPF.Framework.Commands;
    using Pelviria.WPF.Framework.ViewModels;
    using Shared;
    using static Shared.View;
    using Classes.Execution;
    using System;
    using System.Collections.Generic;
    using System.Threading;
    using System.Threading.Tasks;
    using System.Windows.Input;
    using User;
    using Pelviria.WPF.Framework.Validation;

    public class HistoryViewModel : ViewModelBase
    {
        private readonly IPelviriaUser _pelviriaUser;
        private readonly IHistoryViewModelDataAdapter<HistoryViewModel> _viewModelDataAdapter;
        private readonly IViewFactory _viewFactory;
        private readonly IDelayedExecutor _delayedExecutor;
        private DateTime _startDate;
        private DateTime _endDate;
        private int _primaryKey;
        private List<IXTETOR.DAL.ReportsProductSalesHistory.SalesHistoryListView> _salesHistoryData;
        private RelayCommand _popOutCommand, _searchCommand, _oneDayFilterCommand, _oneWeekFilterCommand, _oneMonthFilterCommand, _oneYearFilterCommand, _allTimeFilterCommand, _cancelSearchCommand;
        /// <summary>
        /// Holds one source per load started. Cancelling them all reaches any earlier load still in
        /// progress; cancelling the source of a load that has already ended does nothing to it.
        /// </summary>
        private readonly List<CancellationTokenSource> _cancellationTokenSources = new List<CancellationTokenSource>();


        /// <summary>
        /// Listeners receive the ColumnId and ColumnVisible values of the column whose check box
        /// changed.
        /// </summary>
        public delegate void OnColumnVisibilityChangedHandler(int columnId, bool visibility);
        public event OnColumnVisibilityChangedHandler OnColumnVisibilityChanged;
        private RelayCommand<IXTETOR.DAL.ListViewColumnData> _chooseColumnCheckBoxChangedCommand;

        /// <summary>
        /// Order matters here: UserHasPermission is set before the closing LoadDataFromModelAsync
        /// call, which returns at once when it is false. HostType and PrimaryKey are assigned
        /// before the adapter first receives this instance.
        /// </summary>
        public HistoryViewModel(int primaryKey, Views hostType, IPelviriaUser pelviriaUser, IHistoryViewModelDataAdapter<HistoryViewModel> viewModelDataAdapter, IViewFactory viewFactory, IAttributeValidator attributeValidator, IDelayedExecutor delayedExecutor) : base(attributeValidator)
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
            // The task is not awaited. LoadDataFromModelAsync contains no await, so it has already
            // handed the work to the delayed executor when the constructor returns.
            LoadDataFromModelAsync();
        }

        /// <summary>
        /// Leaves every dependency null and UserHasPermission false, so LoadDataFromModelAsync
        /// returns at once on such an instance.
        /// </summary>
        protected HistoryViewModel()
        {
        }

        /// <summary>
        /// Read by the can-execute check of PopOutCommand.
        /// </summary>
        public bool IsPoppedOut { get; set; }

        public bool UserHasPermission { get; set; }

        public Views HostType { get; set; }

        public List<IXTETOR.DAL.ListViewColumnData> Columns { get; set; }

        public List<IXTETOR.DAL.ReportsProductSalesHistory.SalesHistoryListView> SalesHistoryData
        {
            get => _salesHistoryData;
            set
            {
                // List<T> compares by reference. Assigning a new list with the same rows still
                // raises PropertyChanged; assigning the same list again does not.
                if (Equals(value, _salesHistoryData)) return;
                _salesHistoryData = value;
                OnPropertyChanged(nameof(SalesHistoryData));
            }
        }

        public int ListViewId { get; set; }

        public override async Task LoadDataFromModelAsync()
        {
            // Without the permission no load starts and no earlier load is cancelled.
            if (!UserHasPermission) return;

            // Cancelling before adding the new source leaves only the newest load with a live
            // token. For example, a second Search while the first is still fetching cancels the
            // first one's token.
            _cancellationTokenSources.ForEach(x => x.Cancel());

            var cts = new CancellationTokenSource();
            _cancellationTokenSources.Add(cts);
            // The executor's work is not awaited, so the returned task completes as soon as the
            // work is handed over, not when data arrives.
            _delayedExecutor.Execute((viewModel, cancellationToken) => _viewModelDataAdapter.LoadDataFromModel(viewModel, cancellationToken), this, cts.Token);
        }

        public int PrimaryKey
        {
            get => _primaryKey;
            set
            {
                // An equal key skips notification only. SetPrivateKey still reloads in that case.
                if (value == _primaryKey) return;
                _primaryKey = value;
                OnPropertyChanged(nameof(PrimaryKey));
            }
        }

        /// <summary>
        /// Sets the key and starts a reload; the reload runs even when the key matches the current
        /// one.
        /// </summary>
        public async Task SetPrivateKey(int primaryKey)
        {
            PrimaryKey = primaryKey;
            await LoadDataFromModelAsync();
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

        private void PopOut()
        {
        }

        /// <summary>
        /// Reloads with whatever StartDate and EndDate were last set, whether by a filter or by the
        /// view.
        /// </summary>
        public ICommand SearchCommand => _searchCommand ?? (_searchCommand = new RelayCommand(Search, () => true));

        /// <summary>
        /// async void lets the method fit RelayCommand's void action. The caller cannot await it.
        /// </summary>
        private async void Search()
        {
            await LoadDataFromModelAsync();
        }

        public ICommand OneDayFilterCommand => _oneDayFilterCommand ?? (_oneDayFilterCommand = new RelayCommand(OneDayFilter, () => true));

        private async void OneDayFilter()
        {
            // Both bounds come from separate DateTime.Now reads, so the range covers the current
            // day only.
            StartDate = DateTime.Now.FirstThingOnThatDay();
            EndDate = DateTime.Now.LastThingOnThatDay();
            await LoadDataFromModelAsync();
        }

        public ICommand OneWeekFilterCommand => _oneWeekFilterCommand ?? (_oneWeekFilterCommand = new RelayCommand(OneWeekFilter, () => true));

        private async void OneWeekFilter()
        {
            // Going back six days rather than seven gives seven calendar days including today. Run
            // on the 10th, the start comes from the 4th.
            StartDate = DateTime.Now.AddDays(-6).FirstThingOnThatDay();
            EndDate = DateTime.Now.LastThingOnThatDay();
            await LoadDataFromModelAsync();
        }

        public ICommand OneMonthFilterCommand => _oneMonthFilterCommand ?? (_oneMonthFilterCommand = new RelayCommand(OneMonthFilter, () => true));

        private async void OneMonthFilter()
        {
            // AddMonths clamps to the last valid day, so on 31 March the start comes from the last
            // day of February.
            StartDate = DateTime.Now.AddMonths(-1).FirstThingOnThatDay();
            EndDate = DateTime.Now.LastThingOnThatDay();
            await LoadDataFromModelAsync();
        }

        public ICommand OneYearFilterCommand => _oneYearFilterCommand ?? (_oneYearFilterCommand = new RelayCommand(OneYearFilter, () => true));

        private async void OneYearFilter()
        {
            // On 29 February, AddYears(-1) lands on 28 February of the previous year.
            StartDate = DateTime.Now.AddYears(-1).FirstThingOnThatDay();
            EndDate = DateTime.Now.LastThingOnThatDay();
            await LoadDataFromModelAsync();
        }

        public ICommand AllTimeFilterCommand => _allTimeFilterCommand ?? (_allTimeFilterCommand = new RelayCommand(AllTimeFilter, () => true));

        private async void AllTimeFilter()
        {
            // The start is the earliest value DateTime can hold, so only the end bound narrows
            // this range.
            StartDate = DateTime.MinValue;
            EndDate = DateTime.Now.LastThingOnThatDay();
            await LoadDataFromModelAsync();
        }

        public ICommand CancelSearchCommand => _cancelSearchCommand ?? (_cancelSearchCommand = new RelayCommand(CancelSearch, () => true));

        private void CancelSearch()
        {
            // Cancels every source, including the running load's source. A later search adds a
            // fresh source, so it is unaffected.
            _cancellationTokenSources.ForEach(x => x.Cancel());
        }

        public ICommand ChooseColumnCheckBoxChangedCommand => _chooseColumnCheckBoxChangedCommand ?? (_chooseColumnCheckBoxChangedCommand = new RelayCommand<IXTETOR.DAL.ListViewColumnData>(ChooseColumnCheckBoxChanged));

        private void ChooseColumnCheckBoxChanged(IXTETOR.DAL.ListViewColumnData column)
        {
            // With no subscribers attached, the ?. skips the call.
            OnColumnVisibilityChanged?.Invoke(column.ColumnId, column.ColumnVisible);
        }

        public void ColumnWidthChanged(int columnId, int width)
        {
        }

        public void UpdateColumnSortOrder(int columnId, int sortOrder)
        {
        }
    }
}
