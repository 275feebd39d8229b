/*
 * Extends the generic adapter for the order products grid. It adds a product by sku with an
 * optional default assembly, checks for multiple active assembly versions, deletes a line, records
 * row-order changes, and finds products by any sku text. Pricing helpers derive a sell price from
 * cost and two margins and a line total from quantity and unit price, each also taking the view
 * model. Stock levels refresh for every line or for one sku, and SetStockController hands in the
 * IStockController the adapter is to use.
 */
using System.Collections.Generic;
using IXTETOR.db;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails
{
    public interface IOrderDetailsProductsViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
        IOrderDetail AddProduct(int sku, int? defaultAssemblyId, OrderDetailsProductsViewModel viewmodel);               
        bool ProductHasMultipleActiveAssemblyVersions(int sku);
        int? GetProductDefaultAssemblyId(int sku);
        void DeleteOrderDetail(IOrderDetail orderDetail, OrderDetailsProductsViewModel viewModel);
        void RowOrderChanged(OrderDetailsProductsViewModel viewModel);
        List<Product> GetProductsByAnySku(string anySku);
        decimal GetSellPrice(decimal costPrice, double tradeMargin, double retailMargin, OrderDetailsProductsViewModel viewmodel);
        decimal GetLineTotal(int qty, decimal priceEach, OrderDetailsProductsViewModel viewModel);
        void RefreshStockLevels(OrderDetailsProductsViewModel viewModel);
        void SetStockController(IStockController stockController);
        void RefreshStockLevels(int sku, OrderDetailsProductsViewModel viewModel);        
    }
}
