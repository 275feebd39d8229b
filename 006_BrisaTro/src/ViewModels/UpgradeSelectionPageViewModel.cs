/*
 * Lists the installations the user may upgrade and checks the selection before routing. The
 * constructor reads the registry once per product type: server registrations sorted by company
 * name then description, client registrations sorted by version, then any legacy V3 servers from
 * V3Upgrader sorted by name. MoveToNextPage refuses to mix a V3 database with other items or to
 * take more than one, and a single V3 database must report the ready status. It then sets up the
 * install type and info pages for a combined server and client install; any other selection goes
 * to UpgradeProgressPage.
 */
using Pelviria.Installation;
using BrisaTro.Classes;
using System.Collections.Generic;
using System.Linq;
using System.Windows;

namespace BrisaTro.ViewModels
{
    /// <summary>
    /// One selectable row. Setting CompanyName or CompanyDescription recomputes
    /// FormattedCompanyNameAndDescription, so name "Acme" with description "Main" gives "- Acme
    /// (Main)". Client rows set neither, which leaves it null.
    /// </summary>
    public class InstallationItem
    {
        public string Path { get; set; }
        public string Version { get; set; }
        public string ProductType { get; set; }
        public bool IsSelected { get; set; }
        public V3Upgrader.V3Server V3Server { get; set; }

        private string _CompanyName;
        public string CompanyName
        {
            get
            {
                return this._CompanyName;
            }
            set
            {
                this._CompanyName = value;
                // An object initializer that sets the name first leaves "- Acme ()" here briefly,
                // until the description setter runs.
                this.FormattedCompanyNameAndDescription = string.Format("- {0} ({1})", this.CompanyName, this.CompanyDescription);
            }
        }

        private string _CompanyDescription;
        public string CompanyDescription
        {
            get
            {
                return this._CompanyDescription;
            }
            set
            {
                this._CompanyDescription = value;
                this.FormattedCompanyNameAndDescription = string.Format("- {0} ({1})", this.CompanyName, this.CompanyDescription);
            }
        }
        /// <summary>
        /// Has a public setter, but any later name or description assignment replaces whatever was
        /// put here.
        /// </summary>
        public string FormattedCompanyNameAndDescription { get; set; }
    }

    public class UpgradeSelectionPageViewModel : PageViewModelBase
    {
        public List<InstallationItem> Installations { get; set; }

        /// <summary>
        /// Set only when a V3 database is chosen; ServerInstallProgressPage passes it to
        /// ServerInstaller.
        /// </summary>
        public V3Upgrader.V3Server V3Server { get; set; }

        /// <summary>
        /// This constructor builds no list, so Installations stays null.
        /// </summary>
        public UpgradeSelectionPageViewModel() : base()
        {
        }

        public UpgradeSelectionPageViewModel(PageContainerViewModel pageContainer) : base(pageContainer)
        {

            Installations = new List<InstallationItem>();
            // GetRegistrations is called twice below on this same instance, once per product type.
            var registry = new Registrations(false);

            //Get all Pelviria server installations and add to Installations
            //List by name
            var installations = registry.GetRegistrations()
                .Where(i => i.ProductType == RegistrationData.ProductTypes.RenvaTra)
                .Select(i =>
                new InstallationItem() { Path = i.Path, Version = i.Version, ProductType = i.ProductType, IsSelected = false, CompanyName = registry.GetServerCompanyNameByPath(i.Path), CompanyDescription = registry.GetServerCompanyDescriptionByPath(i.Path) }
                ).OrderBy(x => x.CompanyName).ThenBy(x => x.CompanyDescription).ToList();

            this.Installations.AddRange(installations);

            //Get all Pelviria client installations and add to Installations
            //List by version
            installations = registry.GetRegistrations()
                .Where(i => i.ProductType == RegistrationData.ProductTypes.PelviriaProClient)
                .Select(i =>
                new InstallationItem() { Path = i.Path, Version = i.Version, ProductType = i.ProductType, IsSelected = false }
                ).OrderBy(x=>x.Version).ToList();

            this.Installations.AddRange(installations);

            //Check for servers which can be upgraded (from V3 Pelviria)
            Log.WriteLine("Detecting Legacy V3 Installations for Upgrade...");
            var v3upgrader = new V3Upgrader();
            var v3Servers = v3upgrader.GetV3Servers();
            // When GetV3Servers returns null, no V3 rows are added and no count is logged.
            if (v3Servers != null)
            {
                Log.WriteLine($"Found {v3Servers.Count} V3 servers eligible for upgrade.");
                // For V3 rows, Path carries the server's SchemaVersion, which MoveToNextPage
                // compares with the V3Upgrader status constants. ProductType is the literal string
                // that the counts below match on.
                installations = v3Servers.Select(
                i => new InstallationItem() { Path = i.SchemaVersion, Version = "3", ProductType = "Pelviria V3 Database", IsSelected = false, CompanyName = i.CompanyName, CompanyDescription = "Upgrade from V3 to V4", V3Server = i }
                ).OrderBy(x => x.CompanyName).ToList();

                this.Installations.AddRange(installations);
            }

        }

        public override string DisplayName
        {
            get { return "Select Installations to be Upgraded"; }
        }

        public override bool CanMoveToNextPage
        {
            get
            {
                // True when at least one row is ticked; the mixing rules are checked only when
                // Next is pressed.
                return Installations.Where(x => x.IsSelected).Count() > 0;
            }
        }

        public override void MoveToNextPage()
        {
            var v3DbsToUpgrade = Installations.Where(x => x.ProductType == "Pelviria V3 Database" && x.IsSelected).Count();
            var nonv3ItemsToUpgrade = Installations.Where(x => x.ProductType != "Pelviria V3 Database" && x.IsSelected).Count();

            // One V3 database plus one client is refused here, and two V3 databases alone are
            // refused next. Exactly one V3 database alone continues, and no V3 database goes to
            // the progress page.
            if (v3DbsToUpgrade > 0 && nonv3ItemsToUpgrade > 0)
            {
                MessageBox.Show("You cannot upgrade Pelviria V3 and Pelviria V4 at the same time.", "Cannot Upgrade V3 and V4 at Same Time", MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }
            else if (v3DbsToUpgrade > 1)
            {
                MessageBox.Show("You can only upgrade one Pelviria V3 Database at a time.", "Too Many Pelviria V3 Databases Selected", MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }
            else if (v3DbsToUpgrade == 1)
            {
                //GO to server install page, flag to upgrade.
                var v3DbToUpgrade = Installations.FirstOrDefault(x => x.ProductType == "Pelviria V3 Database" && x.IsSelected);

                // The offline status is checked first for its own message. Any other value that is
                // not the ready constant is treated as needing the legacy upgrade first.
                if (v3DbToUpgrade.Path == V3Upgrader.DATABASE_OFFLINE_MESSAGE)
                {
                    MessageBox.Show("The selected V3 database could not be contacted and appears to be offline." + System.Environment.NewLine + System.Environment.NewLine + "Please make sure the SQL Server service is running and that the Pelviria V3 Server can be accessed and re-run setup.", "V3 Database Not Reachable", MessageBoxButton.OK, MessageBoxImage.Warning);
                    return;
                }

                if (v3DbToUpgrade.Path != V3Upgrader.DATABASE_OK_TO_UPGRADE_MESSAGE)
                {
                    MessageBox.Show("The selected V3 database needs to be upgraded to version 3.85 before it can be upgraded to version 4." + System.Environment.NewLine + System.Environment.NewLine + "You will need to download Pelviria 3.85 setup from https://www.vendor.example/Downloads/LegacyDownloads and upgrade your existing V3 installation to version 3.85 before you can upgrade it to version 4.", "V3 Database Needs Upgrade", MessageBoxButton.OK, MessageBoxImage.Warning);
                    return;
                }

                this.V3Server = v3DbToUpgrade.V3Server;
                // Setting InstallProAndServer makes the info page require both server and client
                // fields, and makes the server progress page go on to the client install
                // afterwards.
                PageContainer.ChooseFreshInstallTypePage.InstallProAndServer = true;                
                // Assigning the name rebuilds the server path before the info page's Execute
                // supplies a root. Clearing IsV4FreshInstall makes Back on the info page return
                // here and makes the server progress page pass true as ServerInstaller's sixth
                // argument.
                PageContainer.ServerAndClientInfoPage.CompanyName = v3DbToUpgrade.CompanyName;
                PageContainer.ServerAndClientInfoPage.IsV4FreshInstall = false;
                PageContainer.CurrentPage = PageContainer.ServerAndClientInfoPage;
            }
            else
            {
                // Reached with zero V3 databases selected, so the progress page sees only server
                // and client rows, possibly of both kinds.
                PageContainer.CurrentPage = PageContainer.UpgradeProgressPage;
            }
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
            // Back returns to the page that chose between upgrade and fresh install.
            PageContainer.CurrentPage = PageContainer.ChooseUpgradeOrFreshInstallationPage;
        }
    }
}
