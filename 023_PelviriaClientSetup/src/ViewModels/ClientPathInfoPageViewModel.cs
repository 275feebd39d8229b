/*
 * Backs the wizard page where the user picks the client installation folder. Execute fills in a
 * default path when none is set, and Next is enabled only while the path is non-blank.
 * MoveToNextPage checks the path syntax, adds a trailing backslash and refuses to advance while a
 * client process is running. On success it switches the shared PageContainer to
 * ClientInstallProgressPage; Back returns to ChooseUpgradeOrFreshInstallationPage on either
 * branch.
 */
using Pelviria.ClientSetup.Classes;
using Pelviria.Installation;
using System;
using System.Threading.Tasks;
using System.Windows;

namespace Pelviria.ClientSetup.ViewModels
{
    public class ClientPathInfoPageViewModel : PageViewModelBase
    {
        #region ServerDefaultPathSuffix

        /// <summary>
        /// Seed value that the constructor copies into ServerDefaultPathSuffix; the public property
        /// can be reassigned afterwards while this one stays fixed.
        /// </summary>
        private string InitialServerDefaultPathSuffix { get; } = "\\Pelviria\\Server\\";
        public string ServerDefaultPathSuffix { get; set; }
        #endregion

        #region ClientInstallRequired

        private bool _clientInstallRequired;

        /// <summary>
        /// Raises change notification on every assignment, even when the value does not change.
        /// </summary>
        public bool ClientInstallRequired
        {
            get { return _clientInstallRequired; }
            set
            {
                _clientInstallRequired = value;
                OnPropertyChanged("ClientInstallRequired");
            }
        }

        #endregion

        #region ClientInstallPath

        private string _clientInstallPath;

        /// <summary>
        /// Bound to the path input; CanMoveToNextPage reads it, so Next is enabled only once it
        /// holds non-whitespace text.
        /// </summary>
        public string ClientInstallPath
        {
            get { return _clientInstallPath; }
            set
            {
                _clientInstallPath = value;
                OnPropertyChanged("ClientInstallPath");
            }
        }

        #endregion

        public bool IsV4FreshInstall { get; set; } = true;

        #region ctor

        public ClientPathInfoPageViewModel(PageContainerViewModel pageContainer) : base(pageContainer)
        {
            ServerDefaultPathSuffix = InitialServerDefaultPathSuffix;
        }

        #endregion // ctor

        #region Execute Command

        /// <summary>
        /// Sets ClientInstallRequired and, only when the path is null, empty or whitespace,
        /// replaces it with the registry's default installation path plus the client subfolder. A
        /// path the user already typed is kept, so running Execute again does not overwrite it.
        /// </summary>
        public override async Task Execute()
        {
            ClientInstallRequired = true;
            var installerRegistry = new InstallerRegistry();

            if (string.IsNullOrWhiteSpace(ClientInstallPath))
            {
                ClientInstallPath = installerRegistry.DefaultInstallationPath() + "\\Pelviria\\Client\\";
            }
        }
        #endregion // Execute Command

        #region DisplayName

        public override string DisplayName
        {
            get
            {
                return "Choose Installation Settings";
            }
        }
        public override bool CanMoveToNextPage
        {
            get
            {
                return !string.IsNullOrWhiteSpace(ClientInstallPath);
            }
        }

        public override void MoveToNextPage()
        {

            // Validation comes first, so an invalid path never reaches the trailing-backslash step
            // or the process check.
            if (!Validate()) return;

            // Ensures a trailing separator, e.g. D:\Apps\Client becomes D:\Apps\Client\. The
            // change is stored on the property before the process check, so it stays even when
            // navigation is then refused.
            if (!ClientInstallPath.EndsWith("\\"))
            {
                ClientInstallPath += "\\";
            }

            var ec = new PelviriaClientDetector();
            // A running client blocks navigation: the user sees a warning and stays on this page
            // until they close it and press Next again.
            if (ec.IsPelviriaClientProcessRunning())
            {
                MessageBox.Show("Setup detected that the Pelviria Pro Client is running.\n\nPlease close all running instances of Pelviria Pro before continuing.", "Pelviria Pro Client Running", MessageBoxButton.OK, MessageBoxImage.Warning);
            }
            else
            {
                PageContainer.CurrentPage = PageContainer.ClientInstallProgressPage;
            }
        }

        /// <summary>
        /// Checks only path syntax through SafePath.IsValidPathSyntax, showing an error dialog and
        /// returning false on failure.
        /// </summary>
        private bool Validate()
        {
            if (!SafePath.IsValidPathSyntax(ClientInstallPath))
            {
                MessageBox.Show("Invalid Pelviria Pro Client installation path.\n\nThe Pelviria Pro Client installation path contains invalid characters.", "Invalid Pelviria Pro Client installation Path", MessageBoxButton.OK, MessageBoxImage.Hand);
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
            if (IsV4FreshInstall)
            {
                PageContainer.CurrentPage = PageContainer.ChooseUpgradeOrFreshInstallationPage;
            }
            else
            {
                PageContainer.CurrentPage = PageContainer.ChooseUpgradeOrFreshInstallationPage;
            }
        }
        #endregion // DisplayName

    }
}
