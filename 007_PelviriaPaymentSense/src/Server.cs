/*
 * Fetches terminal IDs through a new API-layer client built from the inherited address and key on
 * each call, and shows an error dialog on any failure.
 */
using System.Collections.Generic;
using System.Threading.Tasks;
using Pelviria.PaymentSense.UI;
using Pelviria.PaymentSense.API;

namespace Pelviria.PaymentSense
{
    public class Server : PaymentSenseBase
    {
        public Server(string hostAddress, string apiKey) : base(hostAddress, apiKey)
        {
        }

        public async Task<List<string>> GetTerminalIds()
        {
            try
            {
                var api = new Pelviria.PaymentSense.API.Server(HostAddress, APIKey);

                return await api.GetTerminalIds();
            }
            catch (System.Exception)
            {
                var message = new ErrorMessage();
                message.ShowDialog();
                // A null result tells the caller that the lookup failed and that the user has
                // already seen the error dialog.
                return null;
            }

        }

    }
}
