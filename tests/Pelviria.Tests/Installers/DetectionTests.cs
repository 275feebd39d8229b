/*
 * Checks that the client setup's upgrade page lists only client registrations and that its
 * navigation and selection answers follow the IsSelected flags. Every entry goes under a per-test
 * GUID folder prefix. Both the assertions and Dispose filter on that prefix, so entries made
 * outside the test are neither counted nor removed.
 */
using System;
using System.Linq;
using Pelviria.ClientSetup.ViewModels;
using Pelviria.Installation;
using Xunit;

namespace Pelviria.Tests.Installers
{
    /// <summary>
    /// The installers read the registrations under the real root key (Mono's registry here); each
    /// test removes what it added.
    /// </summary>
    public class DetectionTests : IDisposable
    {
        private readonly Registrations Regs = new Registrations(false);
        private readonly string Root = @"C:\Pelviria.Tests\" + Guid.NewGuid().ToString("N") + @"\";

        /// <summary>
        /// Returns the path it registered so that the assertions can compare paths.
        /// </summary>
        private string Add(string folder, string productType, string version)
        {
            Regs.AddRegistrationData(new RegistrationData { Path = Root + folder, Version = version, ProductType = productType });
            return Root + folder;
        }

        public void Dispose()
        {
            foreach (var reg in Regs.GetRegistrations().Where(r => r.Path.StartsWith(Root)))
                Regs.DeleteRegistrationData(reg);
        }

        [Fact]
        public void ClientSetupOffersOnlyRegisteredClientsForUpgrade()
        {
            Add(@"Server\Bin\", RegistrationData.ProductTypes.RenvaTra, "4.2");
            var newer = Add(@"Client5\", RegistrationData.ProductTypes.PelviriaProClient, "5.1");
            var older = Add(@"Client4\", RegistrationData.ProductTypes.PelviriaProClient, "4.2");

            var page = new UpgradeSelectionPageViewModel(null);
            var mine = page.Installations.Where(i => i.Path.StartsWith(Root)).ToList();

            // The server entry is left out, and the 4.2 client comes before the 5.1 one, the
            // reverse of the order they were added.
            Assert.Equal(new[] { older, newer }, mine.Select(i => i.Path));
            Assert.All(mine, i => Assert.Equal(RegistrationData.ProductTypes.PelviriaProClient, i.ProductType));

            // Clearing every entry, including ones this test did not add, gives the page a known
            // start with nothing selected.
            page.Installations.ForEach(i => i.IsSelected = false);
            Assert.False(page.CanMoveToNextPage);
            // With one entry selected the page can move on, and that entry is both the only
            // selection and the first one.
            mine[1].IsSelected = true;
            Assert.True(page.CanMoveToNextPage);
            Assert.True(page.OnlyOneUpdateSelected());
            Assert.Same(mine[1], page.FirstSelectedInstallationInstance());
        }
    }
}
