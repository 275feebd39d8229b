/*
 * Owns every wizard page view model and tracks which one is shown. The constructor builds all
 * pages, each holding a reference back to this container, then opens on WelcomePage. Pages move
 * the wizard by assigning CurrentPage, whose setter flips the IsCurrentPage flags, records the
 * page being left in PreviousPage and recomputes IsOnLastPage before notifying listeners. Page
 * constructors run inside CreatePages, so a page that reads another page from the container while
 * being constructed sees only the pages created before it.
 */
using System.Collections.ObjectModel;
using System.Collections.Generic;
using System.ComponentModel;

namespace Pelviria.ClientSetup.ViewModels
{
    public class PageContainerViewModel : INotifyPropertyChanged
    {

        #region PreviousPage

        /// <summary>
        /// Set by the CurrentPage setter to the page being left; it is null while WelcomePage is
        /// the first page shown.
        /// </summary>
        public PageViewModelBase PreviousPage { get; set; }

        #endregion // PreviousPage
        #region WelcomePage

        public WelcomePageViewModel WelcomePage { get; set; }

        #endregion // WelcomePage
        #region EulaPage

        public EulaPageViewModel EulaPage { get; set; }

        #endregion // EulaPage

        #region DetectExistingInstallationsPage

        public DetectExistingInstallationsPageViewModel DetectExistingInstallationsPage { get; set; }

        #endregion // DetectExistingInstallationsPage

        
        #region ChooseUpgradeOrFreshInstallationPage

        public ChooseUpgradeOrFreshInstallationPageViewModel ChooseUpgradeOrFreshInstallationPage { get; set; }

        #endregion // ChooseUpgradeOrFreshInstallationPage



        #region UpgradeSelectionPage

        public UpgradeSelectionPageViewModel UpgradeSelectionPage { get; set; }

        #endregion // UpgradeSelectionPage

        #region UpdateProgressPage

        public UpgradeProgressPageViewModel UpgradeProgressPage { get; set; }

        #endregion // UpdateProgressPage

        #region FinishPage

        public FinishPageViewModel FinishPage { get; set; }

        #endregion // FinishPage

        #region ErrorPage

        public ErrorPageViewModel ErrorPage { get; set; }

        #endregion // ErrorPage


        #region ClientPathInfoPage

        public ClientPathInfoPageViewModel ClientPathInfoPage { get; set; }

        #endregion // ClientPathInfoPage

        #region ClientInstallProgressPage

        public ClientInstallProgressPageViewModel ClientInstallProgressPage { get; set; }

        #endregion // ClientInstallProgressPage


        #region Constructor

        /// <summary>
        /// CreatePages must run before CurrentPage is assigned, because WelcomePage is null until
        /// then.
        /// </summary>
        public PageContainerViewModel()
        {
            CreatePages();

            CurrentPage = WelcomePage;
        }

        #endregion // Constructor

        #region Pages

        /// <summary>
        /// The constructor already calls CreatePages, so _pages is non-null on every read and the
        /// lazy branch does not run. Calling CreatePages again would replace every page property
        /// with fresh instances.
        /// </summary>
        public ReadOnlyCollection<PageViewModelBase> Pages
        {
            get
            {
                if (_pages == null)
                {

                    CreatePages();
                }
                return _pages;
            }
        }

        private void CreatePages()
        {
            WelcomePage = new WelcomePageViewModel(this);
            EulaPage = new EulaPageViewModel(this);
            DetectExistingInstallationsPage = new DetectExistingInstallationsPageViewModel(this);
            ChooseUpgradeOrFreshInstallationPage = new ChooseUpgradeOrFreshInstallationPageViewModel(this);
            UpgradeSelectionPage = new UpgradeSelectionPageViewModel(this);
            UpgradeProgressPage = new UpgradeProgressPageViewModel(this);
            FinishPage = new FinishPageViewModel(this);
            ErrorPage = new ErrorPageViewModel(this);
            ClientPathInfoPage = new ClientPathInfoPageViewModel(this);
            ClientInstallProgressPage = new ClientInstallProgressPageViewModel(this);


            // The collection holds one DetectExistingInstallationsPageViewModel constructed here.
            // It is a separate instance from the one stored in the DetectExistingInstallationsPage
            // property.
            var allPages = new List<PageViewModelBase>
            {
                new DetectExistingInstallationsPageViewModel(this),

            };

            _pages = new ReadOnlyCollection<PageViewModelBase>(allPages);
        }

        #endregion // Pages


        #region CurrentPage

        public PageViewModelBase CurrentPage
        {
            get { return _currentPage; }
            set
            {
                // Assigning the page that is already current does nothing, so PreviousPage is not
                // overwritten with that same page and no notification fires.
                if (value == _currentPage)
                    return;

                // The outgoing page is cleared before the incoming one is flagged, so when the
                // setter finishes only the new page reports IsCurrentPage as true.
                if (_currentPage != null)
                {
                    _currentPage.IsCurrentPage = false;
                }

                PreviousPage = _currentPage;

                _currentPage = value;

                if (_currentPage != null)
                {
                    _currentPage.IsCurrentPage = true;
                }

                // The Finish and Error pages both count as last; any other page, including null,
                // resets the flag. IsOnLastPage raises its own notification before CurrentPage
                // does.
                IsOnLastPage = CurrentPage == FinishPage || CurrentPage == ErrorPage;

                OnPropertyChanged("CurrentPage");
            }
        }

        #endregion // CurrentPage

        #region IsOnLastPage

        private bool _isOnLastPage;
        public bool IsOnLastPage
        {
            get { return _isOnLastPage; }
            set
            {
                _isOnLastPage = value;
                OnPropertyChanged("IsOnLastPage");
            }
        }

        #endregion // IsOnLastPage

        #region Fields

        ReadOnlyCollection<PageViewModelBase> _pages;
        PageViewModelBase _currentPage;

        #endregion // Fields


        public event PropertyChangedEventHandler PropertyChanged;

        private void OnPropertyChanged(string propertyName)
        {
            // Copying the delegate to a local means a handler that unsubscribes between the null
            // check and the call cannot cause a null invocation.
            var handler = PropertyChanged;

            handler?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }


    }
}
