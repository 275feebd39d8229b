/*
 * Upgrades every installation ticked on UpgradeSelectionPage, one at a time in list order,
 * awaiting each installer before starting the next. Server registrations go through
 * ServerInstaller, with the company name and description looked up in the registry by path; the
 * client and V3 database types go through ClientInstaller. The first failure clears Busy, logs and
 * tracks the exception, shows the error page and abandons the remaining items. If every item
 * succeeds the wizard moves to the finish page.
 */
using BrisaTro.Classes;
using Pelviria.Installation;
using System;
using System.ComponentModel;
using System.Linq;
using System.Threading.Tasks;


namespace BrisaTro.ViewModels
{
    public class UpgradeProgressPageViewModel : PageViewModelBase
    {

        private string _status;

        public string Status
        {
            get { return _status; }
            set
            {
                _status = value;
                this.OnPropertyChanged("Status");
                Log.WriteLine(_status);
            }
        }

        public UpgradeProgressPageViewModel(PageContainerViewModel pageContainer) : base(pageContainer) { }

        public void UpdateStatus(string str)
        {
            this.Status = str;
        }

        public async override Task Execute()
        {

            this.Busy = true;
            try
            {
                // Items follow the order the upgrade selection page built: servers by company
                // name, then clients by version, then V3 entries. That page routes here only when
                // no row with its V3 database product type string is selected. An item matching
                // none of the three product types below is skipped without a message.
                foreach (var installationItem in PageContainer.UpgradeSelectionPage.Installations.Where(x => x.IsSelected))
                {
                    if (installationItem.ProductType == RegistrationData.ProductTypes.RenvaTra)
                    {
                        try
                        {
                            // Set before the installer starts so the page and log show which item
                            // is in progress; installer messages then replace it through
                            // UpdateStatus.
                            Status = "Upgrading " + installationItem.ProductType + " at " + installationItem.Path;

                            var registry = new Registrations(false);
                            // Unlike the fresh server install, this passes true and false for the
                            // two flags and no V3 server, and reads the company details from the
                            // registry rather than from the info page.
                            var serverInstaller = new ServerInstaller(installationItem.Path, registry.GetServerCompanyNameByPath(installationItem.Path), registry.GetServerCompanyDescriptionByPath(installationItem.Path), UpdateStatus, true, false, null);
                            await serverInstaller.Install();

                        }
                        catch (Exception ex)
                        {
                            // Each inner catch handles a failure of one installer and returns at
                            // once, so later selected items are never attempted; the outer finally
                            // clears Busy again.
                            this.Busy = false;
                            Log.WriteLine("ERROR upgrading Pelviria Server: " + Exceptions.ToString(ex));
                            App.Telemetry.TrackException(ex);
                            
                            PageContainer.ErrorPage.ErrorMessage = "Could not upgrade Server software.";
                            PageContainer.CurrentPage = PageContainer.ErrorPage;
                            return;
                        }
                    }

                    if (installationItem.ProductType == RegistrationData.ProductTypes.PelviriaProClient)
                    {
                        try
                        {
                            Status = "Upgrading " + installationItem.ProductType + " at " + installationItem.Path;

                            // A client upgrade passes only the installed path, the status callback
                            // and true to ClientInstaller.
                            var clientInstaller = new ClientInstaller(installationItem.Path, UpdateStatus, true);
                            await clientInstaller.Install();

                        }
                        catch (Exception ex)
                        {
                            this.Busy = false;
                            Log.WriteLine("ERROR upgrading Pelviria Pro Client: " + Exceptions.ToString(ex));
                            App.Telemetry.TrackException(ex);

                            PageContainer.ErrorPage.ErrorMessage = "Could not upgrade Pelviria Pro Client software.";
                            PageContainer.CurrentPage = PageContainer.ErrorPage;
                            return;
                        }
                    }

                    // The V3 database type uses the same ClientInstaller call as the client type,
                    // and its failure shows the client error message.
                    if (installationItem.ProductType == RegistrationData.ProductTypes.V3Database)
                    {
                        try
                        {
                            Status = "Upgrading " + installationItem.ProductType + " at " + installationItem.Path;

                            var clientInstaller = new ClientInstaller(installationItem.Path, UpdateStatus, true);
                            await clientInstaller.Install();
                        }
                        catch (Exception ex)
                        {
                            this.Busy = false;
                            Log.WriteLine("ERROR upgrading Pelviria Pro Client: " + Exceptions.ToString(ex));
                            App.Telemetry.TrackException(ex);

                            PageContainer.ErrorPage.ErrorMessage = "Could not upgrade Pelviria Pro Client software.";
                            PageContainer.CurrentPage = PageContainer.ErrorPage;
                            return;
                        }
                    }
                }                
            }
            catch (Exception ex)
            {
                // Reached only for errors outside the per-item try blocks, such as while
                // enumerating the selection.
                Log.WriteLine("ERROR Upgrading Pelviria: " + Exceptions.ToString(ex));
                PageContainer.ErrorPage.ErrorMessage = "Could not upgrade Pelviria software.";
                PageContainer.CurrentPage = PageContainer.ErrorPage;
                return;
            }
            finally
            {
                this.Busy = false;
            }

            // Reached when no item failed, including when no selected item matched any of the
            // three types.
            PageContainer.CurrentPage = PageContainer.FinishPage;

        }

        public override string DisplayName
        {
            get { return "Please wait - upgrading Pelviria installations..."; }
        }

        public override bool CanMoveToNextPage
        {
            get { return false; }
        }

        public override void MoveToNextPage()
        {
        }

        public override bool CanMoveToPreviousPage
        {
            get { return false; }
        }

        public override void MoveToPreviousPage()
        {
        }
    }
}
