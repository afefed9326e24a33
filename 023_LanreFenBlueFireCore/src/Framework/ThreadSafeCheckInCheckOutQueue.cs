using LanreFen.BlueFire.Core.Interfaces;
using System;
using System.Collections.Generic;
using System.Threading;

namespace LanreFen.BlueFire.Core.Framework;

/// <summary>
///     Generic Thread Safe Queue primitive.    
/// </summary>
/// <typeparam name="T">Generic type in the queue.</typeparam>
public class ThreadSafeCheckInCheckOutQueue<T> : IThreadSafeCheckInCheckOutCollection<T>
{
    /// <summary>
    /// Two events track state: items available and all items returned; both are changed only under
    /// the lock.
    /// </summary>
    private readonly ManualResetEventSlim _availableItemAwaiter = new(true);

    private readonly int _capacity;
    private readonly Queue<T> _availableItems = new();
    private readonly ManualResetEventSlim _fullStackAwaiter = new(true);
    private readonly object _lockObject = new();
    private readonly HashSet<T> _originalItems;

    private bool _isCleared;

    private CancellationTokenSource _clearSource = new();

    /// <summary>
    ///     Constructor that initialized a Queue with a specified capacity, in this instance.
    ///     The capacity cannot be dynamically modified. Currently, upon construction the queue
    ///     will contain one instance of each item. SetAvailable can be used to re-insert a used
    ///     item back into the queue.
    /// </summary>
    /// <param name="objects"></param>
    /// <exception cref="ArgumentException"></exception>
    public ThreadSafeCheckInCheckOutQueue(IReadOnlyList<T> objects)
    {
        if (objects == null || objects.Count == 0)
        {
            throw new ArgumentException("List is null or empty");
        }

        _isCleared = false;
        // Put accepts only these items; duplicates in the input collapse here while capacity still
        // counts them.
        _originalItems = new HashSet<T>(objects);

        _capacity = objects.Count;

        for (var i = 0; i < _capacity; i++)
        {
            _availableItems.Enqueue(objects[i]);
        }

        _fullStackAwaiter.Set();
        _availableItemAwaiter.Set();
    }

    /// <summary>
    ///     Gets the capacity of the queue.
    /// </summary>
    /// <returns>Capacity of the queue</returns>
    public int Capacity => _capacity;

    /// <summary>
    ///     Gets the number of available items in the queue.
    /// </summary>
    /// <returns>Number of available items.</returns>
    public int Count
    {
        get
        {
            lock (_lockObject)
            {
                return _availableItems.Count;
            }
        }
    }

    /// <summary>
    ///     Gets a value indicating whether the queue can accept available items.
    ///     True if there are no available items. False to indicate there is room
    ///     to put back available items.
    /// </summary>
    /// <returns>
    ///     true if an additional item can be added to the queue
    ///     otherwise false.
    /// </returns>
    public bool IsEmpty
    {
        get
        {
            lock (_lockObject)
            {
                return _availableItems.Count == 0;
            }
        }
    }

    /// <summary>
    ///     Try to get an available item from the queue.
    ///     If the item is found the item is removed
    ///     from the queue (item is not available in the queue)
    /// </summary>
    /// <param name="item">Item that is returned.</param>
    /// <param name="token">Token used to cancel the wait on the done used to signal available item.</param>
    /// <returns>
    ///     true if an item was found.
    ///     possible cancellation token was signaled.
    /// </returns>
    public bool TryGetAndRemove(out T? item, CancellationToken token)
    {
        while (!TryDequeue(out item))
        {
            CancellationToken clearToken;
            lock (_lockObject)
            {
                // After Clear a waiter gives up instead of blocking, until Put resets the flag.
                if (_isCleared)
                {
                    return false;
                }

                clearToken = _clearSource.Token;
            }

            try
            {
                using var waitSource = CancellationTokenSource.CreateLinkedTokenSource(token, clearToken);
                _availableItemAwaiter.Wait(waitSource.Token);
            }
            catch (OperationCanceledException)
            {
                return false;
            }
        }

        return true;
    }

    /// <summary>
    ///     Try to execute specified action in a locked state only
    ///     when the queue is full. This provides the caller the capability
    ///     to perform bulk operations on the contained queue items without
    ///     race conditions popping and pushing into the queue. The action
    ///     will not be invoked if the done is not signaled.
    /// </summary>
    /// <param name="action">Action to perform on the queue item.</param>
    /// <param name="token">Token used to cancel the wait on the done that indicates the queue is full.</param>
    /// <returns>
    ///     true if action was applied to the contents of the queue
    ///     otherwise false.
    /// </returns>
    public bool TryExecuteWhenFull(Action<T> action, CancellationToken token)
    {
        while (!TryExecuteWhenFull(action))
        {
            var clearToken = _clearSource.Token;
            if (_isCleared)
            {
                return false;
            }

            try
            {
                using var waitSource = CancellationTokenSource.CreateLinkedTokenSource(token, clearToken);
                _fullStackAwaiter.Wait(waitSource.Token);
            }
            catch (OperationCanceledException)
            {
                return false;
            }
        }

        return true;
    }

    public void Clear()
    {
        lock (_lockObject)
        {
            _isCleared = true;
            _availableItems.Clear();
            // Resetting both events makes the pool appear empty and not full until items are put
            // back.
            _fullStackAwaiter.Reset();
            _availableItemAwaiter.Reset();
            _clearSource.Cancel();
            _clearSource = new CancellationTokenSource();
        }
    }

    private bool TryDequeue(out T? freeItem)
    {
        freeItem = default;

        lock (_lockObject)
        {
            if (!_availableItemAwaiter.IsSet)
            {
                return false;
            }

            // Safe because the available event is reset whenever the queue becomes empty.
            freeItem = _availableItems.Dequeue();

            // Any dequeue leaves the queue below capacity, so full is always cleared here.
            if (_availableItems.Count != _capacity)
            {
                _fullStackAwaiter.Reset();
            }

            if (_availableItems.Count == 0)
            {
                _availableItemAwaiter.Reset();
            }

            return true;
        }
    }

    private bool TryExecuteWhenFull(Action<T> action)
    {
        lock (_lockObject)
        {
            if (!_fullStackAwaiter.IsSet)
            {
                return false;
            }

            // Runs under the lock, so the action must not call back into this queue or it will
            // block other threads.
            var collection = _availableItems.ToArray();
            for (var i = 0; i < _capacity; i++)
            {
                action(collection[i]);
            }

            return true;
        }
    }

    /// <summary>
    ///     Sets an item as avaiable.
    /// </summary>
    /// <param name="item">Item to set as available.</param>
    /// <exception cref="ArgumentException">
    ///     Thrown if an attempt was made to replace
    ///     the item with an item that was not in the original
    ///     queue or if an attempt was made to set an item as
    ///     available when it was already available.
    /// </exception>
    public void Put(T item)
    {
        lock (_lockObject)
        {
            if (!_originalItems.Contains(item))
            {
                throw new ArgumentException($"{item} is not part of the original content of the queue, cannot add it");
            }

            // Linear scan, which rejects an item that was already returned.
            if (_availableItems.Contains(item))
            {
                throw new ArgumentException($"{item} is already in the queue, cannot be added a second time");
            }

            _availableItems.Enqueue(item);
            _isCleared = false;

            // Full is signalled only when every item is back, e.g. 3 of 3.
            if (_availableItems.Count == _capacity)
            {
                _fullStackAwaiter.Set();
            }

            _availableItemAwaiter.Set();
        }
    }
}
