/*
 * Holds one catalogue item: its SKU, stock codes, cost, markup and margin figures, stock and
 * reorder settings, flags and dates. It also holds references to its category, subcategory,
 * manufacturer, type, supplier, location, tax rate and condition, and collections of its info
 * entries, order allocations and order details. Most scalar values are nullable, so null stands
 * for no stored value, while SKU, ReorderWhenLow and ItemTypeId always hold a value.
 */
using System;
using System.Collections.Generic;

namespace RenvaTra
{
    public partial class Product
    {
        /// <summary>
        /// The three collections start as empty HashSets, so callers can add to them or enumerate
        /// them straight after construction without a null check; the public setters can still
        /// replace them later, including with null.
        /// </summary>
        public Product()
        {
            this.ProductInfo = new HashSet<ProductInfo>();
            ProductsAllocatedToOrders = new HashSet<ProductsAllocatedToOrder>();
            OrderDetails = new HashSet<OrderDetail>();
        }
        public int SKU { get; set; }
        public string Description { get; set; }
        public Nullable<int> CategoryId { get; set; }
        public Nullable<int> SubcategoryId { get; set; }
        public string OurStockCode { get; set; }
        public string EANCode { get; set; }
        public string ManufacturerStockCode { get; set; }
        public string SupplierStockCode { get; set; }
        public Nullable<int> ManufacturerId { get; set; }
        public Nullable<decimal> CostPrice { get; set; }
        public Nullable<int> Markup { get; set; }
        public string Comments { get; set; }
        public Nullable<int> StockLevel { get; set; }
        public Nullable<bool> Discontinued { get; set; }
        public Nullable<System.DateTime> PriceChangeDate { get; set; }
        public Nullable<int> MinStockLevel { get; set; }
        public Nullable<int> ReorderQty { get; set; }
        /// <summary>
        /// Unlike the nullable flags around it, ReorderWhenLow cannot be null and is false on a new
        /// instance.
        /// </summary>
        public bool ReorderWhenLow { get; set; }
        public Nullable<int> SupplierId { get; set; }
        public Nullable<double> RetailMargin { get; set; }
        public Nullable<double> TradeMargin { get; set; }
        public Nullable<int> TaxId { get; set; }
        public Nullable<System.DateTime> LastStockCheckDate { get; set; }
        public Nullable<bool> Published { get; set; }
        public Nullable<bool> Allocatable { get; set; }
        public Nullable<int> LoyaltyPoints { get; set; }
        public Nullable<double> Weight { get; set; }
        /// <summary>
        /// ItemTypeId is a plain int, so a new instance starts with 0 rather than null.
        /// </summary>
        public int ItemTypeId { get; set; }
        public Nullable<int> LocationId { get; set; }
        public Nullable<bool> DiscontinueWhenDepleted { get; set; }
        public Nullable<System.DateTime> DateAddedToPelviria { get; set; }
        public Nullable<bool> WebInfoPresent { get; set; }
        public string x_SupplierName { get; set; }
        public Nullable<bool> x_WebInfoPicChanged { get; set; }
        public string Tags { get; set; }
        public Nullable<int> ConditionId { get; set; }
        public string ConditionDescription { get; set; }
        public Nullable<bool> UseSecondHandVat { get; set; }

        /// <summary>
        /// These references are virtual, so a subclass may override them; nothing in this class
        /// keeps them in step with CategoryId, SupplierId and the other id properties.
        /// </summary>
        public virtual ProductSubcategory ProductSubcategory { get; set; }
        public virtual Manufacturer Manufacturer { get; set; }
        public virtual ProductCategory ProductCategory { get; set; }
        public virtual ProductType ProductType { get; set; }
        public virtual Supplier Supplier { get; set; }
        public virtual ProductLocation ProductLocation { get; set; }
        public virtual TaxRate TaxRate { get; set; }
        public virtual ICollection<ProductInfo> ProductInfo { get; set; }
        public virtual ICollection<ProductsAllocatedToOrder> ProductsAllocatedToOrders { get; set; }
        public virtual ICollection<OrderDetail> OrderDetails { get; set; }
        public virtual ProductCondition ProductCondition { get; set; }
    }
}
