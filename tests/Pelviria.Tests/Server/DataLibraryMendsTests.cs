using Xunit;
using Db = IXTETOR.db;
using X = IXTETOR;

namespace Pelviria.Tests
{
    /// <summary>
    /// 022's data library calls, through the server the ServerHost fixture starts.
    /// </summary>
    [Collection("Server")]
    public class DataLibraryMendsTests : ServerClientTests
    {
        public DataLibraryMendsTests(ServerHost server) : base(server)
        {
        }

        [Fact]
        public void CustomerNumberWithNoActiveCustomerReadsAsNoCustomer()
        {
            int customerNo = X.Customers.CustomerNo(X.Customers.Add(new Db.Customer { Surname = "Gone " + Run, Active = false, CreditLimit = 100m, OnStop = true }));
            var customers = new X.DAL.CustomersDynamic();

            Assert.Equal(0, customers.GetActiveCustomerIdByCustomerNo(customerNo));
            Assert.False(customers.HasCreditAccount(customerNo));
            Assert.False(customers.IsOnStop(customerNo));
            Assert.Equal("", customers.GetCustomerNameFormatted(customerNo));
        }
    }
}
