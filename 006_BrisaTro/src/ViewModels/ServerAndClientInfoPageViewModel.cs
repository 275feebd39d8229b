/*
 * Collects the server and client install paths and the company name and description, for a fresh
 * install or a V3 upgrade. Execute resets the server and client flags from the choices on
 * ChooseFreshInstallTypePage and fills default paths from InstallerRegistry, while the root, name
 * and description setters each rebuild ServerInstallpath. MoveToNextPage runs Validate and appends
 * a trailing backslash to both paths. It then hands over to the server progress page or, for a
 * client-only install, to the client progress page once no client process is found.
 * IsV4FreshInstall decides where Back leads.
 */
using System;
using System.Linq;
using System.Threading.Tasks;
using BrisaTro.Classes;
using Pelviria.Installation;
using System.Windows;

namespace BrisaTro.ViewModels
{
    public class ServerAndClientInfoPageViewModel : PageViewModelBase
    {
        private string InitialServerDefaultPathSuffix { get; } = "\\Pelviria\\Server\\";
        /// <summary>
        /// Public and settable; a new suffix affects ServerInstallpath only when the root, name or
        /// description setter next calls BuildServerInstallPath.
        /// </summary>
        public string ServerDefaultPathSuffix { get; set; }

        private string _serverRootInstallPath;
        /// <summary>
        /// Assigning the root rebuilds ServerInstallpath, so Execute sets the default full server
        /// path just by setting this property.
        /// </summary>
        public string ServerRootInstallPath
        {
            get { return _serverRootInstallPath; }
            set
            {
                _serverRootInstallPath = value;
                OnPropertyChanged("ServerRootInstallPath");
                BuildServerInstallPath();
            }
        }

        private bool _serverInstallRequired;
        public bool ServerInstallRequired
        {
            get { return _serverInstallRequired; }
            set
            {
                _serverInstallRequired = value;
                OnPropertyChanged("ServerInstallRequired");
            }
        }

        private bool _clientInstallRequired;
        public bool ClientInstallRequired
        {
            get { return _clientInstallRequired; }
            set
            {
                _clientInstallRequired = value;
                OnPropertyChanged("ClientInstallRequired");
            }
        }

        private string _serverInstallpath;
        /// <summary>
        /// This setter rebuilds nothing, so a path typed here is overwritten the next time the
        /// root, name or description changes.
        /// </summary>
        public string ServerInstallpath
        {
            get { return _serverInstallpath; }
            set
            {
                _serverInstallpath = value;
                OnPropertyChanged("ServerInstallpath");
            }
        }

        private string _clientInstallPath;
        public string ClientInstallPath
        {
            get { return _clientInstallPath; }
            set
            {
                _clientInstallPath = value;
                OnPropertyChanged("ClientInstallPath");
            }
        }

        private string _companyName;
        /// <summary>
        /// Each change of name rebuilds the server path. The upgrade selection page sets the name
        /// for a V3 upgrade before this page's Execute has set a root.
        /// </summary>
        public string CompanyName
        {
            get { return _companyName; }
            set
            {
                _companyName = value;
                OnPropertyChanged("CompanyName");
                BuildServerInstallPath();
            }
        }

        private string _companyDescription;
        public string CompanyDescription
        {
            get { return _companyDescription; }
            set
            {
                _companyDescription = value;
                OnPropertyChanged("CompanyDescription");
                BuildServerInstallPath();
            }
        }

        /// <summary>
        /// Rebuilds ServerInstallpath from root + suffix + company name [+ "\" + description]. For
        /// example, root "C:\Program Files", name "Acme" and description "Main" give "C:\Program
        /// Files\Pelviria\Server\Acme\Main".
        /// </summary>
        private void BuildServerInstallPath()
        {
            // A null root concatenates as empty text, so a name set before any root yields a path
            // starting with "\Pelviria\Server\".
            var path = ServerRootInstallPath + ServerDefaultPathSuffix;

            path += SafePath.StripInvalidChars(CompanyName);

            // With a blank description the path ends at the stripped company name, with no
            // trailing separator; MoveToNextPage adds the separator later.
            if (!string.IsNullOrWhiteSpace(CompanyDescription))
            {
                path = path + "\\" + SafePath.StripInvalidChars(CompanyDescription);
            }

          ServerInstallpath = path;
        }

        /// <summary>
        /// Starts true and is cleared only by the upgrade selection page, for a V3 upgrade; the
        /// server progress page passes its negation to ServerInstaller.
        /// </summary>
        public bool IsV4FreshInstall { get; set; } = true;

        public ServerAndClientInfoPageViewModel(PageContainerViewModel pageContainer) : base(pageContainer)
        {
            ServerDefaultPathSuffix = InitialServerDefaultPathSuffix;
        }

        public override async Task Execute()
        {
            // Both flags are cleared before being set again, so a change of install type made on
            // an earlier page shows up each time Execute runs; choosing Pro and Server sets both.
            ServerInstallRequired = false;
            ClientInstallRequired = false;

            if (PageContainer.ChooseFreshInstallTypePage.InstallServer || PageContainer.ChooseFreshInstallTypePage.InstallProAndServer)
            {
                ServerInstallRequired = true;
            }

            if (PageContainer.ChooseFreshInstallTypePage.InstallPro || PageContainer.ChooseFreshInstallTypePage.InstallProAndServer)
            {
                ClientInstallRequired = true;
            }

            var registry = new InstallerRegistry();

            // Setting ServerRootInstallPath also rebuilds ServerInstallpath from the current name
            // and description. The root is only defaulted while unset (a V3 upgrade sets the name
            // first, which builds a path without a root) or while the path is empty, so a path the
            // user edited survives leaving and re-entering the page.
            if (string.IsNullOrWhiteSpace(ServerRootInstallPath) || string.IsNullOrWhiteSpace(ServerInstallpath))
            {
                // Server and client defaults each come from a separate DefaultInstallationPath
                // call.
                ServerRootInstallPath = registry.DefaultInstallationPath();
            }

            if (string.IsNullOrWhiteSpace(ClientInstallPath))
            {
                // Only a blank client path is defaulted, so a user edit survives a return to this
                // page. For example, a default of "C:\Program Files" gives "C:\Program
                // Files\Pelviria\Client\".
                ClientInstallPath = registry.DefaultInstallationPath() + "\\Pelviria\\Client\\";
            }
        }

        public override string DisplayName
        {
            get { return "Choose Installation Settings"; }
        }

        /// <summary>
        /// Enables Next from field contents only. A server install needs a path, name and
        /// description, and a client install needs a client path. When neither flag on the install
        /// type page is set the result is true. Character and length checks wait for Validate.
        /// </summary>
        public override bool CanMoveToNextPage
        {
            get
            {
                var allowClientMove = true;
                var allowServerMove = true;

                if (PageContainer.ChooseFreshInstallTypePage.InstallServer || PageContainer.ChooseFreshInstallTypePage.InstallProAndServer)
                {
                    //Chosen to install Pelviria server, or Pelviria server and client.

                    if (string.IsNullOrWhiteSpace(ServerInstallpath))
                    {
                        allowServerMove = false;
                    }
                    if (string.IsNullOrWhiteSpace(CompanyName))
                    {
                        allowServerMove = false;
                    }
                    if (string.IsNullOrWhiteSpace(this.CompanyDescription))
                    {
                        allowServerMove = false;
                    }
                }

                if (PageContainer.ChooseFreshInstallTypePage.InstallPro || PageContainer.ChooseFreshInstallTypePage.InstallProAndServer)
                {
                    //Chosen to install Pelviria Pro Client, or Pelviria server and client.

                    if (string.IsNullOrWhiteSpace(ClientInstallPath))
                    {
                        allowClientMove = false;
                    }
                }

                return allowClientMove && allowServerMove;
            }
        }

        public override void MoveToNextPage()
        {
            // Validate shows its own message box before returning false, so the page just stays
            // where it is.
            if (!Validate())
            {
                return;
            }

            // Both paths get a trailing backslash whichever products are installed, so
            // "…\Acme\Main" becomes "…\Acme\Main\" before the progress pages read it.
            if (!ClientInstallPath.EndsWith("\\"))
            {
                ClientInstallPath += "\\";
            }

            if (!ServerInstallpath.EndsWith("\\"))
            {
                ServerInstallpath += "\\";
            }

            // The server progress page moves on to the client progress page itself when Pro was
            // also chosen, so this branch covers both server-only and server-plus-client.
            if (PageContainer.ChooseFreshInstallTypePage.InstallServer || PageContainer.ChooseFreshInstallTypePage.InstallProAndServer)
            {
                PageContainer.CurrentPage = PageContainer.ServerInstallProgressPage;
            }
            else
            {
                //Pro client client chosen, but server not.
                //Check that the Pelviria Pro Client is not running.

                var pelviriaClientDetector = new PelviriaClientDetector();
                // Only the client-only route checks for a running client here. On a hit the user
                // stays on this page and can press Next again after closing the client.
                if (pelviriaClientDetector.IsPelviriaClientProcessRunning())
                {
                    MessageBox.Show("Setup detected that the Pelviria Pro Client is running.\n\nPlease close all running instances of Pelviria Pro before continuing.", "Pelviria Pro Client Running", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                    return;
                }

                PageContainer.CurrentPage = PageContainer.ClientInstallProgressPage;
            }
        }

        /// <summary>
        /// Stops at the first failing check and shows a message box for it. Checks run in this
        /// order: server path syntax, slashes in the name, slashes in the description, client path
        /// syntax, then the combined name length.
        /// </summary>
        private bool Validate()
        {
            if (PageContainer.ChooseFreshInstallTypePage.InstallServer || PageContainer.ChooseFreshInstallTypePage.InstallProAndServer)
            {
                //Chosen to install Pelviria server, or Pelviria server and client.

                if (SafePath.IsValidPathSyntax(ServerInstallpath) == false)
                {
                    MessageBox.Show("Invalid Pelviria Server installation path.\n\nThe Pelviria Server installation path contains invalid characters.", "Invalid Pelviria Server installation Path", MessageBoxButton.OK, MessageBoxImage.Hand);
                    return false;
                }

                // The raw name and description, not the stripped text used in the path, also go
                // into the installation name below and to ServerInstaller, so slashes are refused
                // here.
                if (CompanyName.Contains("\\") || CompanyName.Contains("/"))
                {
                    MessageBox.Show("Company Name cannot contain the characters \\ (backslash) or / (forward slash).", "Invalid Company Name", MessageBoxButton.OK, MessageBoxImage.Hand);
                    return false;
                }

                if (CompanyDescription.Contains("\\") || CompanyDescription.Contains("/"))
                {
                    MessageBox.Show("Company Description cannot contain the characters \\ (backslash) or / (forward slash).", "Invalid Company Description", MessageBoxButton.OK, MessageBoxImage.Hand);
                    return false;
                }
            }

            if (PageContainer.ChooseFreshInstallTypePage.InstallPro || PageContainer.ChooseFreshInstallTypePage.InstallProAndServer)
            {
                //Chosen to install Pelviria Pro Client, or Pelviria server and client.

                if (SafePath.IsValidPathSyntax(ClientInstallPath) == false)
                {
                    MessageBox.Show("Invalid Pelviria Pro Client installation path.\n\nThe Pelviria Pro Client installation path contains invalid characters.", "Invalid Pelviria Pro Client installation Path", MessageBoxButton.OK, MessageBoxImage.Hand);
                    return false;
                }

            }

            // The combined length check runs for every install type. The fixed text adds 21
            // characters ("Pelviria Server (" is 17, " - " is 3, ")" is 1), so name plus
            // description may total 59 characters to stay within 80.
            var installationName = "Pelviria Server (" + CompanyName + " - " + CompanyDescription + ")";
            // A 40-character name with a 20-character description gives 81 and fails, while 40
            // with 19 gives exactly 80 and passes. For a client-only install, null fields
            // concatenate as empty and give 21.
            if (installationName.Length > 80)
            {
                //combined installation name can't be longer than 80 chars.
                MessageBox.Show("Invalid Company Name and Company Description.\n\nThe combined length of Company Name and Company Description must not exceed 59 characters.", "Invalid Company Name and Description", MessageBoxButton.OK, MessageBoxImage.Hand);
                return false;
            }

            return true;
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
            // IsV4FreshInstall is false only after the upgrade selection page sent a V3 database
            // here, so Back returns to that page instead of the install type page.
            if (this.IsV4FreshInstall)
            {
                PageContainer.CurrentPage = PageContainer.ChooseFreshInstallTypePage;
            }
            else
            {
                //V3 upgrade
                PageContainer.CurrentPage = PageContainer.UpgradeSelectionPage;
            }
        }
    }
}
