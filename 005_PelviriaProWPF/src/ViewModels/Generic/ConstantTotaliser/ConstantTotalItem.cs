/*
 * Observable item for the constant-total editor, holding an id, a description, a current amount
 * and a cap. Setting Amount recomputes Difference as MaxAmount minus Amount, and the editor reads
 * Difference as the room the item has left. Guard supplies the per-item checks that the editor
 * runs before saving.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using Pelviria.WPF.Framework.Validation;

namespace Pelviria.Pro.WPF.ViewModels.Generic.ConstantTotaliser
{
    public class ConstantTotalItem : IConstantTotalItem, INotifyPropertyChanged
    {
        private int _id;
        private string _description;
        private int _amount;

        public ConstantTotalItem(IGuard<ConstantTotalEditorViewModel> guard)
        {
            Guard = guard;
        }

        public int Id
        {
            get { return _id; }
            set
            {
                if (value == _id) return;
                _id = value;
                OnPropertyChanged("Id");
            }
        }

        public string Description
        {
            get { return _description; }
            set
            {
                if (value == _description) return;
                _description = value;
                OnPropertyChanged("Description");
            }
        }

        public int Amount
        {
            get { return _amount; }
            set
            {
                if (value == _amount) return;
                _amount = value;
                OnPropertyChanged("Amount");
                // With MaxAmount 50 and Amount 30, Difference becomes 20. This line is the only
                // place Difference is recomputed, and it raises no change event of its own.
                // Setting MaxAmount alone does not recompute it.
                Difference = MaxAmount - Amount;
            }
        }

        public int MaxAmount { get; set; }
        public int Difference { get; set; }

        public IGuard<ConstantTotalEditorViewModel> Guard { get; set; }

        public event PropertyChangedEventHandler PropertyChanged;
        protected virtual void OnPropertyChanged([CallerMemberName] string propertyName = null)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
        /// <summary>
        /// Returns false and raises nothing when the type's default equality comparer finds the old
        /// and new values equal.
        /// </summary>
        protected bool SetField<T>(ref T field, T value, [CallerMemberName] string propertyName = null)
        {
            if (EqualityComparer<T>.Default.Equals(field, value)) return false;
            field = value;
            OnPropertyChanged(propertyName);
            return true;
        }
    }
}
