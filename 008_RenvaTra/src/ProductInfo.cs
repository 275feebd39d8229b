/*
 * Stores an image as raw bytes with a description and an SKU, and references one Product.
 */
namespace RenvaTra
{
    public partial class ProductInfo
    {
        public int ProductInfoId { get; set; }
        public byte[] Image { get; set; }
        public string Description { get; set; }
        public int SKU { get; set; }

        public virtual Product Product { get; set; }
    }
}
