/*
 * Declares the data operations behind a purchase's product lines: adding by SKU, creating,
 * deleting and reordering lines, filling a line from a SKU, and supplier SKU lookups in both
 * directions. Most members take the purchase details view model so that results land in its state.
 * The supplier lookups and parent lookup return values directly.
 */
using IXTETOR.Data.Orders;
using IXTETOR.db;
using System.Collections.Generic;

namespace Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails
{
    public interface IPurchaseDetailsProductsViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
        void AddProduct(int sku, PurchaseDetailsProductsViewModel viewmodel);
        void DeletePurchaseDetail(IPurchaseDetail purchaseDetail, PurchaseDetailsProductsViewModel viewModel);
        void RowOrderChanged(PurchaseDetailsProductsViewModel viewModel);
        IPurchaseDetail CreateNewPurchaseDetail(PurchaseDetailsProductsViewModel viewmodel);
        bool PopulateProductFromSku(string sku, int purchaseDetailId, PurchaseDetailsProductsViewModel viewmodel);
        List<Product> GetSupplierProductsBySupplierSku(int supplierId, string supplierSku);
        string GetSupplierSkuByProductSkuAndSupplierId(string sku, int supplierId);
        void DeletePurchaseDetailDetail(PurchaseDetailDetail purchaseDetailDetail, PurchaseDetailsProductsViewModel viewModel);
        IPurchaseDetail GetPurchaseDetailDetailParent(PurchaseDetailDetail purchaseDetailDetail, PurchaseDetailsProductsViewModel viewModel);

    }
}
