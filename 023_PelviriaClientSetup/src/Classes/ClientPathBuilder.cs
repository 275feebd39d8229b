namespace Pelviria.ClientSetup.Classes
{
    /// <summary>
    /// Builds the default client folder from the installer registry's base path.
    /// </summary>
    public class ClientPathBuilder : IClientPathBuilder
    {
        private readonly IInstallerRegistry _installerRegistry;

        /// <summary>
        /// Has leading and trailing separators, so the result can be joined to a base path and
        /// still take file names directly.
        /// </summary>
        private string ClientPath => "\\Pelviria\\Client\\";

        public ClientPathBuilder(IInstallerRegistry installerRegistry)
        {
            _installerRegistry = installerRegistry;
        }

        /// <summary>
        /// For example, a base of "C:\Program Files" gives "C:\Program Files\Pelviria\Client\". The
        /// value is read again on every access.
        /// </summary>
        public string DefaultPath => _installerRegistry.DefaultInstallationPath() + ClientPath;
    }
}
