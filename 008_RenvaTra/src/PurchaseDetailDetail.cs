namespace RenvaTra
{
    public partial class PurchaseDetailDetail
    {
        public int Id { get; set; }
    }
}
