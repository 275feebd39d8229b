using System;
using System.Collections.Generic;
using System.Linq;
using IXTETOR.Data.Orders;
using IXTETOR.Data.Purchases;
using Xunit;
using Db = IXTETOR.db;
using X = IXTETOR;

namespace Pelviria.Tests
{
    /// <summary>
    /// The server's jobs run as the client runs them: through 022's own calls, over its connector, to the server the
    /// ServerHost fixture starts, on data each test makes (names carry a token of the run, so runs don't meet).
    /// </summary>
    [Collection("Server")]
    public class ServerJobsTests
    {
        private readonly ServerHost Server;
        private readonly string Run = Guid.NewGuid().ToString("N").Substring(0, 8);

        public ServerJobsTests(ServerHost server)
        {
            Server = server;
            server.UseAsClient(ServerHost.AdminUser, ServerHost.AdminPassword);
        }

        private static Db.PelviriaEntities Ctx() => X.RenvaTraConnector.ContextWithTracking();

        private int NewProduct(string description, decimal cost, int stock, int? categoryId = null, int? subcategoryId = null) =>
            X.Products.Add(new Db.Product
            {
                Description = description, CostPrice = cost, StockLevel = stock, RetailMargin = 50, TradeMargin = 25, TaxId = 1, Discontinued = false,
                Allocatable = true, CategoryId = categoryId, SubcategoryId = subcategoryId, OurStockCode = description + "-OSC", EANCode = description + "-EAN",
                DateAddedToPelviria = DateTime.Now
            });

        [Fact]
        public void Products()
        {
            int category = X.Products.Categories.Add("Cat " + Run, 40, 20);
            int subcategory = X.Products.Categories.Subcategories.Add("Sub " + Run, category, 40, 20);
            int first = NewProduct("Widget " + Run, 10m, 5, category, subcategory);
            int second = NewProduct("Gadget " + Run, 4m, 0, category, subcategory);

            Assert.Equal(2, X.Products.VirtualListViewItemsCount(Run, category, subcategory, false, false));
            Assert.Equal(1, X.Products.VirtualListViewItemsCount(Run, category, subcategory, false, true));
            var page = X.Products.VirtualListViewData(0, 10, Run, category, subcategory, false, false, 0, 0);
            Assert.Equal(new[] { first, second }.OrderBy(s => s), page.Select(p => p.SKU).OrderBy(s => s));
            Assert.Equal(first, X.Products.GetSKUFromAnyOtherSKU("Widget " + Run + "-EAN"));
            Assert.Equal(0, X.Products.GetSKUFromAnyOtherSKU("no such code " + Run));
            Assert.Equal(0, X.Products.VirtualListViewItemsCount("nothing like " + Run, 0, 0, false, false));

            var ctx = Ctx();
            var product = X.Products.Product(first, ctx);
            product.Description = "Widget edited " + Run;
            X.Products.Update(product, ctx);
            Assert.Equal("Widget edited " + Run, X.Products.Description(first));
            Assert.Contains(X.Products.Categories.List(), c => c.CategoryId == category);

            var products = new X.DAL.ProductsDynamic();
            products.AllocateStock(first, -99, 2);
            Assert.Equal(3, products.FreeStockLevel(first));
            Assert.Equal("5", products.GetStockLevel(first));
            Assert.Null(products.GetImageByName("missing " + Run + ".png", 10, 10));
        }
    }
}
