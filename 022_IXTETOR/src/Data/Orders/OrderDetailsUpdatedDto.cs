/*
 * Pairs two line ids, OriginalId and NewId.
 */
namespace IXTETOR.Data.Orders
{
    public class OrderDetailsUpdatedDto
    {
        public int OriginalId { get; set; }
        public int NewId { get; set; }
    }
}
