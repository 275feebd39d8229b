/*
 * Holds one e-commerce queue's description and items for display, read from
 * IXTETOR.ECommerce.Queues by QueueId. The id is fixed at construction, and Refresh, run once by
 * that constructor and callable again, replaces both properties, each raising PropertyChanged. The
 * parameterless constructor leaves QueueId 0 and loads nothing.
 */
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using IXTETOR.db;

namespace Pelviria.Pro.WPF.ViewModels.ECommerce
{
    /// <summary>
    /// One e-commerce channel's queue: its description and the items waiting to be sent.
    /// </summary>
    public class ECommerceChannelViewerViewModel : INotifyPropertyChanged
    {
        private string _queueDescription;
        private ObservableCollection<EcommerceQueueItem> _queueItems = new ObservableCollection<EcommerceQueueItem>();

        public ECommerceChannelViewerViewModel(int queueId)
        {
            QueueId = queueId;
            Refresh();
        }

        public ECommerceChannelViewerViewModel()
        {
        }

        public int QueueId { get; }

        public string QueueDescription
        {
            get => _queueDescription;
            set { _queueDescription = value; OnPropertyChanged(); }
        }

        public ObservableCollection<EcommerceQueueItem> QueueItems
        {
            get => _queueItems;
            set { _queueItems = value; OnPropertyChanged(); }
        }

        public event PropertyChangedEventHandler PropertyChanged;

        public void Refresh()
        {
            // A null queue gives a null description rather than an exception.
            QueueDescription = IXTETOR.ECommerce.Queues.Queue(QueueId)?.Description;
            // A whole new collection is assigned, so listeners see one property change; a null
            // item list gives an empty collection.
            QueueItems = new ObservableCollection<EcommerceQueueItem>(IXTETOR.ECommerce.Queues.QueueItems.List(QueueId) ?? new System.Collections.Generic.List<EcommerceQueueItem>());
        }

        protected virtual void OnPropertyChanged([CallerMemberName] string propertyName = null)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
