using LanreFen.BlueFire.Core.Interfaces;
using System;
using System.Collections.Generic;
using System.Threading;

namespace LanreFen.BlueFire.Core.Framework;

/// <summary>
///     Generic Thread Safe Stack primitive.
/// </summary>
/// <typeparam name="T">Generic type in the stack.</typeparam>
public class ThreadSafeCheckInCheckOutStack<T> : IThreadSafeCheckInCheckOutCollection<T>
{
    /// <summary>
    /// Same events and locking as the queue version, but items are handed out last-in first-out.
    /// </summary>
    private readonly ManualResetEventSlim _availableItemAwaiter = new(true);
    private readonly Stack<T> _availableItems = new();

    private readonly int _capacity;
    private readonly ManualResetEventSlim _fullStackAwaiter = new(true);
    private readonly object _lockObject = new();
    private readonly HashSet<T> _originalItems;

    /// <summary>
    ///     Constructor that initialized a Stack with a specified capacity, in this instance.
    ///     The capacity cannot be dynamically modified. Currently, upon construction the Stack
    ///     will contain one instance of each item. SetAvailable can be used to re-insert a used
    ///     item back into the Stack.
    /// </summary>
    /// <param name="objects"></param>
    /// <exception cref="ArgumentException"></exception>
    public ThreadSafeCheckInCheckOutStack(IReadOnlyList<T> objects)
    {
        if (objects == null || objects.Count == 0)
        {
            throw new ArgumentException("List is null or empty");
        }

        _originalItems = new HashSet<T>(objects);

        _capacity = objects.Count;

        for (var i = 0; i < _capacity; i++)
        {
            _availableItems.Push(objects[i]);
        }

        _fullStackAwaiter.Set();
        _availableItemAwaiter.Set();
    }

    /// <summary>
    ///     Gets the capacity of the stack.
    /// </summary>
    /// <returns>Capacity of the stack</returns>
    public int Capacity => _capacity;

    /// <summary>
    ///     Gets the number of available items in the stack.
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
    ///     Gets a value indicating whether the stack can accept available items.
    ///     True if there are no available items. False to indicate there is room to put back available items.
    /// </summary>
    /// <returns>
    ///     true if an additional item can be added to the Stack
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
    ///     Try to get an available item from the Stack.
    ///     If the item is found the item is removed
    ///     from the Stack (item is not available in the Stack)
    /// </summary>
    /// <param name="item">Item that is returned.</param>
    /// <param name="token">Token used to cancel the wait on the waitHandle used to signal available item.</param>
    /// <returns>
    ///     true if an item was found.
    ///     possible cancellation token was signaled.
    /// </returns>
    public bool TryGetAndRemove(out T? item, CancellationToken token)
    {
        // There is no cleared flag here, so after Clear a caller waits until Put or cancellation.
        while (!TryPop(out item))
        {
            try
            {
                _availableItemAwaiter.Wait(token);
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
    ///     when the Stack is full. This provides the caller the capability
    ///     to perform bulk operations on the contained Stack items without
    ///     race conditions popping and pushing into the Stack. The action
    ///     will not be invoked if the wait handle is not signaled.
    /// </summary>
    /// <param name="action">Action to perform on the Stack item.</param>
    /// <param name="token">Token used to cancel the wait on the waitHandle that indicates the Stack is full.</param>
    /// <returns>
    ///     true if action was applied to the contents of the Stack
    ///     otherwise false.
    /// </returns>
    public bool TryExecuteWhenFull(Action<T> action, CancellationToken token)
    {
        while (!TryExecuteWhenFull(action))
        {
            try
            {
                _fullStackAwaiter.Wait(token);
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
            _availableItems.Clear();
            _fullStackAwaiter.Reset();
            _availableItemAwaiter.Reset();
        }
    }

    private bool TryPop(out T? freeItem)
    {
        freeItem = default;

        lock (_lockObject)
        {
            if (!_availableItemAwaiter.IsSet)
            {
                return false;
            }

            freeItem = _availableItems.Pop();

            // Any pop leaves the stack below capacity, so full is always cleared here.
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

            // ToArray gives the items top first; the action runs under the lock.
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
    ///     the item with an item that was not in the original Stack or if an attempt was made
    ///     to set an item as available when it was already available.
    /// </exception>
    public void Put(T item)
    {
        lock (_lockObject)
        {
            if (!_originalItems.Contains(item))
            {
                throw new ArgumentException($"{item} is not part of the original content of the queue, cannot add it");
            }

            // Error messages say queue although this is the stack.
            if (_availableItems.Contains(item))
            {
                throw new ArgumentException($"{item} is already in the queue, cannot be added a second time");
            }

            _availableItems.Push(item);

            // Full is signalled only when every item is back.
            if (_availableItems.Count == _capacity)
            {
                _fullStackAwaiter.Set();
            }

            _availableItemAwaiter.Set();
        }
    }
}
