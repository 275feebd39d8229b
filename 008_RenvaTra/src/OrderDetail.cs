/*
 * Entity for one order line, tied back to its Order, Product, status and tax rate, with a
 * collection of product allocations that the constructor starts empty.
 */
using System;
using System.Collections.Generic;

namespace RenvaTra
{
    public partial class OrderDetail
    {
        public OrderDetail()
        {
            // An empty set lets allocations be added to a new line without a null check.
            this.ProductsAllocatedToOrders = new HashSet<ProductsAllocatedToOrder>();
        }
    
        public int OrderDetailsId { get; set; }
        public Nullable<int> Sku { get; set; }
        /// <summary>
        /// Qty is a float while prices are decimal, so quantity arithmetic is binary floating point
        /// and can carry rounding; 0.1f, for example, is not exactly 0.1.
        /// </summary>
        public Nullable<float> Qty { get; set; }
        public Nullable<int> OrderNo { get; set; }
        public Nullable<decimal> UnitPrice { get; set; }
        public string Comments { get; set; }
        public Nullable<decimal> BuyPrice { get; set; }
        public Nullable<double> TaxRate { get; set; }
        public Nullable<int> TaxId { get; set; }
        public string Spare { get; set; }
        public Nullable<System.DateTime> LastModified { get; set; }
        public Nullable<int> ParentId { get; set; }
        public Nullable<int> ExtParentId { get; set; }
        public Nullable<int> ExtOrderDetailsId { get; set; }
        public Nullable<int> StatusId { get; set; }
    
        public virtual Product Product { get; set; }
        public virtual OrderDetailStatus OrderDetailStatus { get; set; }
        public virtual Order Order { get; set; }
        public virtual TaxRate TaxRates { get; set; }
        public virtual ICollection<ProductsAllocatedToOrder> ProductsAllocatedToOrders { get; set; }
    }
}
