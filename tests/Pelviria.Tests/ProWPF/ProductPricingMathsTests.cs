extern alias ProWpf;

using System.Globalization;
using System.Threading;
using ProWpf::Pelviria.Pro.WPF.ViewModels.Products.Shared;
using Xunit;

namespace Pelviria.Tests.ProWPF
{
    /// <summary>
    /// The product editor's price sums: cost, margin, markup and prices with and without VAT, all
    /// carried as the strings the editor's boxes hold.
    /// </summary>
    public class ProductPricingMathsTests
    {
        private readonly ProductEditorPricingMaths _maths = new ProductEditorPricingMaths();

        public ProductPricingMathsTests()
        {
            Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture;
        }

        [Fact]
        public void MarginOnCostGivesPricesAndPricesGiveTheMarginBack()
        {
            // Cost 60 at a 40% margin sells at 100 ex VAT, 120 with 20% VAT.
            Assert.Equal("100.0000", _maths.CalcExVatPrice("40", "60"));
            Assert.Equal("120.0000", _maths.CalcIncVatPrice("40", "60", 20));
            Assert.Equal(40.0, double.Parse(_maths.CalcMarginFromExVatPrice("100", "60")), 6);
            Assert.Equal(40.0, double.Parse(_maths.CalcMarginFromIncVatPrice("120", "60", 20)), 6);
            // Markup is profit on cost: 40% of 100 over a cost of 60.
            Assert.Equal(66.666667, double.Parse(_maths.CalcMarkupFromExVatPriceAndMargin("100", "40", "60")), 6);
        }

        [Fact]
        public void NoCostNoRateOrNoPriceGivesZeroNotAnError()
        {
            Assert.Equal("0", _maths.CalcExVatPrice("40", "0"));
            Assert.Equal("0", _maths.CalcExVatPrice("40", "not a number"));
            Assert.Equal("0", _maths.CalcMarginFromIncVatPrice("120", "60", null));
            Assert.Equal("0.0000", _maths.CalcIncVatPrice("40", "60", null));
            // A zero sell price would be an infinite margin.
            Assert.Equal("0", _maths.CalcMarginFromExVatPrice("0", "60"));
        }

        [Fact]
        public void ZeroIncVatPriceGivesZeroMarginNotInfinity()
        {
            Assert.Equal("0", _maths.CalcMarginFromIncVatPrice("0", "60", 20));
        }
    }
}
