using System;
using System.Collections.Generic;

namespace LanreFen.BlueFire.Core.Math.Collections
{
    /// <summary>
    /// A set whose smallest element (by IComparable) can be taken out. Elements are unique by
    /// Equals/GetHashCode.
    /// </summary>
    public interface IPrioritySet<T> where T : IComparable
    {
        bool Add(T item);
        bool Remove(T item);
        bool TryGetValue(T item, out T stored);
        T GetAndRemoveMinimumValue();
        int Count();
        void Clear();
    }

    /// <summary>
    /// Binary heap plus a dictionary: Add and GetAndRemoveMinimumValue are O(log n), Remove and
    /// TryGetValue O(1). A removed element stays in the heap until it reaches the top and is skipped
    /// there (each heap entry carries the insertion number it was added with).
    /// </summary>
    public class QuickPrioritySet<T> : IPrioritySet<T> where T : IComparable
    {
        private readonly Dictionary<T, (T Item, long Number)> _members = new Dictionary<T, (T, long)>();
        private readonly List<(T Item, long Number)> _heap = new List<(T, long)>();
        private long _nextNumber;

        public bool Add(T item)
        {
            if (_members.ContainsKey(item)) return false;
            var entry = (item, _nextNumber++);
            _members.Add(item, entry);
            _heap.Add(entry);
            SiftUp(_heap.Count - 1);
            return true;
        }

        public bool Remove(T item) => _members.Remove(item);

        public bool TryGetValue(T item, out T stored)
        {
            var found = _members.TryGetValue(item, out var entry);
            stored = found ? entry.Item : default(T);
            return found;
        }

        /// <summary>
        /// Returns default(T) (null for edges) when the set is empty.
        /// </summary>
        public T GetAndRemoveMinimumValue()
        {
            while (_heap.Count > 0)
            {
                var top = _heap[0];
                var last = _heap[_heap.Count - 1];
                _heap.RemoveAt(_heap.Count - 1);
                if (_heap.Count > 0)
                {
                    _heap[0] = last;
                    SiftDown(0);
                }
                if (_members.TryGetValue(top.Item, out var member) && member.Number == top.Number)
                {
                    _members.Remove(top.Item);
                    return top.Item;
                }
            }
            return default(T);
        }

        public int Count() => _members.Count;

        public void Clear()
        {
            _members.Clear();
            _heap.Clear();
        }

        private bool Less(int a, int b)
        {
            var c = _heap[a].Item.CompareTo(_heap[b].Item);
            return c < 0 || c == 0 && _heap[a].Number < _heap[b].Number;
        }

        private void SiftUp(int i)
        {
            while (i > 0)
            {
                var parent = (i - 1) / 2;
                if (!Less(i, parent)) break;
                (_heap[i], _heap[parent]) = (_heap[parent], _heap[i]);
                i = parent;
            }
        }

        private void SiftDown(int i)
        {
            while (true)
            {
                var smallest = i;
                var left = 2 * i + 1;
                var right = left + 1;
                if (left < _heap.Count && Less(left, smallest)) smallest = left;
                if (right < _heap.Count && Less(right, smallest)) smallest = right;
                if (smallest == i) return;
                (_heap[i], _heap[smallest]) = (_heap[smallest], _heap[i]);
                i = smallest;
            }
        }
    }
}
