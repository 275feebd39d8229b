/*
 * Runs the client upgrades the user ticked on UpgradeSelectionPage, then moves the wizard to the
 * finish page or the error page. Execute installs each selected client one after another, awaiting
 * each ClientInstaller in turn. Each installer's progress messages go through UpdateStatus into
 * Status, which is both shown and logged. Next and Back are disabled, so the only way off this
 * page is the navigation Execute performs.
 */
using Pelviria.ClientSetup.Classes;
using Pelviria.Installation;
using System;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;

namespace Pelviria.ClientSetup.ViewModels
{
    public class UpgradeProgressPageViewModel : PageViewModelBase
    {
        #region Status

        private string _status;

        public string Status
        {
            get { return _status; }
            // Every status change is written to the log as well as raised for binding.
            set
            {
                _status = value;
                OnPropertyChanged("Status");
                Log.WriteLine(_status);
            }
        }
        #endregion

        public UpgradeProgressPageViewModel(PageContainerViewModel pageContainer) : base(pageContainer)
        {
        }

        /// <summary>
        /// Passed to ClientInstaller as the status callback, so installer messages land in Status
        /// the same way as the messages set in this class.
        /// </summary>
        public void UpdateStatus(string str)
        {
            Status = str;
        }

        #region Execute Command

        public override async Task Execute()
        {
            Busy = true;
            try
            {
                // The await inside the loop makes the installs run one at a time; a failure ends
                // the loop, so selected items after it are not attempted.
                foreach (
                    var productToUpgrade in
                        PageContainer.UpgradeSelectionPage.Installations.Where(x => x.IsSelected))
                {

                    // Selected items of any other product type are skipped.
                    if (productToUpgrade.ProductType == RegistrationData.ProductTypes.PelviriaProClient)
                    {
                        try
                        {
                            Status = "Upgrading " + productToUpgrade.ProductType + " at " + productToUpgrade.Path;
                            var clientInstaller = new ClientInstaller(productToUpgrade.Path, UpdateStatus, true, true);
                            await clientInstaller.Install();
                        }
                        catch (Exception ex)
                        {
                            // The inner catch returns early, but the finally block still runs and
                            // sets Busy to false again.
                            Busy = false;
                            Log.WriteLine("ERROR upgrading Pelviria Pro Client: " + Exceptions.ToString(ex));
                            PageContainer.ErrorPage.ErrorMessage = "Could not upgrade Pelviria Pro Client software.";
                            PageContainer.CurrentPage = PageContainer.ErrorPage;
                            return;
                        }

                    }
                }
            }
            catch (Exception ex)
            {
                // Catches failures outside a single install, such as reading the selection, and
                // routes to the error page with a general message.
                Log.WriteLine("ERROR Upgrading Pelviria: " + Exceptions.ToString(ex));
                PageContainer.ErrorPage.ErrorMessage = "Could not upgrade Pelviria software.";
                PageContainer.CurrentPage = PageContainer.ErrorPage;
                return;
            }
            finally
            {
                Busy = false;
            }

            // Reached only when no catch returned, which includes the case where nothing was
            // selected.
            PageContainer.CurrentPage = PageContainer.FinishPage;

        }
        #endregion // Execute Command

        #region DisplayName

        public override string DisplayName
        {
            get
            {
                return "Please wait - upgrading Pelviria installations...";
            }
        }
        public override bool CanMoveToNextPage
        {
            get
            {
                return false;
            }
        }

        public override void MoveToNextPage()
        {
        }

        public override bool CanMoveToPreviousPage
        {
            get
            {
                return false;
            }
        }

        public override void MoveToPreviousPage()
        {
        }
        #endregion // DisplayName


    }
}
