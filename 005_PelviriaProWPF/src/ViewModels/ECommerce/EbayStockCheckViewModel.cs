/*
 * Builds a stock-check list that compares the items an eBay client reports as active against
 * product records from IXTETOR. GetConfig reads three config values in parallel, using the
 * credentials passed to the constructor. It then gets the Ebay object for the token and loads the
 * active product ids on a worker thread. Next it builds one StockCheckRow per id and sorts the
 * rows by status text. StockCheckRows and ActiveEbayProducts stay null until GetConfig has
 * finished.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Threading.Tasks;
using IXTETOR;
using Pelviria.Pro.WPF.Annotations;
using Pelviria.WebServices.Ebay.Config.Proxy;
using System.Windows.Media;
using System.ComponentModel;

using System.Web;
using Pelviria.Pro.WPF.ECommerce;

namespace Pelviria.Pro.WPF.ViewModels.ECommerce
{
    public class EbayStockCheckViewModel
    {
        public string Username { get; }
        public string Password { get; }

        public string EbayPictureServerUrl { get; set; }
        public string EbayServerUrl { get; set; }
        public string EbayAPIToken { get; set; }
        
        public List<string> ActiveEbayProducts { get; set; }

        public Pelviria.Ebay.Ebay Ebay { get; private set; }

        public List<StockCheckRow> StockCheckRows { get; set; }

        public EbayStockCheckViewModel(string username, string password)
        {
            this.Username = username;
            this.Password = password;
        }

        public async Task GetConfig()
        {
            var config = new Pelviria.WebServices.Ebay.Config.Proxy.Config(Username, Password);

            var ebayAPITokenTask = config.Get(Pelviria.Ebay.Common.Config.ApiToken);
            var ebayServerUrlTask = config.Get(Pelviria.Ebay.Common.Config.EbayServerUrl);
            var ebayPictureServerUrlTask = config.Get(Pelviria.Ebay.Common.Config.EbayPictureServerUrl);

            // All three lookups must finish before Result is read, so reading Result here does not
            // block; if any lookup fails, the exception surfaces from this await.
            await Task.WhenAll(ebayAPITokenTask, ebayServerUrlTask, ebayPictureServerUrlTask);

            this.EbayAPIToken = ebayAPITokenTask.Result;
            this.EbayServerUrl = ebayServerUrlTask.Result;
            this.EbayPictureServerUrl = ebayPictureServerUrlTask.Result;

            var ebayClassManager = EbayClassManager.GetInstance();
            // Ebay has to be assigned before GetEbayActiveproducts runs, because that method calls
            // into it.
            this.Ebay = ebayClassManager.GetEbayClass(this.EbayAPIToken);

            await Task.WhenAll(new List<Task>()
            {
                GetEbayActiveproducts()
            });
            
            // This runs only after ActiveEbayProducts is filled, since GetProductsFromPelviria
            // loops over it; it runs on the thread pool.
            await Task.Run(() => GetProductsFromPelviria());

            // Sorting on the status text puts rows starting with "ERROR:" ahead of "OK" rows, so
            // problem items appear first.
            this.StockCheckRows = this.StockCheckRows.OrderBy(x=>x.Status).ToList();
        }

        private async Task GetEbayActiveproducts()
        {
            await Task.Run(() => ActiveEbayProducts = this.Ebay.GetActiveProducts());
        }

        private void GetProductsFromPelviria()
        {
            // The list is recreated on each run, so rows from a previous GetConfig call are
            // dropped.
            this.StockCheckRows = new List<StockCheckRow>();

            foreach (var x in this.ActiveEbayProducts)
            {
                // Each id is parsed with Convert.ToInt32; a non-numeric id throws and stops the
                // whole build.
                var product = IXTETOR.Products.Product(Convert.ToInt32(x));

                var row = new StockCheckRow();

                row.SKU = product.SKU.ToString();
                row.Description = product.Description;

                //Conditions for being OK
                if (
                    (product.Published == true) && 
                    (product.Discontinued == false) && 
                        (product.StockLevel > 0)
                    )
                {
                    // A row is OK only when all three checks pass; for example, a published,
                    // current product with stock 0 becomes an error row.
                    row.Colour = Brushes.DarkGreen;
                    row.Status = "OK";
                }
                else
                {
                    row.Colour = Brushes.DarkRed;
                    row.Status = "ERROR: Item listed on eBay but out of stock, or not published, or discontinued in Pelviria.";
                }

                this.StockCheckRows.Add(row);
            }
        }

        /// <summary>
        /// One row per active eBay item; Colour is DarkGreen for OK rows and DarkRed for error
        /// rows, matching Status.
        /// </summary>
        public class StockCheckRow : INotifyPropertyChanged
        {
            public string SKU { get; set; }
            public string Description { get; set; }          
            public string Status { get; set; }
            public Brush Colour { get; set; }            

            public event PropertyChangedEventHandler PropertyChanged;
            [NotifyPropertyChangedInvocator]
            protected virtual void OnPropertyChanged([CallerMemberName] string propertyName = null)
            {
                PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
            }
        }


    }
}
