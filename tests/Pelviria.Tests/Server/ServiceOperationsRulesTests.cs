/*
 * Each test seeds run-tagged rows through the shared context or the client's static calls, then
 * drives one server rule, through those calls or a data-layer object built directly, and reads
 * back what it stored or returned. NewProduct gives every product a cost of 60, a stock of 10 and
 * a 40% retail margin with no trade margin, and the tax-change numbers rest on these values.
 * Products default to tax id 1; passing another id ties a product to that rate.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Xunit;
using Db = IXTETOR.db;
using X = IXTETOR;

namespace Pelviria.Tests
{
    /// <summary>
    /// The rules behind the server's customer, order and product operations, through 022's own calls to the server the
    /// ServerHost fixture starts: redeeming loyalty points, an order's tax per rate after its discount, taking back
    /// allocations, margins kept on a tax change, an assembly containing itself and a customer number with no active
    /// customer.
    /// </summary>
    [Collection("Server")]
    public class ServiceOperationsRulesTests : ServerClientTests
    {
        public ServiceOperationsRulesTests(ServerHost server) : base(server)
        {
        }

        private Db.Product NewProduct(Db.PelviriaEntities ctx, string description, int taxId = 1) => Add(ctx, "Products", new Db.Product
        {
            Description = description + " " + Run, CostPrice = 60m, StockLevel = 10, RetailMargin = 40, TaxId = taxId, Allocatable = true, Discontinued = false, ItemTypeId = 1
        });

        [Fact]
        public void RedeemingTakesPointsFromTheFirstRowsUntilEnough()
        {
            int customerNo = X.Customers.CustomerNo(X.Customers.Add(new Db.Customer { Surname = "Points " + Run, Active = true }));
            X.Config.DiscountLoyaltyPointsExpiryDays = 365;
            X.Discount.LoyaltyPoints.Add(customerNo, 10m);
            X.Discount.LoyaltyPoints.Add(customerNo, 10m);
            X.Discount.LoyaltyPoints.Add(customerNo, 10m);

            // Takes 14 from the rows in id order: all 10 of the first, then 4 of the second,
            // leaving the third untouched.
            X.Discount.LoyaltyPoints.DeductPoints(customerNo, 14m);

            Assert.Equal(new double[] { 10, 4, 0 }, Ctx().LoyaltyPoints.Where(p => p.CustomerNo == customerNo).ToList().OrderBy(p => p.LoyaltyPointsId).Select(p => p.Redeemed));
            // 30 added less 14 redeemed.
            Assert.Equal(16m, X.Discount.LoyaltyPoints.AvailableLoyaltyPoints(customerNo));
        }

        [Fact]
        public void OrderTaxPerRateSharesTheDiscountedTax()
        {
            var ctx = Ctx();
            // An order with no customer and a 10% discount on the gross total.
            var order = Add(ctx, "Orders", new Db.Order { StatusId = 11, OrderTypeId = 1, DatePlaced = DateTime.Now, DiscountPercentageGross = 10m, Comments = "Rates " + Run });
            Add(ctx, "OrderDetails", new Db.OrderDetail { OrderNo = order.OrderNo, Sku = NewProduct(ctx, "Standard").SKU, Qty = 1, UnitPrice = 100m, TaxRate = 20, TaxId = 1, StatusId = 1 });
            Add(ctx, "OrderDetails", new Db.OrderDetail { OrderNo = order.OrderNo, Sku = NewProduct(ctx, "Zero", 2).SKU, Qty = 1, UnitPrice = 50m, TaxRate = 0, TaxId = 2, StatusId = 1 });

            // 120 + 50 gross, 10% off: 17 of discount, the standard rate's 20 of tax cut to 18, none at the zero rate
            Assert.Equal(17m, X.Orders.Discount(order.OrderNo));
            // One entry per tax id on the order.
            var taxes = X.Orders.TaxAmounts(order.OrderNo);
            Assert.Equal(18m, taxes.Single(t => t.TaxId == 1).TaxAmount);
            // Where and Sum pass whether the zero rate has an entry of 0 or none at all.
            Assert.Equal(0m, taxes.Where(t => t.TaxId == 2).Sum(t => t.TaxAmount));
        }

        [Fact]
        public void TakingBackAllocationsLowersThemInTurnAndRemovesEmptiedOnes()
        {
            var ctx = Ctx();
            var product = NewProduct(ctx, "Allocated");
            var order = Add(ctx, "Orders", new Db.Order { StatusId = 11, OrderTypeId = 1, DatePlaced = DateTime.Now, Comments = "Allocations " + Run });
            var first = Add(ctx, "OrderDetails", new Db.OrderDetail { OrderNo = order.OrderNo, Sku = product.SKU, Qty = 3, UnitPrice = 1m, TaxRate = 20, TaxId = 1, StatusId = 1 });
            var second = Add(ctx, "OrderDetails", new Db.OrderDetail { OrderNo = order.OrderNo, Sku = product.SKU, Qty = 4, UnitPrice = 1m, TaxRate = 20, TaxId = 1, StatusId = 1 });
            Add(ctx, "ProductsAllocatedToOrders", new Db.ProductsAllocatedToOrder { Sku = product.SKU, OrderDetailsId = first.OrderDetailsId, QtyAllocated = 3 });
            Add(ctx, "ProductsAllocatedToOrders", new Db.ProductsAllocatedToOrder { Sku = product.SKU, OrderDetailsId = second.OrderDetailsId, QtyAllocated = 4 });

            // The dictionary maps the order's number to the quantity to take back, 5 against 3 + 4
            // allocated: the first line's 3 come off first and its row is removed, and the
            // remaining 2 come off the second line's 4.
            new X.DAL.OrdersDynamic(new X.classes.Compression.StringCompressor()).DeleteAllocations(product.SKU, new Dictionary<int, int> { [order.OrderNo] = 5 });

            var left = Ctx().ProductsAllocatedToOrders.Where(a => a.Sku == product.SKU).ToList();
            // Single also shows the emptied row was deleted, not kept at 0.
            Assert.Equal((second.OrderDetailsId, 2), (left.Single().OrderDetailsId, left.Single().QtyAllocated));
        }

        [Fact]
        public void TaxChangeKeepsThePricesWithTax()
        {
            var ctx = Ctx();
            // A tax rate of this run's own, so the change touches only this test's product.
            var rate = Add(ctx, "TaxRates", new Db.TaxRate { Code = "T" + Run, Rate = 20, IsDefaultTaxCode = false, TaxDescription = "Rate " + Run });
            var product = NewProduct(ctx, "Taxed", rate.TaxId);

            X.Tax.UpdateProductMarginOnTaxChange(rate.TaxId, 20m, 5m);

            // cost 60 at a 40% margin is 100 ex tax, 120 at 20%; at 5% the same 120 needs 114.29 ex tax: a 47.5% margin;
            // no trade margin stays none
            var changed = Ctx().Products.Where(p => p.SKU == product.SKU).Single();
            // Compared to six decimals: 1 − 60 / (120 / 1.05) = 0.475, which is not exact as a
            // double.
            Assert.Equal(47.5, changed.RetailMargin.Value, 6);
            Assert.Null(changed.TradeMargin);
        }

        [Fact]
        public void AssemblyContainsItselfThroughAnyDepthAndAStoredLoopEndsTheSearch()
        {
            var ctx = Ctx();
            // Four plain products; Holds gives a parent a new enabled version-1 assembly with one
            // component of quantity 1.
            var skus = Enumerable.Range(1, 4).Select(i => NewProduct(ctx, "Part " + i).SKU).ToArray();
            void Holds(int parent, int component)
            {
                var assembly = Add(ctx, "Assemblies", new Db.Assembly { SKU = parent, VersionNumber = 1, IsEnabled = true });
                Add(ctx, "AssembliesComponents", new Db.AssembliesComponent { ParentAssemblyId = assembly.Id, ComponentSKU = component, Qty = 1 });
            }
            // 1 holds 2, 2 holds 3, 3 holds 2 again (a loop already stored); 4 holds nothing.
            Holds(skus[0], skus[1]);
            Holds(skus[1], skus[2]);
            Holds(skus[2], skus[1]);
            var products = new X.DAL.ProductsDynamic();

            // 3 is found two levels under 1, through 2.
            Assert.True(products.ProductContainsItself(skus[0], skus[2]));
            // A product counts as containing itself even with no assembly.
            Assert.True(products.ProductContainsItself(skus[3], skus[3]));
            // 4 is nowhere in 1's tree; reaching false means the search stopped at the 2–3 loop
            // instead of following it forever.
            Assert.False(products.ProductContainsItself(skus[0], skus[3]));
        }

        [Fact]
        public void CustomerNumberWithNoActiveCustomerReadsAsNoCustomer()
        {
            // Inactive, yet with a credit limit and on stop, so each check below would be true if
            // it read this customer.
            int customerNo = X.Customers.CustomerNo(X.Customers.Add(new Db.Customer { Surname = "Gone " + Run, Active = false, CreditLimit = 100m, OnStop = true }));
            var customers = new X.DAL.CustomersDynamic();

            Assert.Equal(0, customers.GetActiveCustomerIdByCustomerNo(customerNo));
            Assert.False(customers.HasCreditAccount(customerNo));
            Assert.False(customers.IsOnStop(customerNo));
            Assert.Equal("", customers.GetCustomerNameFormatted(customerNo));
        }
    }
}
