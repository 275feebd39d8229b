using System.Linq;
using System.Net;
using System.Xml.Linq;
using Pelviria;
using RenvaTra.Licensing;
using RenvaTra.ReportEngine;
using Xunit;

namespace Pelviria.Tests
{
    /// <summary>
    /// (In namespace Pelviria.Tests: a Pelviria.Tests.Server namespace would hide the PaymentSense tests' Server type.)
    /// The server's own rules that need no database: the report engine's totals over given report XML,
    /// the client-registration rule behind Security_RegisterClient/IsClientRegistered, and the discovery
    /// reply's broadcast address.
    /// </summary>
    public class ServerRulesTests
    {
        private static XElement Detail(string unitPrice, string taxRate, string qty) =>
            new XElement("OrderDetail", new XElement("UnitPrice", unitPrice), new XElement("TaxRate", taxRate), new XElement("Qty", qty));

        [Fact]
        public void OrderTotalsPriceEachLineAndDepositIsMoneyInLessMoneyOut()
        {
            // 10.00 x2 at 20% is 24.00; 5.00 x1 at 0% is 5.00. A null amount is written as an empty element.
            var order = new XElement("Order", Detail("10.00", "20", "2"), Detail("5.00", "0", "1"),
                new XElement("Payment", new XElement("MoneyIn", "30.00"), new XElement("MoneyOut", null)),
                new XElement("Payment", new XElement("MoneyIn", null), new XElement("MoneyOut", "4.00")));

            Assert.Equal(29.00M, Report.OrderTotalIncTaxPrice(new[] { order }));
            Assert.Equal(26.00M, Report.Deposit(new[] { order }));
            Assert.Equal(0.0M, Report.OrderTotalIncTaxPrice(Enumerable.Empty<XElement>()));
        }

        [Fact]
        public void PurchaseTaxOverrideReplacesTheLineVat()
        {
            XElement Line() => new XElement("PurchaseDetail", new XElement("PriceEach", "10.00"), new XElement("VatRate", "20"), new XElement("Qty", "2"));
            var withLineVat = new XElement("Purchase", new XElement("Tax", "0"), Line());
            var withOverride = new XElement("Purchase", new XElement("Tax", "1.50"), Line());

            Assert.Equal(24.00M, Report.PurchaseTotalIncTaxPrice(new[] { withLineVat }));
            // the override prices the lines without VAT and adds its amount once: 20.00 + 1.50
            Assert.Equal(21.50M, Report.PurchaseTotalIncTaxPrice(new[] { withOverride }));
            Assert.Equal(1.50M, Report.PurchaseTotalTaxAmount(new[] { withOverride }));
        }

        [Fact]
        public void PurchaseTaxOfZeroKeepsTheLineVatInTheTaxAmount()
        {
            // 10.00 x2 at 20%: the tax amount is the 4.00 that the inc-tax total (24.00) holds
            var purchase = new XElement("Purchase", new XElement("Tax", "0"),
                new XElement("PurchaseDetail", new XElement("PriceEach", "10.00"), new XElement("VatRate", "20"), new XElement("Qty", "2")));

            Assert.Equal(4.00M, Report.PurchaseTotalTaxAmount(new[] { purchase }));
        }

        [Fact]
        public void ClientUserIsRegisteredOnOneMachineOnly()
        {
            UserLicenseManager.UserLicenses.Clear();

            // a user not yet known is admitted and registered on the machine it came from
            Assert.True(UserLicenseManager.IsUserRegisteredOnMachine("ann@example.com", "TILL1"));
            Assert.True(UserLicenseManager.IsUserRegisteredOnMachine("ann@example.com", "TILL1"));
            Assert.False(UserLicenseManager.IsUserRegisteredOnMachine("ann@example.com", "TILL2"));

            // registering moves the user to the new machine; names that are not e-mail addresses are ignored
            UserLicenseManager.AddClientRegistration("ann@example.com", "TILL2");
            UserLicenseManager.AddClientRegistration("system", "TILL3");
            Assert.True(UserLicenseManager.IsUserRegisteredOnMachine("ann@example.com", "TILL2"));
            Assert.False(UserLicenseManager.IsUserRegisteredOnMachine("ann@example.com", "TILL1"));
            Assert.DoesNotContain(UserLicenseManager.UserLicenses, u => u.UserName == "system");
        }

        [Fact]
        public void DiscoveryReplyGoesToTheSubnetBroadcastAddress()
        {
            var address = new Network.IpAddressAndSubnetMask { IpAddress = IPAddress.Parse("192.168.10.37"), SubNetmask = IPAddress.Parse("255.255.252.0") };

            Assert.Equal(IPAddress.Parse("192.168.11.255"), Network.BroadcastIP(address));
            Assert.Null(Network.BroadcastIP(new Network.IpAddressAndSubnetMask()));
        }
    }
}
