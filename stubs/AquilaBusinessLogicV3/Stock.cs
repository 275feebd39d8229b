// The maker's AquilaBusinessLogicV3 library (AquilaBusinessLogicV3.Stock, Manufacturers, Tax, PriceChecker), not in
// this repository; written from its callers: products (ITEMS), their makers (MANUFACTURERS) and VAT rates (Tax) in
// the shop database.
using System;
using System.Data;

namespace AquilaBusinessLogicV3
{
    public class Stock : DataLayer
    {
        /// <summary>Fills the DataSet's ITEMS with the product of this SKU (no row when there is none).</summary>
        public void GetItemBySku(int sku, dsItem ds) =>
            Fill(ds.ITEMS, "SELECT STOCK_CODE, DESCRIPTION, MAUN_ID, EAN_CODE, COST_PRICE, Retail_Margin, TaxId FROM ITEMS WHERE STOCK_CODE = @Sku", "@Sku", sku);

        /// <summary>Sets a product's cost price and dates the change today.</summary>
        public void UpdateItemPrice(int stockCode, decimal costPrice) =>
            Execute("UPDATE ITEMS SET COST_PRICE = @CostPrice, PRICE_CHANGE_DATE = @Today WHERE STOCK_CODE = @StockCode",
                    "@CostPrice", costPrice, "@Today", DateTime.Today, "@StockCode", stockCode);

        /// <summary>Moves a product's stock on hand by a difference: positive puts stock back, negative takes it out.</summary>
        public void UpdateStockDifference(int sku, int difference) =>
            Execute("UPDATE ITEMS SET QTY_ON_HAND = QTY_ON_HAND + @Difference WHERE STOCK_CODE = @Sku", "@Difference", difference, "@Sku", sku);
    }

    public class Manufacturers : DataLayer
    {
        /// <summary>The manufacturer's name; empty for an unknown one.</summary>
        public string GetManufacturerName(int manufacturerId)
        {
            var name = Scalar("SELECT NAME FROM MANUFACTURERS WHERE MAUN_ID = @Id", "@Id", manufacturerId);
            return name == null || name is DBNull ? string.Empty : (string)name;
        }
    }

    public class Tax : DataLayer
    {
        /// <summary>The VAT rate (a percentage) of a tax code.</summary>
        public decimal GetTaxRate(int taxId)
        {
            var rate = Scalar("SELECT Rate FROM Tax WHERE TaxId = @TaxId", "@TaxId", taxId);
            if (rate == null || rate is DBNull) throw new ArgumentException("Tax code " + taxId + " does not exist");
            return Convert.ToDecimal(rate);
        }
    }

    public class PriceChecker : DataLayer
    {
        /// <summary>Fills the DataSet's ITEMS with the products bought from this supplier.</summary>
        public void GetPriceCheckDataset(int supplierId, dsPriceChecker ds) =>
            Fill(ds.ITEMS, "SELECT STOCK_CODE, VENDOR_STOCK_CODE, COST_PRICE, PRICE_CHANGE_DATE FROM ITEMS WHERE SUPPLIER_ID = @SupplierId",
                 "@SupplierId", supplierId);

        /// <summary>Writes back the cost prices changed in the DataSet.</summary>
        public void UpdatePrices(dsPriceChecker ds)
        {
            foreach (dsPriceChecker.ITEMSRow row in ds.ITEMS.Rows)
            {
                if (row.RowState != DataRowState.Modified) continue;
                Execute("UPDATE ITEMS SET COST_PRICE = @CostPrice, PRICE_CHANGE_DATE = @Changed WHERE STOCK_CODE = @StockCode",
                        "@CostPrice", row.COST_PRICE, "@Changed", row["PRICE_CHANGE_DATE"], "@StockCode", row.STOCK_CODE);
            }
            ds.AcceptChanges();
        }
    }
}
