/*
 * Drives Registrations through adding, reading, updating and deleting installation entries. Each
 * test instance uses a fresh GUID-named root key. xUnit makes a new instance for every test and
 * calls Dispose after it, which deletes that key, so no test sees another test's entries.
 */
using System;
using System.Linq;
using Pelviria.Installation;
using Xunit;

namespace Pelviria.Tests.Installation
{
    /// <summary>
    /// Runs against Mono's registry, under a root key of its own that is removed afterwards.
    /// </summary>
    public class RegistrationsTests : IDisposable
    {
        private readonly Registrations Regs = new Registrations(false) { RootKey = @"Software\Pelviria.Tests\" + Guid.NewGuid() };

        public void Dispose() => Regs.DeleteRootKey();

        /// <summary>
        /// Server entries use the RenvaTra product type. The version defaults to 4.2, so a second
        /// call can change only the version.
        /// </summary>
        private void AddServer(string path, string version = "4.2") =>
            Regs.AddRegistrationData(new RegistrationData { Path = path, Version = version, ProductType = RegistrationData.ProductTypes.RenvaTra });

        [Fact]
        public void AddReadAndDeleteRoundTripKeepingOneEntryPerPath()
        {
            AddServer(@"C:\Pelviria\Server\Bin\");
            Regs.AddRegistrationData(new RegistrationData { Path = @"C:\Pelviria\Client\", Version = "4.2", ProductType = RegistrationData.ProductTypes.PelviriaProClient });
            // Adding the same path again replaces that entry rather than adding another, so two
            // entries remain and the server reads back as 4.3.
            AddServer(@"C:\Pelviria\Server\Bin\", "4.3");

            Assert.Equal(2, Regs.GetRegistrations().Count);
            var server = Regs.GetRegistrationByPath(@"C:\Pelviria\Server\Bin\");
            Assert.Equal("4.3", server.Version);
            // The RenvaTra product type reads back as Pelviria Server.
            Assert.Equal("Pelviria Server", server.ProductType);

            // Deleting removes only the entry for that path and leaves the client entry as the
            // only one.
            Regs.DeleteRegistrationData(server);
            Assert.Null(Regs.GetRegistrationByPath(@"C:\Pelviria\Server\Bin\"));
            Assert.Equal(RegistrationData.ProductTypes.PelviriaProClient, Regs.GetRegistrations().Single().ProductType);
        }

        [Fact]
        public void CompanyNameAndDescriptionAreStoredAgainstTheirPath()
        {
            AddServer(@"C:\Pelviria\A\Bin\");
            AddServer(@"C:\Pelviria\B\Bin\");
            Regs.SetServerCompanyNameByPath(@"C:\Pelviria\A\Bin\", "Acme");
            Regs.SetServerCompanyDescriptionByPath(@"C:\Pelviria\A\Bin\", "Shop");
            Regs.SetServerCompanyNameByPath(@"C:\Pelviria\B\Bin\", "Bolt");

            Assert.Equal("Acme", Regs.GetServerCompanyNameByPath(@"C:\Pelviria\A\Bin\"));
            Assert.Equal("Shop", Regs.GetServerCompanyDescriptionByPath(@"C:\Pelviria\A\Bin\"));
            // The AnyBitness lookup finds B's name as well.
            Assert.Equal("Bolt", Regs.GetServerCompanyNameByPathAnyBitness(@"C:\Pelviria\B\Bin\"));
            // The name and description together lead back to the one path that holds both.
            Assert.Equal(@"C:\Pelviria\A\Bin\", Regs.GetPathByCompanyNameAndDescription("Acme", "Shop"));
            // An unregistered path reads as null, but setting a value on it throws, because there
            // is no entry to store the value against.
            Assert.Null(Regs.GetServerCompanyNameByPath(@"C:\Elsewhere\"));
            Assert.Throws<Exception>(() => Regs.SetServerCompanyNameByPath(@"C:\Elsewhere\", "X"));
        }

        [Fact]
        public void ServerIdCountFindsALicenceUsedByTwoServers()
        {
            AddServer(@"C:\Pelviria\A\Bin\");
            AddServer(@"C:\Pelviria\B\Bin\");
            Regs.SetServerIdByPath(@"C:\Pelviria\A\Bin\", "KEY-1");
            Regs.SetServerIdByPath(@"C:\Pelviria\B\Bin\", "KEY-2");
            // GetServerIdCount counts the entries whose server id matches, so KEY-1 is counted
            // once while each server has its own key.
            Assert.Equal(1, Regs.GetServerIdCount("KEY-1"));

            // A cloned server carries the same licence key.
            Regs.SetServerIdByPath(@"C:\Pelviria\B\Bin\", "KEY-1");
            Assert.Equal(2, Regs.GetServerIdCount("KEY-1"));
            // B's id was replaced, so no entry holds KEY-2 any more.
            Assert.Equal(0, Regs.GetServerIdCount("KEY-2"));
        }
    }
}
