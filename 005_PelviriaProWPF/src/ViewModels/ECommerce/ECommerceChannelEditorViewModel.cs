using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using IXTETOR.db;
using static IXTETOR.ECommerce;

namespace Pelviria.Pro.WPF.ViewModels.ECommerce
{
    /// <summary>
    /// The channel being edited, the channel types it may be and the entity names it may be notified of.
    /// </summary>
    public class ECommerceChannelEditorViewModel
    {
        /// <summary>
        /// A channel type as the type list shows it: Key is its name, Value its subscription type id.
        /// </summary>
        public class ComboBoxPairs
        {
            public ComboBoxPairs(string key, int value)
            {
                Key = key;
                Value = value;
            }

            public string Key { get; }
            public int Value { get; }
        }

        /// <summary>
        /// An entity name the channel can be notified of; EntityName is the name the user sees (its description).
        /// </summary>
        public class PelviriaEntityItem : INotifyPropertyChanged
        {
            private bool _isSelected;

            public int EntityItemId { get; set; }
            public string EntityName { get; set; }

            public bool IsSelected
            {
                get => _isSelected;
                set { _isSelected = value; OnPropertyChanged(); }
            }

            public event PropertyChangedEventHandler PropertyChanged;

            protected virtual void OnPropertyChanged([CallerMemberName] string propertyName = null)
            {
                PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
            }
        }

        /// <summary>
        /// A QueueId of 0 makes a new, paused channel; otherwise the channel is loaded through ctx, which later saves it.
        /// </summary>
        public ECommerceChannelEditorViewModel(int queueId, PelviriaEntities ctx)
        {
            EcommerceQueue = queueId == 0
                ? new EcommerceQueue { Enabled = false, RetryDelaySeconds = 15 }
                : Queues.Queue(queueId, ctx);

            foreach (var entityName in ECommerceEntityNames.List(ctx))
            {
                PelviriaEntityItems.Add(new PelviriaEntityItem
                {
                    EntityItemId = entityName.Id,
                    EntityName = entityName.Description,
                    IsSelected = queueId != 0 && Queues.IsNotifiedForEntityName(entityName.Id, queueId, ctx)
                });
            }
        }

        public EcommerceQueue EcommerceQueue { get; }

        public ObservableCollection<PelviriaEntityItem> PelviriaEntityItems { get; } = new ObservableCollection<PelviriaEntityItem>();

        public List<ComboBoxPairs> ChannelTypes { get; } = new List<ComboBoxPairs>
        {
            new ComboBoxPairs("WooCommerce", (int)SubscriptionTypes.WooCommercePlugin),
            new ComboBoxPairs("Pelviria API", (int)SubscriptionTypes.PelviriaAPI),
            new ComboBoxPairs("eBay", (int)SubscriptionTypes.EbayConnector)
        };
    }
}
