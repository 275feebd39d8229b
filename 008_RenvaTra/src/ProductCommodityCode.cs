/*
 * Commodity code lookup entity: id, code text and description.
 */
namespace RenvaTra
{
    public partial class ProductCommodityCode
    {
        public int Id { get; set; }
        public string Code { get; set; }
        public string Description { get; set; }
    }
}
