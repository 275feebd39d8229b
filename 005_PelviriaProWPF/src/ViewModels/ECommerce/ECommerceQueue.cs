namespace Pelviria.Pro.WPF.ViewModels.ECommerce
{
    /// <summary>
    /// One channel as the channel manager lists it.
    /// </summary>
    public class ECommerceQueue
    {
        public ECommerceQueue(IXTETOR.db.EcommerceQueue queue)
        {
            QueueId = queue.Id;
            Description = queue.Description;
            IsPaused = !queue.Enabled;
        }

        public int QueueId { get; }
        public string Description { get; }

        /// <summary>
        /// A channel that is not enabled sends nothing until it is resumed.
        /// </summary>
        public bool IsPaused { get; }
    }
}
