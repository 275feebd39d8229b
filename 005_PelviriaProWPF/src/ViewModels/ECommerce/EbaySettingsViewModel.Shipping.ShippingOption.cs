/*
 * Holds one editable shipping-service row: a service id, an optional cost and an optional
 * free-shipping flag. Each setter raises PropertyChanged on every assignment, with no equality
 * check. The settings view model subscribes to that event to mark the serialised shipping options
 * as changed. ShippingOptionsListCollectionView carries the grouped list of services the row
 * offers.
 */
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Windows.Data;
using Pelviria.Pro.WPF.Annotations;

namespace Pelviria.Pro.WPF.ViewModels.ECommerce
{
    public partial class EbaySettingsViewModel 
    {
        public class ShippingOptionViewModel : INotifyPropertyChanged
        {
            private bool? _freeShipping;
            private decimal? _cost;
            private int _id;

            public int Id
            {
                get { return _id; }
                set
                {
                    _id = value;
                    OnPropertyChanged();
                }
            }
            public decimal? Cost
            {
                get => _cost;
                set
                {
                    _cost = value;
                    OnPropertyChanged();
                }
            }
            public bool? FreeShipping
            {
                get => _freeShipping;
                set
                {
                    _freeShipping = value;
                    OnPropertyChanged();
                }
            }

            /// <summary>
            /// Raises no change notification, so it is expected to be assigned once, when the row
            /// is created.
            /// </summary>
            public ListCollectionView ShippingOptionsListCollectionView { get; set; }

            public event PropertyChangedEventHandler PropertyChanged;

            [NotifyPropertyChangedInvocator]
            protected virtual void OnPropertyChanged([CallerMemberName] string propertyName = null)
            {
                PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
            }
        }
    }
}
