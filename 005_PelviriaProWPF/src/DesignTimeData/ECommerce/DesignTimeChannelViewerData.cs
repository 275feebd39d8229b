/*
 * Gives a channel viewer fixed sample state for design-time rendering: a queue description and a
 * one-item queue.
 */
using System;
using System.Collections.ObjectModel;
using IXTETOR.db;
using Pelviria.Pro.WPF.ViewModels.ECommerce;

namespace Pelviria.Pro.WPF.DesignTimeData.ECommerce
{
    public class DesignTimeChannelViewerData : ECommerceChannelViewerViewModel
    {
        public DesignTimeChannelViewerData()
        {
            QueueDescription = "Design Time Test Queue";
            // DateAdded comes from DateTime.Now, so it reflects when the designer built the
            // instance.
            QueueItems = new ObservableCollection<EcommerceQueueItem> { new EcommerceQueueItem() { Value = "1234", 
                Action="Added", DateAdded = DateTime.Now, Entity = "Products", RetryCount = 3, Status = "Processing" }};
        }
    }
}
