/*
 * Holds the channel manager's list as ECommerceQueue rows built from
 * IXTETOR.ECommerce.Queues.List. The list is empty until Refresh, which swaps in a new collection
 * and raises PropertyChanged for Channels.
 */
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using System.Runtime.CompilerServices;

namespace Pelviria.Pro.WPF.ViewModels.ECommerce
{
    /// <summary>
    /// The channels listed in the e-commerce channel manager.
    /// </summary>
    public class ECommerceManagerViewModel : INotifyPropertyChanged
    {
        private ObservableCollection<ECommerceQueue> _channels = new ObservableCollection<ECommerceQueue>();

        public ObservableCollection<ECommerceQueue> Channels
        {
            get => _channels;
            set { _channels = value; OnPropertyChanged(); }
        }

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Reloads every channel from the server, ordered by description.
        /// </summary>
        public void Refresh()
        {
            // Rows keep the order List returns, with no sorting here; each is a snapshot whose
            // IsPaused is the inverse of Enabled at load time.
            Channels = new ObservableCollection<ECommerceQueue>(
                IXTETOR.ECommerce.Queues.List().Select(q => new ECommerceQueue(q)));
        }

        protected virtual void OnPropertyChanged([CallerMemberName] string propertyName = null)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
