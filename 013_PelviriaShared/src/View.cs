using System;

namespace Pelviria.Shared
{
    /// <summary>
    /// Class containing identifiers relating to views that can be opened.
    /// </summary>
    public static class View
    {
        /// <summary>
        /// Enum containing distinct views that can be opened.
        /// </summary>
        public enum Views
        {
            /// <summary>
            /// Starts at 1, so a default 0 matches no view; PurchaseDetails is numbered after the
            /// list views.
            /// </summary>
            ProductDetails = 1,
            CustomerDetails = 2,
            SupplierDetails = 3,
            OrderDetails = 4,
            PaymentDetails = 5,
            Products = 6,
            Customers = 7,
            Suppliers = 8,
            Orders = 9,
            Purchases = 10,
            PurchaseDetails = 11,
            Product, Customer, Supplier, Order, Salesperson, ProductPurchases, ProductRelatedDocuments, ProductRelatedDocumentsPurchases,
            ProductView, CustomerView, SupplierView, OrderView, PurchaseView, CustomerForm, CustomerMainWindow,
            BrandsListView, CategoriesListView, ManufacturersListView, ProductStockLevelsListView, SalesServicesListView, StockAatPurchasePriceListView
        }
    }
}
