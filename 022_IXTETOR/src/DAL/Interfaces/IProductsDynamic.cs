/*
 * Declares the product data-access contract: finding and creating categories and subcategories,
 * reading and writing products keyed by an integer SKU, storage locations, conditions, product
 * info with sized images, commodity codes, default margins, assembly versions and components, and
 * stock levels with per-order-line allocations. Only signatures appear here, so behaviour and any
 * needed call order are set by the implementing class. RawImage is reached through the static
 * using of the Images type.
 */
using System.Collections.Generic;
using IXTETOR.Data;
using IXTETOR.Data.Products;
using IXTETOR.db;
using static IXTETOR.Products.Info.Images;

namespace IXTETOR.DAL.Interfaces
{
    public interface IProductsDynamic
    {
        /// <summary>
        /// The result is nullable, so callers must handle null before using it as an id.
        /// </summary>
        int? GetCategoryIdByName(string categoryName);
        int? GetSubcategoryIdByName(string subcategoryName, int parentCategoryId);
        /// <summary>
        /// Margins go in as decimal, while DefaultRetailMargin and DefaultTradeMargin return
        /// double?, so margin values cross a type conversion between writing and reading.
        /// </summary>
        int CreateCategory(string name, decimal defaultRetailMargin, decimal defaultTrademargin);
        int CreateSubcategory(string name, int parentCategoryid, decimal defaultRetailMargin, decimal defaultTrademargin);
        /// <summary>
        /// Takes a description and foreign-key ids only, while AddProduct takes a whole Product;
        /// both return an int.
        /// </summary>
        int Add(string description, int categoryId, int subcategoryId, int manufacturerId, int supplierId, int taxId);
        List<ProductCategory> GetCategories();
        List<ProductSubcategory> GetSubcategories(int parentCategoryId);
        ProductCategory  GetCategoryById(int categoryId);
        List<Product> GetProductsBySubcategoryId(int subcategoryId, bool includeDiscontinued);
        ProductSubcategory GetSubcategoryById(int subcategoryId);
        Product GetProductBySku(int sku);
        void UpdateProduct(Product product);
        int AddProduct(Product product);
        List<ProductLocation> GetProductLocations();
        bool ProductLocationExists(string location);
        int AddProductLocation(string locationName);
        void EditProductLocation(int locationId, string locationName);
        void DeleteProductLocation(int locationId);
        int StockQtyAllocatedToOrders(int sku);
        List<ProductCondition> GetProductConditions();
        ProductInfo GetProductInfo(int sku);
        /// <summary>
        /// Width and height travel with every image request, so the caller picks the size on each
        /// call.
        /// </summary>
        List<RawImage> GetProductInfoImages(int productInfoId, int width, int height);
        RawImage GetImageByName(string name, int width, int height);
        void UpdateProductInfo(ProductInfo productInfo);
        int AddProductInfo(int sku, string description);
        void SaveImages(List<RawImage> images, int sku, int productInfoId);
        int AddCommodityCode(ProductCommodityCode commodityCode);
        bool CommodityCodeExists(string code);
        void UpdateCommodityCode(ProductCommodityCode commodityCode);
        List<ProductCommodityCode> GetCommodityCodes();
        void DeleteCommodityCode(int id);
        double? DefaultRetailMargin(int subcategoryId);
        double? DefaultTradeMargin(int subcategoryId);
        int DefaultSubCategoryId(int categoryId);
        List<AssemblyVersionDto> GetAssemblyProductsAllVersions(int sku);
        int DefaultCategoryId();
        AssemblyVersionDto GetAssemblyProductsSpecificVersion(int sku, int versionAssemblyId);
        /// <summary>
        /// Returns a list of assembly version DTOs instead of void, so callers should use the
        /// returned list after updating.
        /// </summary>
        List<AssemblyVersionDto> UpdateAssemblyProductsAllVersions(List<AssemblyVersionDto> assemblyProductsAllVersions);
        bool ProductContainsItself(int sourceProductSku, int destinationProductSku);
        bool ProductHasMultipleActiveAssemblyVersions(int productSku);
        List<Assembly> GetActiveAssembliesBySku(int sku);
        List<Assembly> GetAssemblies();
        List<AssembliesComponent> GetAssembliesComponents();
        /// <summary>
        /// Omitting excludeOrderNo passes 0.
        /// </summary>
        int FreeStockLevel(int sku, int excludeOrderNo = 0);
        void AllocateStock(int sku, int orderDetailsId, int qty);
        /// <summary>
        /// Returns the level as a string, unlike FreeStockLevel and AllocatedStockLevel, which
        /// return int.
        /// </summary>
        string GetStockLevel(int sku);
        List<Product> GetSupplierProductsBySupplierSku(int supplierId, string supplierSku);
        List<Product> GetProductsByAnySku(string anySku);
        void UpdateAllocationOrderDetailsId(int oldId, int newId, int sku, int qty);
        void DeleteAssemblyVersion(int sku, int versionNumber);
        List<ProductsRelatedAssembliesDto> GetProductsRelatedAssembliesDto(List<int> assemblyVersionsList);
        List<int> GetMatchingSkusByBarcode(string barcode);
        int AllocatedStockLevel(int sku, int orderDetailsId);
        /// <summary>
        /// The increment flag defaults to false when omitted.
        /// </summary>
        void UpdateStockLevel(int sku, int qty, bool increment = false);
        void DeleteAllAllocations(List<OrderDetail> orderDetails);
        void DeleteProduct(int sku);
    }
}
