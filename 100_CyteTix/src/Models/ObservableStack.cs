/*
 * A Stack<T> that raises collection-change notifications for Push, Pop and Clear, so a bound view
 * can follow the stack. The constructors fill the stack through base.Push, so nothing is raised
 * while it is built. Push, Pop and Clear hide the Stack<T> members with 'new' rather than
 * overriding them. As a result, calls made through a Stack<T> reference reach the base methods and
 * raise no event. PropertyChanged is raised only through OnPropertyChanged, which nothing in this
 * class calls.
 */
using System.Collections.Generic;
using System.Collections.Specialized;
using System.ComponentModel;

namespace CyteTix.Models
{
    public class ObservableStack<T> : Stack<T>, INotifyCollectionChanged, INotifyPropertyChanged
    {
        #region Constructors

        public ObservableStack() { }

        public ObservableStack(IEnumerable<T> collection)
        {
            // Items are pushed in enumeration order, so the last one ends on top: [1, 2, 3] gives
            // Peek() == 3.
            foreach (var item in collection)
                base.Push(item);
        }

        public ObservableStack(List<T> list)
        {
            foreach (var item in list)
                base.Push(item);
        }

        #endregion

        #region Public Methods

        public new virtual void Clear()
        {
            base.Clear();
            // Reset tells listeners to reread the whole collection rather than apply a single
            // change.
            OnCollectionChanged(new NotifyCollectionChangedEventArgs(NotifyCollectionChangedAction.Reset));
        }

        public new virtual T Pop()
        {
            var item = base.Pop();
            // Enumeration starts at the top of the stack, so the popped item held index 0.
            OnCollectionChanged(new NotifyCollectionChangedEventArgs(NotifyCollectionChangedAction.Remove, item, 0));
            return item;
        }

        public new virtual void Push(T item)
        {
            base.Push(item);
            // No index is given, so listeners must work out where the item went; on enumeration it
            // comes first.
            OnCollectionChanged(new NotifyCollectionChangedEventArgs(NotifyCollectionChangedAction.Add, item));
        }

        #endregion

        #region INotifyCollectionChanged

        public virtual event NotifyCollectionChangedEventHandler CollectionChanged;

        protected virtual void OnCollectionChanged(NotifyCollectionChangedEventArgs e)
        {
            RaiseCollectionChanged(e);
        }

        #endregion

        #region INotifyPropertyChanged

        /// <summary>
        /// Kept protected; outside code subscribes through the explicit INotifyPropertyChanged
        /// implementation below, which forwards to this event.
        /// </summary>
        protected virtual event PropertyChangedEventHandler PropertyChanged;

        protected virtual void OnPropertyChanged(PropertyChangedEventArgs e)
        {
            RaisePropertyChanged(e);
        }

        #endregion

        #region Private Methods

        private void RaiseCollectionChanged(NotifyCollectionChangedEventArgs e)
        {
            // The null-conditional skips raising when nobody is subscribed.
            CollectionChanged?.Invoke(this, e);
        }

        private void RaisePropertyChanged(PropertyChangedEventArgs e)
        {
            PropertyChanged?.Invoke(this, e);
        }

        event PropertyChangedEventHandler INotifyPropertyChanged.PropertyChanged
        {
            add => PropertyChanged += value;

            remove => PropertyChanged -= value;
        }

        #endregion
    }
}
