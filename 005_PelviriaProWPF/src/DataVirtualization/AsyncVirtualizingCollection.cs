/*
 * Presents an IItemsProvider's results as a read-only list whose count and pages of items are
 * fetched on worker tasks the first time they are read. Count and the indexer start a fetch
 * through Load and answer at once with 0 or default; when the fetch finishes, Load applies the
 * result on the captured synchronization context and raises a Reset so bindings read again. Loaded
 * pages and their last-touch times sit in two dictionaries keyed by page index, and each indexer
 * read first drops pages untouched for longer than the timeout. The search phrase is fixed per
 * instance and passed to every fetch.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Threading;
using System.Threading.Tasks;

namespace DataVirtualization
{
    /// <summary>
    /// A read-only list over an items provider that fetches the count and each page of items in the
    /// background, as the list is scrolled to them. Until a page arrives its items read as default;
    /// a Reset is raised once it has. Pages unused for pageTimeout milliseconds are dropped.
    /// </summary>
    public class AsyncVirtualizingCollection<T> : IList<T>, IList, INotifyCollectionChanged, INotifyPropertyChanged
    {
        private readonly IItemsProvider<T> _itemsProvider;
        private readonly int _pageSize;
        private readonly long _pageTimeout;
        private readonly string _searchPhrase;
        /// <summary>
        /// Results are applied and events raised through this context; with no current context a
        /// default one is used, whose Post runs the callback on the thread pool.
        /// </summary>
        private readonly SynchronizationContext _synchronizationContext;
        private readonly Dictionary<int, IList<T>> _pages = new Dictionary<int, IList<T>>();
        private readonly Dictionary<int, DateTime> _pageTouchTimes = new Dictionary<int, DateTime>();
        /// <summary>
        /// Pages with a fetch in flight, so repeated reads of one missing page start a single
        /// fetch; Load keeps IsLoading true while this set is non-empty.
        /// </summary>
        private readonly HashSet<int> _pagesLoading = new HashSet<int>();
        /// <summary>
        /// -1 means the count was never requested; Count sets 0 before fetching so later reads do
        /// not start a second count fetch.
        /// </summary>
        private int _count = -1;

        public AsyncVirtualizingCollection(IItemsProvider<T> itemsProvider, int pageSize, int pageTimeout, string searchPhrase)
        {
            _itemsProvider = itemsProvider;
            _pageSize = pageSize;
            _pageTimeout = pageTimeout;
            _searchPhrase = searchPhrase;
            _synchronizationContext = SynchronizationContext.Current ?? new SynchronizationContext();
        }

        public event NotifyCollectionChangedEventHandler CollectionChanged;
        public event PropertyChangedEventHandler PropertyChanged;

        public bool IsLoading { get; private set; }

        public int Count
        {
            get
            {
                // The first read returns 0 at once; the Reset raised when the real count arrives
                // makes bindings read Count again. A failed count fetch leaves it at 0 for this
                // instance.
                if (_count < 0)
                {
                    _count = 0;
                    Load(() => _itemsProvider.FetchCount(_searchPhrase), count => _count = count);
                }
                return _count;
            }
        }

        public T this[int index]
        {
            get
            {
                // Example: with a page size of 100, index 250 falls on page 2 at offset 50.
                var pageIndex = index / _pageSize;
                // Expiry runs before the lookup, so a page untouched past the timeout is dropped
                // and fetched again here rather than served.
                CleanUpPages();
                if (_pages.TryGetValue(pageIndex, out var page))
                {
                    _pageTouchTimes[pageIndex] = DateTime.Now;
                    var offset = index % _pageSize;
                    // On a short last page, offsets beyond its items read as default.
                    return offset < page.Count ? page[offset] : default(T);
                }

                // Add is false while the page is already being fetched, so only the first miss
                // starts a fetch; every miss reads default until the page arrives.
                if (_pagesLoading.Add(pageIndex))
                {
                    Load(() => _itemsProvider.FetchRange(pageIndex * _pageSize, _pageSize, _searchPhrase), items =>
                    {
                        _pagesLoading.Remove(pageIndex);
                        _pages[pageIndex] = items;
                        // Touch time starts now so the new page is not expired on the next read.
                        _pageTouchTimes[pageIndex] = DateTime.Now;
                    });
                }
                return default(T);
            }
            set => throw new NotSupportedException();
        }

        /// <summary>Fetches in the background, then applies the result and raises a Reset on the creating thread.</summary>
        private void Load<TResult>(Func<TResult> fetch, Action<TResult> apply)
        {
            IsLoading = true;
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(nameof(IsLoading)));
            Task.Run(fetch).ContinueWith(task => _synchronizationContext.Post(_ =>
            {
                // A faulted or cancelled fetch skips apply, but the notifications below are still
                // raised.
                if (task.Status == TaskStatus.RanToCompletion) apply(task.Result);
                IsLoading = _pagesLoading.Count > 0;
                PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(nameof(IsLoading)));
                PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(nameof(Count)));
                CollectionChanged?.Invoke(this, new NotifyCollectionChangedEventArgs(NotifyCollectionChangedAction.Reset));
            }, null));
        }

        private void CleanUpPages()
        {
            var expired = new List<int>();
            foreach (var touch in _pageTouchTimes)
                if ((DateTime.Now - touch.Value).TotalMilliseconds > _pageTimeout) expired.Add(touch.Key);
            foreach (var pageIndex in expired)
            {
                _pages.Remove(pageIndex);
                _pageTouchTimes.Remove(pageIndex);
            }
        }

        public IEnumerator<T> GetEnumerator()
        {
            // Reading each index starts fetches for every unloaded page and yields default for
            // their items.
            for (var i = 0; i < Count; i++) yield return this[i];
        }

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();

        public int IndexOf(T item)
        {
            // Only pages already loaded are searched, so an item on an unloaded or expired page
            // gives -1. Example: page 3, offset 7, page size 50 gives 157.
            foreach (var page in _pages)
            {
                var offset = page.Value.IndexOf(item);
                if (offset >= 0) return page.Key * _pageSize + offset;
            }
            return -1;
        }

        public bool Contains(T item) => IndexOf(item) >= 0;

        public void CopyTo(T[] array, int arrayIndex)
        {
            for (var i = 0; i < Count; i++) array[arrayIndex + i] = this[i];
        }

        public bool IsReadOnly => true;
        public bool IsFixedSize => false;
        public bool IsSynchronized => false;
        public object SyncRoot => this;

        object IList.this[int index] { get => this[index]; set => throw new NotSupportedException(); }
        /// <summary>
        /// A value that is not a T, null included, is reported as absent.
        /// </summary>
        int IList.IndexOf(object value) => value is T item ? IndexOf(item) : -1;
        bool IList.Contains(object value) => value is T item && Contains(item);
        void ICollection.CopyTo(Array array, int index) { for (var i = 0; i < Count; i++) array.SetValue(this[i], index + i); }

        public void Add(T item) => throw new NotSupportedException();
        public void Insert(int index, T item) => throw new NotSupportedException();
        public bool Remove(T item) => throw new NotSupportedException();
        public void RemoveAt(int index) => throw new NotSupportedException();
        public void Clear() => throw new NotSupportedException();
        int IList.Add(object value) => throw new NotSupportedException();
        void IList.Insert(int index, object value) => throw new NotSupportedException();
        void IList.Remove(object value) => throw new NotSupportedException();
    }
}
