using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.CompilerServices;

namespace IXTETOR.db
{
    /// <summary>
    /// Base of the entities whose changes the forms watch (PropertyChanged, HasChanges): every property set
    /// raises PropertyChanged, as the generated data-service client entities do, and counts as a change until
    /// ClearChanges.
    /// </summary>
    public abstract class NotifyingEntity : INotifyPropertyChanged
    {
        private readonly Dictionary<string, object> values = new Dictionary<string, object>();
        private bool changed;

        public event PropertyChangedEventHandler PropertyChanged;

        protected T Get<T>([CallerMemberName] string name = null)
        {
            return values.TryGetValue(name, out var value) ? (T)value : default(T);
        }

        protected T Get<T>(Func<T> create, [CallerMemberName] string name = null)
        {
            if (!values.TryGetValue(name, out var value)) values[name] = value = create();
            return (T)value;
        }

        protected void Set<T>(T value, [CallerMemberName] string name = null)
        {
            values[name] = value;
            changed = true;
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(name));
        }

        public bool HasChanges() => changed;

        public void ClearChanges() => changed = false;
    }
}
