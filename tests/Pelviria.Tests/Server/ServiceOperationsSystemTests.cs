using System;
using RenvaTra;
using Xunit;

namespace Pelviria.Tests
{
    /// <summary>
    /// The server's subscription operations (the client's cached website sign-in) answer only a caller holding
    /// the server's web key; a wrong key is refused before any user or cache is read.
    /// </summary>
    public class ServiceOperationsSystemTests
    {
        [Fact]
        public void SubscriptionOperationsRefuseAWrongKey()
        {
            var service = new RenvaTraService();

            Assert.Throws<UnauthorizedAccessException>(() => service.Connection_GetConnectionId("user@example.com", "wrong"));
            Assert.Throws<UnauthorizedAccessException>(() => service.Connection_GetLastConnectionDate("user@example.com", "wrong"));
            Assert.Throws<UnauthorizedAccessException>(() => service.Connection_UpdateLastConnectionDate("user@example.com", "wrong", DateTime.Now));
        }
    }
}
