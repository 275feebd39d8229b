namespace RenvaTra
{
    /// <summary>An order line a purchase line is bought for, with the quantity required for it and received so far.</summary>
    public partial class PurchaseDetailDetail
    {
        public int Id { get; set; }
        public int PurchaseDetailsId { get; set; }
        public int OrderDetailsId { get; set; }
        public int QtyRequired { get; set; }
        public int QtyReceived { get; set; }
    }
}
