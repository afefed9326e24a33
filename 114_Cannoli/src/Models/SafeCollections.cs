using System.Collections;
using System.Collections.Generic;
using System.Threading;

namespace Cannoli.Models
{
    /// <summary>
    /// A helper class to safelly enumate collections.
    /// </summary>
    /// <typeparam name="T">The type of the collection items.</typeparam>
    public class SafeEnumerable<T> : IEnumerable<T>
    {
        #region Fields

        private readonly IEnumerable<T> _inner;
        private readonly ReaderWriterLockSlim _lock;

        #endregion Fields

        /// <summary>
        /// Initializes a new instance of the <see cref="SafeEnumerable{T}"/> class.
        /// </summary>
        /// <param name="inner">The inner collection.</param>
        /// <param name="lock">The lock instance to safely access the collection.</param>
        public SafeEnumerable(IEnumerable<T> inner, ReaderWriterLockSlim @lock)
        {
            // The same lock must be shared with every writer of the collection.
            _lock = @lock;
            _inner = inner;
        }

        #region IEnumerable<T> Members

        /// <summary>
        /// Returns an enumerator that iterates through the collection.
        /// </summary>
        /// <returns>
        /// A <see cref="IEnumerator{T}"/> that can be used to iterate through the collection.
        /// </returns>
        public IEnumerator<T> GetEnumerator()
        {
            return new SafeEnumerator<T>(_inner.GetEnumerator(), _lock);
        }

        #endregion IEnumerable<T> Members

        #region IEnumerable Members

        /// <summary>
        /// Returns an enumerator that iterates through a collection.
        /// </summary>
        /// <returns>
        /// An <see cref="IEnumerator"/> object that can be used to iterate through the collection.
        /// </returns>
        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }

        #endregion IEnumerable Members
    }

    /// <summary>
    /// A helper class to safely enumerate collections.
    /// </summary>
    /// <typeparam name="T">The type of the collection item.</typeparam>
    public class SafeEnumerator<T> : IEnumerator<T>
    {
        private readonly IEnumerator<T> _inner;
        private readonly ReaderWriterLockSlim _lock;

        /// <summary>
        /// Initializes a new instance of the <see cref="SafeEnumerator{T}"/> class.
        /// </summary>
        /// <param name="inner">The inner enumerator.</param>
        /// <param name="lock">The lock instance to safely access the collection.</param>
        public SafeEnumerator(IEnumerator<T> inner, ReaderWriterLockSlim @lock)
        {
            _inner = inner;
            _lock = @lock;
            // The read lock is held from construction until Dispose. It is entered and exited on
            // the calling thread, so the enumerator must be disposed on that thread. Under the
            // default no-recursion policy, nesting a second enumeration on the same lock from one
            // thread throws.
            _lock.EnterReadLock();
        }

        #region IEnumerator<T> Members

        /// <summary>
        /// Gets the element in the collection at the current position of the enumerator.
        /// </summary>
        public T Current
        {
            get
            {
                return _inner.Current;
            }
        }

        #endregion IEnumerator<T> Members

        #region IDisposable Members

        /// <summary>
        /// Releases all resources used by this instance.
        /// </summary>
        public void Dispose()
        {
            // This must run exactly once per enumerator. Exiting a read lock that is not held
            // throws. foreach disposes the enumerator for you.
            _lock.ExitReadLock();
        }

        #endregion IDisposable Members

        #region IEnumerator Members

        /// <summary>
        /// Advances the enumerator to the next element of the collection.
        /// </summary>
        /// <returns>
        /// true if the enumerator was successfully advanced to the next element; false if the enumerator has passed the end of the collection.
        /// </returns>
        public bool MoveNext()
        {
            return _inner.MoveNext();
        }

        /// <summary>
        /// Sets the enumerator to its initial position, which is before the first element in the collection.
        /// </summary>
        public void Reset()
        {
            _inner.Reset();
        }

        /// <summary>
        /// Gets the current element in the collection.
        /// </summary>
        object IEnumerator.Current
        {
            get { return Current; }
        }

        #endregion IEnumerator Members
    }
}
