using System;
using System.Collections.Concurrent;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Windows.Threading;

namespace Cannoli.v5_0.Models
{
    /// <summary>
    /// A list whose changes are serialized by a lock, so several threads may add and remove.
    /// </summary>
    public class ConcurrentList<T> : Collection<T>
    {
        private readonly object _sync = new object();

        protected override void InsertItem(int i_Index, T i_Item) { lock (_sync) base.InsertItem(i_Index, i_Item); }

        protected override void SetItem(int i_Index, T i_Item) { lock (_sync) base.SetItem(i_Index, i_Item); }

        protected override void RemoveItem(int i_Index) { lock (_sync) base.RemoveItem(i_Index); }

        protected override void ClearItems() { lock (_sync) base.ClearItems(); }
    }

    /// <summary>
    /// A thread-safe key to value lookup.
    /// </summary>
    public class ConcurrentLookup<TKey, TValue> : ConcurrentDictionary<TKey, TValue>
    {
    }

    /// <summary>
    /// An observable collection that raises its change events on the dispatcher it was created on,
    /// so a bound view may be updated from any thread.
    /// </summary>
    public class SafeObservableCollection<T> : ObservableCollection<T>
    {
        private readonly Dispatcher _dispatcher = Dispatcher.CurrentDispatcher;

        protected override void OnCollectionChanged(NotifyCollectionChangedEventArgs i_E)
        {
            if (_dispatcher.CheckAccess())
                base.OnCollectionChanged(i_E);
            else
                _dispatcher.Invoke((Action)(() => base.OnCollectionChanged(i_E)));
        }

        protected override void OnPropertyChanged(PropertyChangedEventArgs i_E)
        {
            if (_dispatcher.CheckAccess())
                base.OnPropertyChanged(i_E);
            else
                _dispatcher.Invoke((Action)(() => base.OnPropertyChanged(i_E)));
        }
    }

    public class ObservableCollectionEx<T> : ObservableCollection<T>
    {
    }
}
