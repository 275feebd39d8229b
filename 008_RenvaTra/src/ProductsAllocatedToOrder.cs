/*
 * Records a quantity allocated from one product to one order detail, by ids and references.
 */
namespace RenvaTra
{
    public partial class ProductsAllocatedToOrder
    {
        public int Sku { get; set; }
        public int OrderDetailsId { get; set; }
        public int QtyAllocated { get; set; }

        public virtual Product Product { get; set; }
        public virtual OrderDetail OrderDetails { get; set; }
    }
}
