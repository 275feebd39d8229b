using Xunit;

namespace Pelviria.Tests.ProWPF
{
    /// <summary>
    /// The channel editor stores a channel's password and private key with SimpleAES under an all-zero key and
    /// vector; the editor and the eBay client manager read them back the same way.
    /// </summary>
    public class ECommerceChannelPasswordTests
    {
        [Theory]
        [InlineData("s3cret£pass")]
        [InlineData("")]
        public void StoredChannelSecretDecryptsToWhatWasTyped(string typed)
        {
            var stored = new global::IXTETOR.Security.SimpleAES(new byte[32], new byte[16]).EncryptToString(typed);

            Assert.NotEqual(typed, stored);
            Assert.Equal(typed, new global::IXTETOR.Security.SimpleAES(new byte[32], new byte[16]).DecryptString(stored));
        }
    }
}
