/*
 * A list whose operations each run inside a lock, used for the shared registries in
 * GlobalEventChannel. Enumeration works on a copy taken under the lock, so a foreach sees a fixed
 * snapshot and does not hold the lock while its body runs; ForEach, by contrast, runs its action
 * under the lock.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace Honeycomb.Sdk.v1_0.Adapter.Events
{
    public class SafeList<T> : IList<T>
    {
        /// <summary>
        /// The lock is static, so all SafeList instances with the same T share it; the two
        /// KeyValuePair lists in GlobalEventChannel therefore block each other.
        /// </summary>
        private static readonly object Lock = new object();

        private readonly List<T> _internaList = new List<T>();

        public IEnumerator<T> GetEnumerator()
        {
            lock (Lock)
            {
                return _internaList.ToList().GetEnumerator();
            }
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }

        public void Add(T i_Item)
        {
            lock (Lock)
            {
                _internaList.Add(i_Item);
            }
        }

        public void Clear()
        {
            lock (Lock)
            {
                _internaList.Clear();
            }
        }

        public bool Contains(T i_Item)
        {
            lock (Lock)
            {
                return _internaList.Contains(i_Item);
            }
        }

        public void CopyTo(T[] i_Array, int i_ArrayIndex)
        {
            lock (Lock)
            {
                _internaList.CopyTo(i_Array, i_ArrayIndex);
            }
        }

        public bool Remove(T i_Item)
        {
            lock (Lock)
            {
                return _internaList.Remove(i_Item);
            }
        }

        public int Count => _internaList.Count;

        public bool IsReadOnly => false;

        public int IndexOf(T i_Item)
        {
            lock (Lock)
            {
                return _internaList.IndexOf(i_Item);
            }
        }

        public void Insert(int i_Index, T i_Item)
        {
            lock (Lock)
            {
                _internaList.Insert(i_Index, i_Item);
            }
        }

        public void RemoveAt(int i_Index)
        {
            lock (Lock)
            {
                _internaList.RemoveAt(i_Index);
            }
        }

        public T this[int i_Index]
        {
            get
            {
                lock (Lock)
                {
                    return _internaList[i_Index];
                }
            }
            set
            {
                lock (Lock)
                {
                    _internaList[i_Index] = value;
                }
            }
        }
        /// <summary>
        /// The whole removal runs under one lock, so no other call sees a partly filtered list.
        /// </summary>
        public void RemoveAll(Predicate<T> i_Predicate)
        {
            lock (Lock)
            {
                _internaList.RemoveAll(i_Predicate);
            }
        }

        /// <summary>
        /// An ArgumentNullException thrown by the action for one item is swallowed and the loop
        /// goes on with the next item; any other exception ends the loop and propagates. The action
        /// runs while the lock is held, so it must not add to or remove from this list.
        /// </summary>
        public void ForEach(Action<T> i_Action)
        {
            if (i_Action == null)
            {
                throw new ArgumentNullException("i_Action");
            }

            Action<T> r_Action = i_Obj =>
            {
                try
                {
                    i_Action.Invoke(i_Obj);
                }
                catch (ArgumentNullException)
                {
                }
            };

            lock (Lock)
            {
                _internaList.ForEach(r_Action);
            }
        }
    }
}
