/*
 * Checks the folder each installer writes to. ServerInstaller is tested for a fresh install and
 * for an upgrade from a version 4 registration. CmdLineInstaller gets its default folder from a
 * fixed IInstallerRegistry passed in through ClientPathBuilder.
 */
using BrisaTro.Classes;
using Pelviria.ClientSetup.Classes;
using Pelviria.ClientSetup.Classes.CommandLine;
using Xunit;

namespace Pelviria.Tests.Installers
{
    public class InstallPathTests
    {
        /// <summary>
        /// Always reports C:\Program Files as the default, so the expected client path is the same
        /// on any machine.
        /// </summary>
        private class FixedInstallerRegistry : IInstallerRegistry
        {
            public string DefaultInstallationPath() => @"C:\Program Files";
        }

        [Fact]
        public void FreshServerInstallGoesIntoTheChosenFolderWithATrailingBackslash()
        {
            var installer = new ServerInstaller(@"C:\Program Files\Pelviria\Server\Acme\Shop", "Acme", "Shop", _ => { }, false, false);

            // The chosen folder has no trailing backslash, and the installer adds one.
            Assert.Equal(@"C:\Program Files\Pelviria\Server\Acme\Shop\", installer.InstallPath);
        }

        [Fact]
        public void V4ServerUpgradeInstallsTwoFoldersAboveTheRegisteredBinPath()
        {
            // The registration holds the Bin folder; Data and Bin are rewritten beside the old ones.
            var registeredBin = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "Acme", "Bin") + System.IO.Path.DirectorySeparatorChar;

            var installer = new ServerInstaller(registeredBin, "Acme", "Shop", _ => { }, true, false);

            // From the registered Acme/Bin/ path the install path becomes the Acme folder, ending
            // in a backslash whatever the platform separator is.
            Assert.Equal(System.IO.Path.Combine(System.IO.Path.GetTempPath(), "Acme") + @"\", installer.InstallPath);
            Assert.True(installer.IsV4UpgradeInstall);
        }

        [Fact]
        public void CommandLineInstallUsesTheDefaultClientFolderUnlessAPathIsGiven()
        {
            var installer = new CmdLineInstaller(new ClientPathBuilder(new FixedInstallerRegistry()));
            // The installer is never handed these arguments, yet its InstallPath follows each
            // parse of this Args instance below.
            var args = Args.GetInstance();

            args.ParseArgs(new[] { "/SILENT" });
            Assert.True(args.ArgsPresent);
            // /SILENT gives no path, so the client folder is built under the registry default.
            Assert.Equal(@"C:\Program Files\Pelviria\Client\", installer.InstallPath);

            args.ParseArgs(new[] { @"/path=D:\Apps\Pelviria" });
            // A /path= value is used with a trailing backslash added.
            Assert.Equal(@"D:\Apps\Pelviria\", installer.InstallPath);

            args.ParseArgs(new[] { "/unknown" });
            // An unrecognised switch alone leaves ArgsPresent false.
            Assert.False(args.ArgsPresent);
        }
    }
}
