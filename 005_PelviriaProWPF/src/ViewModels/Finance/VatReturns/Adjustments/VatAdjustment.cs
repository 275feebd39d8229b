/*
 * Holds one VAT adjustment for binding in WPF. Setting Amount also sets the derived AbsAmount and
 * Type. Notes, Amount and VatReturnId mark the record as changed through HasChanges. Each property
 * with a backing field raises PropertyChanged only when its value actually changes.
 */
using System;
using Pelviria.Pro.WPF.Annotations;

namespace Pelviria.Pro.WPF.ViewModels.Finance.VatReturns.Adjustments
{
    public class VatAdjustment: IVatAdjustment, System.ComponentModel.INotifyPropertyChanged
    {
        private string _notes;
        private decimal _amount;
        private decimal _absAmount;
        private int _vatReturnId;
        private string _type;

        public int Id { get; set; }

        public string Description { get; set; }

        public string Notes
        {
            get { return _notes; }
            set
            {
                // The equality guard skips the notification and leaves HasChanges untouched when
                // the same text is assigned again.
                if (value == _notes) return;
                _notes = value;
                HasChanges = true;
                OnPropertyChanged();
            }
        }

        public decimal Amount
        {
            get { return _amount; }
            set
            {
                if (value == _amount) return;
                _amount = value;
                HasChanges = true;
                // AbsAmount and Type are set before Amount's own notification, so their
                // PropertyChanged events, if any, are raised first.
                AbsAmount = Math.Abs(value);

                // Only positive values take this branch, so zero counts as an Overpayment. For
                // example, 150.00 gives Underpayment with AbsAmount 150.00, and -12.50 gives
                // Overpayment with AbsAmount 12.50.
                if (value > 0)
                {
                    Type = "Underpayment";
                }
                else
                {
                    Type = "Overpayment";
                }

                OnPropertyChanged();
            }
        }

        public decimal AbsAmount
        {
            get { return _absAmount; }
            set
            {
                // AbsAmount is derived from Amount and does not set HasChanges.
                if (value == _absAmount) return;
                _absAmount = value;
                OnPropertyChanged();
            }
        }

        public int VatReturnId
        {
            get { return _vatReturnId; }
            set
            {
                if (value == _vatReturnId) return;
                _vatReturnId = value;
                HasChanges = true;
                OnPropertyChanged();
            }
        }

        public string Type
        {
            get { return _type; }
            set
            {
                // Type is derived from the sign of Amount and, like AbsAmount, does not set
                // HasChanges.
                if (value == _type) return;
                _type = value;
                OnPropertyChanged();
            }
        }

        public bool IsCommitted { get; set; }

        /// <summary>
        /// Set to true by the Notes, Amount and VatReturnId setters. Nothing in this class resets
        /// it, and changing it raises no notification.
        /// </summary>
        public bool HasChanges { get; set; }

#region Notify Property Changed

        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;

        [NotifyPropertyChangedInvocator]
        protected virtual void OnPropertyChanged([System.Runtime.CompilerServices.CallerMemberName] string propertyName = null)
        {
            PropertyChanged?.Invoke(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
        }
#endregion
    }
}
