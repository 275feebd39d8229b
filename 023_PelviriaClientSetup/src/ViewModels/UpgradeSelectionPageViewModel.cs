/*
 * Lists the registered client installations so the user can tick the ones to upgrade. The
 * constructor loads the registrations once and keeps only client entries. Next is enabled while at
 * least one entry is ticked; it checks that no client process is running, sets the finish page's
 * launch option and moves to UpgradeProgressPage, which reads the same Installations list. Back
 * clears every tick before returning to the upgrade-or-fresh choice.
 */
using Pelviria.ClientSetup.Classes;
using Pelviria.Installation;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;

namespace Pelviria.ClientSetup.ViewModels
{
    /// <summary>
    /// Plain data row for one installation; IsSelected has no change notification, so changes made
    /// to it in code are not pushed to bindings.
    /// </summary>
    public class InstallationItem
    {
        public string Path { get; set; }
        public string Version { get; set; }
        public string ProductType { get; set; }
        public bool IsSelected { get; set; }

    }

    public class UpgradeSelectionPageViewModel : PageViewModelBase
    {
        #region Installations

        public List<InstallationItem> Installations { get; set; }

        #endregion // Installations
        public bool IsUpdateInstall()
        {
            return Installations.Count(x => x.IsSelected) > 0;
        }

        public InstallationItem FirstSelectedInstallationInstance()
        {
            return Installations.FirstOrDefault(x => x.IsSelected);
        }

        public bool OnlyOneUpdateSelected()
        {
            return Installations.Count(x => x.IsSelected) == 1;
        }



        /// <summary>
        /// Leaves Installations null, so members that read it would throw until it is assigned.
        /// </summary>
        public UpgradeSelectionPageViewModel() { }

        public UpgradeSelectionPageViewModel(PageContainerViewModel pageContainer) : base(pageContainer)
        {
            Installations = new List<InstallationItem>();

            var gReportingService = new Registrations(false);


            // Versions are ordered as strings, so, for example, 10.2 sorts before 9.1.
            var instances = gReportingService.GetRegistrations().Where(i =>
                    i.ProductType == RegistrationData.ProductTypes.PelviriaProClient)
                .Select(i => new InstallationItem()
                {
                    Path = i.Path,
                    Version = i.Version,
                    ProductType = i.ProductType,
                    IsSelected = false

                }).OrderBy(x => x.Version).ToList();

            Installations.AddRange(instances);
        }
        #region DisplayName

        public override string DisplayName
        {
            get
            {
                return "Select Installations to be Upgraded";
            }
        }
        public override bool CanMoveToNextPage
        {
            get
            {
                return Installations.Count(x => x.IsSelected) > 0;
            }
        }


        public override void MoveToNextPage()
        {

            // Only client registrations are loaded, so this is true whenever anything is selected.
            // With no selection it skips the checks and goes straight to the progress page.
            if (Installations.Any(x => x.ProductType == RegistrationData.ProductTypes.PelviriaProClient && x.IsSelected))
            {
                var ec = new PelviriaClientDetector();

                if (ec.IsPelviriaClientProcessRunning())
                {
                    MessageBox.Show("Setup detected that the Pelviria Pro Client is running.\n\nPlease close all running instances of Pelviria Pro before continuing.", "Pelviria Pro Client Running", MessageBoxButton.OK, MessageBoxImage.Warning);
                    return;
                }

                // Inside this branch at least one item is selected, so the value comes down to
                // whether exactly one is selected: one tick gives true, two give false.
                // LaunchPelviriaPro is then preset to true whenever launching is allowed.
                PageContainer.FinishPage.CanLaunchPelviriaPro = (!IsUpdateInstall()) || (IsUpdateInstall() && OnlyOneUpdateSelected());
                PageContainer.FinishPage.LaunchPelviriaPro = PageContainer.FinishPage.CanLaunchPelviriaPro;
            }

            PageContainer.CurrentPage = PageContainer.UpgradeProgressPage;
        }

        public override bool CanMoveToPreviousPage
        {
            get
            {
                return true;
            }
        }

        public override void MoveToPreviousPage()
        {
            // Clearing the ticks means a later return to this page starts with nothing selected
            // and Next disabled.
            Installations.ForEach(x => x.IsSelected = false);

            PageContainer.CurrentPage = PageContainer.ChooseUpgradeOrFreshInstallationPage;
        }
        #endregion // DisplayName

    }
}
