using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using Pelviria.WebServices.Ebay.Config.Proxy;

namespace Pelviria.Pro.WPF.ECommerce
{
    /// <summary>
    /// Hands out one eBay client per API token. The first GetInstance starts loading a client for
    /// every e-commerce channel whose eBay settings hold a token; Initialised is set once that has
    /// run.
    /// </summary>
    public class EbayClassManager
    {
        private static EbayClassManager _instance;
        private static readonly object InstanceLock = new object();

        private readonly Dictionary<string, Pelviria.Ebay.Ebay> _ebayClasses = new Dictionary<string, Pelviria.Ebay.Ebay>();

        public bool Initialised { get; private set; }

        public static EbayClassManager GetInstance()
        {
            lock (InstanceLock)
            {
                if (_instance == null)
                {
                    _instance = new EbayClassManager();
                    Task.Run(() => _instance.Initialise());
                }

                return _instance;
            }
        }

        private async Task Initialise()
        {
            foreach (var queue in IXTETOR.ECommerce.Queues.List())
            {
                if (string.IsNullOrEmpty(queue.HttpUsername)) continue;

                try
                {
                    // The channel editor stores the password encrypted (SimpleAES, all-zero key and vector).
                    var config = new Config(queue.HttpUsername, new IXTETOR.Security.SimpleAES(new byte[32], new byte[16]).DecryptString(queue.HttpPassword));
                    var token = await config.Get(Pelviria.Ebay.Common.Config.ApiToken);
                    if (string.IsNullOrEmpty(token) || GetEbayClass(token) != null) continue;

                    AddEbayClass(token, await config.Get(Pelviria.Ebay.Common.Config.EbayServerUrl), await config.Get(Pelviria.Ebay.Common.Config.EbayPictureServerUrl));
                }
                catch (Exception)
                {
                    // A channel that is not linked to eBay, or whose settings can't be read, gets no client.
                }
            }

            Initialised = true;
        }

        public Pelviria.Ebay.Ebay GetEbayClass(string apiToken)
        {
            lock (_ebayClasses)
            {
                return apiToken != null && _ebayClasses.TryGetValue(apiToken, out var ebay) ? ebay : null;
            }
        }

        public void AddEbayClass(string apiToken, string ebayServerUrl, string ebayPictureServerUrl)
        {
            var ebay = new Pelviria.Ebay.Ebay(apiToken, ebayServerUrl, ebayPictureServerUrl);

            lock (_ebayClasses)
            {
                _ebayClasses[apiToken] = ebay;
            }
        }

        public void DisposeOf()
        {
            lock (InstanceLock)
            {
                lock (_ebayClasses)
                {
                    _ebayClasses.Clear();
                }

                _instance = null;
            }
        }
    }
}
