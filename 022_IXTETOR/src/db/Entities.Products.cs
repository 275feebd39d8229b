// Client entity types of the data service model PelviriaModel: products, stock, categories, assemblies and the product importer.
using System;
using System.Collections.ObjectModel;
using System.Data.Services.Common;

namespace IXTETOR.db
{
    [DataServiceKey("SKU")]
    [EntitySet("Products")]
    public partial class Product
    {
        /// <summary>
        /// SKU is the key the data service uses for Products (DataServiceKey), so it is the value
        /// that identifies a product in entity URIs and in updates sent back to the server; a new
        /// Product left at 0 has no real key yet.
        /// </summary>
        public int SKU { get; set; }
        public string Description { get; set; }
        /// <summary>
        /// CategoryId and SubcategoryId are both nullable, so a product may have neither; code that
        /// reads ProductCategory or ProductSubcategory below must allow them to be null.
        /// </summary>
        public int? CategoryId { get; set; }
        public int? SubcategoryId { get; set; }
        public string OurStockCode { get; set; }
        public string EANCode { get; set; }
        public string ManufacturerStockCode { get; set; }
        public string SupplierStockCode { get; set; }
        public int? ManufacturerId { get; set; }
        /// <summary>
        /// CostPrice is nullable here, while Assembly.CostPrice and
        /// AssemblyComponentWithDescription.CostPrice are plain decimals, so copying a product's
        /// cost into them needs a value for null, such as 0.
        /// </summary>
        public decimal? CostPrice { get; set; }
        public int? Markup { get; set; }
        public string Comments { get; set; }
        public int? StockLevel { get; set; }
        public bool? Discontinued { get; set; }
        public DateTime? PriceChangeDate { get; set; }
        public int? MinStockLevel { get; set; }
        public int? ReorderQty { get; set; }
        /// <summary>
        /// ReorderWhenLow is a plain bool, unlike the nullable flags around it, so a new product
        /// starts at false rather than unset.
        /// </summary>
        public bool ReorderWhenLow { get; set; }
        public int? SupplierId { get; set; }
        /// <summary>
        /// The margins are nullable doubles, and ProductCategory and ProductSubcategory carry
        /// DefaultRetailMargin and DefaultTradeMargin of the same type.
        /// </summary>
        public double? RetailMargin { get; set; }
        public double? TradeMargin { get; set; }
        public int? TaxId { get; set; }
        public DateTime? LastStockCheckDate { get; set; }
        public bool? Published { get; set; }
        public bool? Allocatable { get; set; }
        public int? LoyaltyPoints { get; set; }
        public double? Weight { get; set; }
        /// <summary>
        /// ItemTypeId is a non-nullable int, unlike most ids in this class, so a Product created
        /// without setting it sends 0.
        /// </summary>
        public int ItemTypeId { get; set; }
        public int? LocationId { get; set; }
        public bool? DiscontinueWhenDepleted { get; set; }
        public DateTime? DateAddedToPelviria { get; set; }
        public bool? WebInfoPresent { get; set; }
        public string x_SupplierName { get; set; }
        public bool? x_WebInfoPicChanged { get; set; }
        public string Tags { get; set; }
        public int? ConditionId { get; set; }
        public string ConditionDescription { get; set; }
        public bool? UseSecondHandVat { get; set; }
        public bool? AutoPurchase { get; set; }
        /// <summary>
        /// AssemblyIdDefaultVersion is nullable, so a product without assembly versions can leave
        /// it unset.
        /// </summary>
        public int? AssemblyIdDefaultVersion { get; set; }
        public bool? AssemblyUseSameSellPriceAllVersions { get; set; }
        public bool? AutoUpdateCostPriceFromAssemblyEditor { get; set; }
        public bool? CostPriceChangesSellPrice { get; set; }
        public int? CommodityCodeId { get; set; }
        public int? CountryOfOriginId { get; set; }
        public string ShippingNotes { get; set; }
        public ProductSubcategory ProductSubcategory { get; set; }
        public Manufacturer Manufacturer { get; set; }
        public ProductCategory ProductCategory { get; set; }
        public ProductType ProductType { get; set; }
        public Supplier Supplier { get; set; }
        public ProductLocation ProductLocation { get; set; }
        public TaxRate TaxRate { get; set; }
        /// <summary>
        /// The collection properties start as empty collections, so they are not null on a new
        /// instance unless a caller sets them to null.
        /// </summary>
        public Collection<ProductInfo> ProductInfo { get; set; } = new Collection<ProductInfo>();
        public Collection<ProductsAllocatedToOrder> ProductsAllocatedToOrders { get; set; } = new Collection<ProductsAllocatedToOrder>();
        public Collection<OrderDetail> OrderDetails { get; set; } = new Collection<OrderDetail>();
        public ProductCondition ProductCondition { get; set; }
    }

    [DataServiceKey("CategoryId")]
    [EntitySet("ProductCategories")]
    public partial class ProductCategory
    {
        public int CategoryId { get; set; }
        public string Description { get; set; }
        /// <summary>
        /// SystemReserved is nullable, so a test for it must treat null and false alike or tell
        /// them apart on purpose.
        /// </summary>
        public bool? SystemReserved { get; set; }
        public double? DefaultRetailMargin { get; set; }
        public double? DefaultTradeMargin { get; set; }
        public int? DefaultLoyaltyPoints { get; set; }
        public double? DefaultWeight { get; set; }
        /// <summary>
        /// CategoryTypeId is a non-nullable int, and the ProductCategoryType navigation property
        /// holds the related row when it is loaded.
        /// </summary>
        public int CategoryTypeId { get; set; }
        public Collection<Product> Products { get; set; } = new Collection<Product>();
        public ProductCategoryType ProductCategoryType { get; set; }
    }

    [DataServiceKey("SubCategoryId")]
    [EntitySet("ProductSubcategories")]
    public partial class ProductSubcategory
    {
        public int SubCategoryId { get; set; }
        public string Description { get; set; }
        /// <summary>
        /// A subcategory's CategoryId is nullable, and this class has no navigation property back
        /// to ProductCategory, so reaching the parent category means a lookup by that id.
        /// </summary>
        public int? CategoryId { get; set; }
        public bool? Published { get; set; }
        public double? DefaultRetailMargin { get; set; }
        public double? DefaultTradeMargin { get; set; }
        public int? DefaultLoyaltyPoints { get; set; }
        public double? DefaultWeight { get; set; }
        public int CategoryTypeId { get; set; }
        public Collection<Product> Products { get; set; } = new Collection<Product>();
    }

    [DataServiceKey("TypeId")]
    [EntitySet("ProductTypes")]
    public partial class ProductType
    {
        public int TypeId { get; set; }
        public string Description { get; set; }
        public Collection<Product> Products { get; set; } = new Collection<Product>();
    }

    [DataServiceKey("ProductCategoryTypeId")]
    [EntitySet("ProductCategoryTypes")]
    public partial class ProductCategoryType
    {
        public int ProductCategoryTypeId { get; set; }
        public string Description { get; set; }
        public Collection<ProductCategory> ProductCategories { get; set; } = new Collection<ProductCategory>();
    }

    [DataServiceKey("ManufacturerId")]
    [EntitySet("Manufacturers")]
    public partial class Manufacturer
    {
        public int ManufacturerId { get; set; }
        public string Name { get; set; }
        public Collection<Product> Products { get; set; } = new Collection<Product>();
    }

    [DataServiceKey("ProductInfoId")]
    [EntitySet("ProductInfo")]
    public partial class ProductInfo
    {
        public int ProductInfoId { get; set; }
        /// <summary>
        /// Image holds the raw bytes as the service sends them; no format is checked here.
        /// </summary>
        public byte[] Image { get; set; }
        public string Description { get; set; }
        public int SKU { get; set; }
        public Product Product { get; set; }
    }

    [DataServiceKey("ProductInfoImageId")]
    [EntitySet("ProductInfoImages")]
    public partial class ProductInfoImage
    {
        public int ProductInfoImageId { get; set; }
        /// <summary>
        /// ProductInfoImage keeps only the ProductInfoId number and no navigation property, so the
        /// parent ProductInfo has to be fetched separately.
        /// </summary>
        public int ProductInfoId { get; set; }
        public string ImageName { get; set; }
        /// <summary>
        /// SortOrder is nullable, so ordering by it has to decide where rows without a value go.
        /// </summary>
        public int? SortOrder { get; set; }
    }

    [DataServiceKey("LocationId")]
    [EntitySet("ProductLocations")]
    public partial class ProductLocation : NotifyingEntity
    {
        /// <summary>
        /// ProductLocation's values are stored through NotifyingEntity's Get and Set rather than in
        /// auto-property fields.
        /// </summary>
        public int LocationId { get => Get<int>(); set => Set(value); }
        public string Description { get => Get<string>(); set => Set(value); }
        /// <summary>
        /// The collection's starting value is handed to Get as a factory instead of being set in an
        /// initialiser as in the other classes.
        /// </summary>
        public Collection<Product> Products { get => Get(() => new Collection<Product>()); set => Set(value); }
    }

    [DataServiceKey("Id")]
    [EntitySet("ProductConditions")]
    public partial class ProductCondition
    {
        public int Id { get; set; }
        public string Description { get; set; }
        public bool IsNewCondition { get; set; }
        public bool Default { get; set; }
        public int SortOrder { get; set; }
        public Collection<Product> Products { get; set; } = new Collection<Product>();
    }

    [DataServiceKey("Sku", "OrderDetailsId")]
    [EntitySet("ProductsAllocatedToOrders")]
    public partial class ProductsAllocatedToOrder
    {
        public int Sku { get; set; }
        public int OrderDetailsId { get; set; }
        public int QtyAllocated { get; set; }
        public Product Product { get; set; }
        /// <summary>
        /// OrderDetails holds a single OrderDetail, the order line this allocation belongs to.
        /// </summary>
        public OrderDetail OrderDetails { get; set; }
    }

    [DataServiceKey("Id")]
    [EntitySet("ProductCommodityCodes")]
    public partial class ProductCommodityCode : NotifyingEntity
    {
        public int Id { get => Get<int>(); set => Set(value); }
        public string Code { get => Get<string>(); set => Set(value); }
        public string Description { get => Get<string>(); set => Set(value); }
    }

    [DataServiceKey("ProductImporterSettingsId")]
    [EntitySet("ProductImporterSettings")]
    public partial class ProductImporterSetting
    {
        public int ProductImporterSettingsId { get; set; }
        public string Description { get; set; }
        public int? DefaultSupplier { get; set; }
        public int? DefaultCategory { get; set; }
        public int? DefaultSubcategory { get; set; }
        public int? DefaultManufacturer { get; set; }
        public int? DefaultTaxCode { get; set; }
        public bool? OverwriteStockLevels { get; set; }
        public bool? OnlyImportIfSKUMatchFound { get; set; }
        public bool? RemoveQuotesFromDescriptions { get; set; }
        public bool? RemoveRowsWithNoCostPrice { get; set; }
        public bool? RemoveRowsWithNoMfrSKU { get; set; }
        public bool? RemoveRowsWithNoSupplierSKU { get; set; }
        public bool? AutoImportNewSuppliers { get; set; }
        public bool? AutoImportNewCategories { get; set; }
        public bool? AutoImportNewSubCategories { get; set; }
        public bool? AutoImportNewManufacturers { get; set; }
        public bool? AutoImportNewLocations { get; set; }
        public double? DefaultCostPrice { get; set; }
        public bool? AllowZeroPrice { get; set; }
        public Collection<ProductImportMapping> ProductImportMappings { get; set; } = new Collection<ProductImportMapping>();
        /// <summary>
        /// The factory sets only the key and Description. Every option stays null and
        /// ProductImportMappings stays empty until the caller fills them.
        /// </summary>
        public static ProductImporterSetting CreateProductImporterSetting(int productImporterSettingsId, string description) => new ProductImporterSetting { ProductImporterSettingsId = productImporterSettingsId, Description = description };
    }

    [DataServiceKey("ProductImportMappingsId")]
    [EntitySet("ProductImportMappings")]
    public partial class ProductImportMapping
    {
        public int ProductImportMappingsId { get; set; }
        public int ProductImportSettingsId { get; set; }
        /// <summary>
        /// ImportedColumnName is paired with PelviriaColumnName, so each mapping row links one
        /// column of the imported file to one column name on the Pelviria side.
        /// </summary>
        public string ImportedColumnName { get; set; }
        public string PelviriaColumnName { get; set; }
        public ProductImporterSetting ProductImporterSetting { get; set; }
    }

    [DataServiceKey("Id")]
    [EntitySet("Assemblies")]
    public partial class Assembly
    {
        public int Id { get; set; }
        public int SKU { get; set; }
        /// <summary>
        /// VersionNumber is a plain int, so an Assembly created without setting it has version 0.
        /// </summary>
        public int VersionNumber { get; set; }
        public string Description { get; set; }
        public bool IsEnabled { get; set; }
        /// <summary>
        /// CostPrice and the two margins are non-nullable here, so each Assembly row always has a
        /// value for them, with 0 when nothing was set.
        /// </summary>
        public decimal CostPrice { get; set; }
        public double TradeMargin { get; set; }
        public double RetailMargin { get; set; }
    }

    [DataServiceKey("Id")]
    [EntitySet("AssembliesComponents")]
    public partial class AssembliesComponent
    {
        public int Id { get; set; }
        /// <summary>
        /// ParentAssemblyId names the Assembly row this component belongs to, so components are
        /// stored per assembly version rather than per product SKU.
        /// </summary>
        public int ParentAssemblyId { get; set; }
        public int ComponentSKU { get; set; }
        /// <summary>
        /// A SubAssemblyId value marks the component as a sub-assembly, whose own components
        /// AssemblyComponentDto holds in AssembliesComponents; a null value means a plain product
        /// identified by ComponentSKU.
        /// </summary>
        public int? SubAssemblyId { get; set; }
        /// <summary>
        /// Qty is a plain int with no range check here, so a zero or negative quantity is not
        /// refused by this class.
        /// </summary>
        public int Qty { get; set; }
    }
}
