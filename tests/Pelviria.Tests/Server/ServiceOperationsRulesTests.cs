using System;
using System.Collections.Generic;
using System.Linq;
using RenvaTra;
using Xunit;

namespace Pelviria.Tests
{
    /// <summary>
    /// The rules behind the server's customer, order, product and purchase operations that need no database:
    /// what a customer owes and what is overdue, redeeming loyalty points, an order's discount and its tax per
    /// rate, margins kept on a tax change, a purchase's VAT, an assembly containing itself and a VAT return's boxes.
    /// </summary>
    public class ServiceOperationsRulesTests
    {
        [Fact]
        public void DebtCountsWhatIsOwedAndOverdueOnlyOrdersPastTheirDueDate()
        {
            var now = new DateTime(2024, 6, 1);
            var orders = new List<RenvaTraService.OwedOrder>
            {
                new RenvaTraService.OwedOrder { OrderNo = 1, Total = 120m, Paid = 20m, DueDate = now.AddDays(-1) },
                new RenvaTraService.OwedOrder { OrderNo = 2, Total = 50m, Paid = 0m, DueDate = now.AddDays(10) }
            };

            Assert.Equal(150m, RenvaTraService.Debt(orders));
            Assert.Equal(100m, RenvaTraService.OverdueDebt(orders, now));
        }

        [Fact]
        public void RedeemingTakesPointsFromTheFirstRowsUntilEnough()
        {
            var rows = new List<LoyaltyPoint>
            {
                new LoyaltyPoint { Points = 10, Redeemed = 4 },
                new LoyaltyPoint { Points = 10, Redeemed = 0 },
                new LoyaltyPoint { Points = 10, Redeemed = 0 }
            };

            RenvaTraService.Redeem(rows, 9);

            Assert.Equal(new double[] { 10, 3, 0 }, rows.Select(r => r.Redeemed));
        }

        [Fact]
        public void OrderDiscountIsPositiveAndTaxPerRateSharesTheDiscountedTax()
        {
            var settings = new RenvaTraService.OrderTotalSettings { TaxCalculationMethod = 1, DiscountPercentageGross = 10m };
            var standard = new RenvaTraService.OrderLine { UnitPrice = 100m, Sku = 1, Qty = 1, TaxRate = 20 };
            var zero = new RenvaTraService.OrderLine { UnitPrice = 50m, Sku = 2, Qty = 1, TaxRate = 0 };
            var order = RenvaTraService.Totaliser(settings, new[] { standard, zero });

            Assert.Equal(17m, RenvaTraService.GrossDiscount(order));
            decimal atStandard = RenvaTraService.TaxAtRate(order, RenvaTraService.Totaliser(settings, new[] { standard }, false));
            decimal atZero = RenvaTraService.TaxAtRate(order, RenvaTraService.Totaliser(settings, new[] { zero }, false));
            Assert.Equal(order.TaxTotal(), atStandard + atZero);
            Assert.Equal(0m, atZero);
        }

        [Fact]
        public void DeallocatingLowersAllocationsInTurnAndRemovesEmptiedOnes()
        {
            var first = new ProductsAllocatedToOrder { OrderDetailsId = 1, QtyAllocated = 3 };
            var second = new ProductsAllocatedToOrder { OrderDetailsId = 2, QtyAllocated = 4 };
            var removed = new List<ProductsAllocatedToOrder>();

            RenvaTraService.Deallocate(new[] { first, second }, 5, removed.Add);

            Assert.Equal(new[] { first }, removed);
            Assert.Equal(2, second.QtyAllocated);
        }

        [Fact]
        public void TaxChangeMarginKeepsThePriceWithTax()
        {
            // cost 60 at a 40% margin is 100 ex tax, 120 at 20%; at 5% the same 120 needs 114.29 ex tax: a 47.5% margin
            Assert.Equal(47.5, RenvaTraService.MarginKeepingGross(40, 20, 5).Value, 6);
            Assert.Null(RenvaTraService.MarginKeepingGross(null, 20, 5));
        }

        [Fact]
        public void PurchaseTaxStandsForTheLinesVatWhenSet()
        {
            Assert.Equal(7m, RenvaTraService.PurchaseVat(7m, new[] { 2m, 3m }));
            Assert.Equal(5m, RenvaTraService.PurchaseVat(0m, new[] { 2m, 3m }));
            Assert.Equal(5m, RenvaTraService.PurchaseVat(null, new[] { 2m, 3m }));
        }

        [Fact]
        public void AssemblyContainsItselfThroughAnyDepthAndAStoredLoopEndsTheSearch()
        {
            // 1 holds 2, 2 holds 3, 3 holds 2 again (a loop already stored); 4 holds nothing.
            var components = new Dictionary<int, int[]> { [1] = new[] { 2 }, [2] = new[] { 3 }, [3] = new[] { 2 } };
            Func<int, IEnumerable<int>> of = sku => components.TryGetValue(sku, out var c) ? c : new int[0];

            Assert.True(RenvaTraService.ContainsSku(1, 3, of));
            Assert.True(RenvaTraService.ContainsSku(4, 4, of));
            Assert.False(RenvaTraService.ContainsSku(1, 4, of));
        }

        [Fact]
        public void VatReturnBoxesSumSalesAndAdjustmentsAgainstPurchases()
        {
            var vatReturn = new VatReturn();
            RenvaTraService.SetVatBoxes(vatReturn, new[]
            {
                new global::IXTETOR.Data.VatReturnItem { Type = "Sale", Net = 100m, Vat = 20m, VatBoxNumber = 1 },
                new global::IXTETOR.Data.VatReturnItem { Type = "Adjustment", Vat = 5m, VatBoxNumber = 1 },
                new global::IXTETOR.Data.VatReturnItem { Type = "Purchase", Net = 300m, Vat = 60m, VatBoxNumber = 4 }
            });

            Assert.Equal(25m, vatReturn.VatDueSales);
            Assert.Equal(25m, vatReturn.TotalVatDue);
            Assert.Equal(60m, vatReturn.VatReclaimedCurrentPeriod);
            Assert.Equal(35m, vatReturn.NetVatDue);
            Assert.Equal(100m, vatReturn.TotalValueSalesExVat);
            Assert.Equal(300m, vatReturn.TotalValuePurchasesExVat);
        }
    }
}
