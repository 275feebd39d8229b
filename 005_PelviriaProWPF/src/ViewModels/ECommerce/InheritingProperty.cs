using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using static Pelviria.Ebay.Common.Config;

namespace Pelviria.Pro.WPF.ViewModels.ECommerce
{
    /// <summary>
    /// The level (global, category, subcategory or product) a setting's value comes from, and the
    /// level being edited.
    /// </summary>
    public class EntityLevelManager
    {
        public EntityTypes EntityType { get; set; }
        public EntityTypes CurrentContextEntityType { get; set; }
    }

    /// <summary>
    /// One eBay setting as stored at some level and inherited by the levels below it. A value typed
    /// here belongs to the level being edited and marks the setting changed; SetValueFromCode
    /// leaves the changed flag to its caller.
    /// </summary>
    public class InheritingProperty : INotifyPropertyChanged
    {
        private string _value;

        public InheritingProperty(string value, EntityTypes entityType, string mnemonic, EbaySettingsViewModel owner)
        {
            _value = value;
            Mnemonic = mnemonic;
            Owner = owner;
            EntityLevelManager = new EntityLevelManager
            {
                EntityType = entityType,
                CurrentContextEntityType = owner?.CurrentContextEntityType ?? entityType
            };
        }

        public string Mnemonic { get; }

        public EbaySettingsViewModel Owner { get; }

        public EntityLevelManager EntityLevelManager { get; }

        public bool HasChanges { get; set; }

        /// <summary>Set when the value at this level is to be dropped so the inherited one applies.</summary>
        public bool IsReverted { get; set; }

        public event EventHandler OnReverted;

        public event PropertyChangedEventHandler PropertyChanged;

        public string Value
        {
            get => _value;
            set
            {
                if (_value == value) return;
                SetValueFromCode(value);
                HasChanges = true;
                IsReverted = false;
                EntityLevelManager.EntityType = EntityLevelManager.CurrentContextEntityType;
            }
        }

        public bool BoolValue
        {
            get => NullableBoolValue.GetValueOrDefault();
            set => Value = value.ToString();
        }

        public bool? NullableBoolValue
        {
            get => bool.TryParse(_value, out var result) ? result : (bool?)null;
            set => Value = value?.ToString();
        }

        public int? NullableIntValue
        {
            get => int.TryParse(_value, out var result) ? result : (int?)null;
            set => Value = value?.ToString();
        }

        public void SetValueFromCode(string value)
        {
            _value = value;
            OnPropertyChanged(nameof(Value));
            OnPropertyChanged(nameof(BoolValue));
            OnPropertyChanged(nameof(NullableBoolValue));
            OnPropertyChanged(nameof(NullableIntValue));
        }

        protected virtual void OnPropertyChanged([CallerMemberName] string propertyName = null)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
