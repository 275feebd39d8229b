/*
 * Observable collection that records which items were added, removed or edited since the last
 * AcceptChanges, so a caller can persist only the differences. It listens to its own collection
 * events and to each added item's PropertyChanged, and moves items between the three lists as they
 * change.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.ComponentModel;

namespace Pelviria.Pro.WPF.Classes
{
    /// <summary>
    /// From: http://stackoverflow.com/questions/8861743/entity-framework-ef-5-0-code-first-child-items-not-getting-deleted
    ///       http://stackoverflow.com/questions/3470353/how-to-persist-individual-objects-in-observablecollection
    /// </summary>
    /// <typeparam name="T"></typeparam>
    public class TrackableObservableCollection<T> : ObservableCollection<T>, IChangeTracking
    {
        //
        // ...Constructors...
        //

        public TrackableObservableCollection()
        {
            // Subscribing to its own event means every add, remove or replace through the base
            // class is tracked without overriding each method.
            CollectionChanged += InstalmentsOnCollectionChanged;
            AddedItems = new List<T>();
            DeletedItems = new List<T>();
            ModifiedItems = new List<T>();
        }

        //
        // ...Public Methods...
        //        

        public List<T> AddedItems { get; set; }
        public List<T> DeletedItems { get; set; }
        public List<T> ModifiedItems { get; set; }

        private void InstalmentsOnCollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            if (e.NewItems != null)
            {
                foreach (var item in e.NewItems)
                {
                    AddedItems.Add((T)item);
                    // Items that do not raise PropertyChanged are still recorded as added, but
                    // edits to them can never be recorded as modifications.
                    var notifiable = item as INotifyPropertyChanged;

                    if (notifiable != null)
                    {
                        notifiable.PropertyChanged += ItemOnPropertyChanged;
                    }
                }
            }

            if (e.OldItems != null)
            {
                foreach (T item in e.OldItems)
                {
                    // if item was added after the last save, 
                    // deleting it just means discarding the add

                    if (AddedItems.Contains(item) == true)
                    {
                        AddedItems.Remove(item);
                    }
                    else
                    {
                        if (ModifiedItems.Contains(item) == true)
                        {
                            ModifiedItems.Remove(item);
                        }

                        DeletedItems.Add(item);
                    }
                }
            }
        }

        protected override void ClearItems()
        {
            // A clear in the base class raises a Reset event that carries no old items. The
            // current items are therefore copied first and passed in as removals; the copy is
            // needed because base.ClearItems empties this collection.
            InstalmentsOnCollectionChanged(this, new NotifyCollectionChangedEventArgs(NotifyCollectionChangedAction.Remove, new List<T>(this)));
            base.ClearItems();
        }

        private void ItemOnPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // An added item is saved in full anyway, and a modified item is listed only once, so
            // neither is recorded again.
            if (AddedItems.Contains((T)sender) == true)
            {
                return;
            }

            if (ModifiedItems.Contains((T)sender) == true)
            {
                return;
            }

            ModifiedItems.Add((T)sender);
        }

        /// <summary>
        /// Clears the lists only; item subscriptions stay, so later edits are recorded as
        /// modifications.
        /// </summary>
        public void AcceptChanges()
        {
            AddedItems.Clear();
            DeletedItems.Clear();
            ModifiedItems.Clear();
        }

        public bool IsChanged
        {
            get { return (AddedItems.Count > 0 || DeletedItems.Count > 0 || ModifiedItems.Count > 0); }
        }
    }
}
