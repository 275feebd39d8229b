/*
 * Holds one view model per wizard page and tracks which page is showing. Every page is built with
 * a reference to this container and moves the wizard by assigning CurrentPage. That setter clears
 * IsCurrentPage on the outgoing page, stores it in PreviousPage, marks the incoming page and
 * recomputes IsOnLastPage, which is true only on the finish or error page. The constructor builds
 * all pages before choosing the first one. PropertyChanged tells the bound view about CurrentPage
 * and IsOnLastPage changes.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;

namespace BrisaTro.ViewModels
{
    public class PageContainerViewModel : INotifyPropertyChanged
    {
        private ReadOnlyCollection<PageViewModelBase> _pages;

        public PageViewModelBase PreviousPage { get; set; }

        public PageViewModelBase CurrentPage
        {
            get { return _currentPage; }
            set
            {
                // Assigning the page already showing returns here, so PreviousPage keeps its value
                // and no change event is raised.
                if (value == _currentPage)
                    return;

                if (this._currentPage != null)
                {
                    this._currentPage.IsCurrentPage = false;
                }

                // PreviousPage takes the outgoing page even when that is null, as on the first
                // assignment from the constructor.
                this.PreviousPage = this._currentPage;
                _currentPage = value;

                if (this._currentPage != null)
                {
                    this._currentPage.IsCurrentPage = true;
                }

                // Compared by reference against the two terminal page instances built in
                // CreatePages; any other page, or null, gives false.
                IsOnLastPage = CurrentPage == FinishPage || CurrentPage == ErrorPage;

                OnPropertyChanged("CurrentPage");
            }
        }
        private PageViewModelBase _currentPage;

        public bool IsOnLastPage
        {
            get { return _isOnLastPage; }
            // There is no equality check here, so each page change also raises IsOnLastPage, even
            // when its value stays the same.
            set
            {
                _isOnLastPage = value;
                OnPropertyChanged("IsOnLastPage");
            }
        }

        private bool _isOnLastPage;

        public WelcomePageViewModel WelcomePage { get; set; }
        public EulaPageViewModel EulaPage { get; set; }
        public DetectExistingInstallationsPageViewModel DetectExistingInstallationsPage { get; set; }
        public ChooseUpgradeOrFreshInstallationPageViewModel ChooseUpgradeOrFreshInstallationPage { get; set; }
        public ChooseFreshInstallTypePageViewModel ChooseFreshInstallTypePage { get; set; }
        public UpgradeSelectionPageViewModel UpgradeSelectionPage { get; set; }
        public UpgradeProgressPageViewModel UpgradeProgressPage { get; set; }
        public FinishPageViewModel FinishPage { get; set; }
        public ErrorPageViewModel ErrorPage { get; set; }
        public ServerAndClientInfoPageViewModel ServerAndClientInfoPage { get; set; }
        public ServerInstallProgressPageViewModel ServerInstallProgressPage { get; set; }
        public ClientInstallProgressPageViewModel ClientInstallProgressPage { get; set; }

        public PageContainerViewModel()
        {
            // The pages must exist first. Assigning the still-null WelcomePage would hit the
            // equality early return in the setter, since _currentPage also starts null.
            this.CreatePages();
            //Initial page is Welcome Page
            this.CurrentPage = this.WelcomePage;
        }

        public ReadOnlyCollection<PageViewModelBase> Pages
        {
            get
            {
                // Calling CreatePages from here would replace every page property with new
                // instances, not just this list.
                if (this._pages == null)
                    this.CreatePages();

                return this._pages;
            }
        }

        /// <summary>
        /// Each page receives this container while this constructor is still running. During page
        /// construction CurrentPage is null, and page properties assigned later in this method are
        /// not yet set.
        /// </summary>
        private void CreatePages()
        {
            this.WelcomePage = new WelcomePageViewModel(this);
            this.EulaPage = new EulaPageViewModel(this);

            this.DetectExistingInstallationsPage = new DetectExistingInstallationsPageViewModel(this);
            this.ChooseUpgradeOrFreshInstallationPage = new ChooseUpgradeOrFreshInstallationPageViewModel(this);
            this.ChooseFreshInstallTypePage = new ChooseFreshInstallTypePageViewModel(this);
            this.UpgradeSelectionPage = new UpgradeSelectionPageViewModel(this);
            this.UpgradeProgressPage = new ViewModels.UpgradeProgressPageViewModel(this);
            this.FinishPage = new FinishPageViewModel(this);
            this.ErrorPage = new ErrorPageViewModel(this);

            this.ServerAndClientInfoPage = new ServerAndClientInfoPageViewModel(this);
            this.ServerInstallProgressPage = new ServerInstallProgressPageViewModel(this);
            this.ClientInstallProgressPage = new ClientInstallProgressPageViewModel(this);

            List<PageViewModelBase> list = new List<PageViewModelBase>();

            // The read-only collection wraps a one-element list holding its own
            // DetectExistingInstallationsPageViewModel instance, separate from the one stored in
            // DetectExistingInstallationsPage.
            list.Add(new DetectExistingInstallationsPageViewModel(this));
            _pages = new ReadOnlyCollection<PageViewModelBase>(list);
        }

        public event PropertyChangedEventHandler PropertyChanged;

        private void OnPropertyChanged(string propertyName)
        {
            // The handler is copied to a local first, so a subscriber removed between the null
            // check and the call cannot leave a null delegate to invoke.
            var handler = this.PropertyChanged;
            if (handler != null)
            {
                var e = new PropertyChangedEventArgs(propertyName);
                handler(this, e);
            }
        }
    }
}
