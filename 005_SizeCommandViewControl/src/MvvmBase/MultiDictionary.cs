/*
 * Dictionary mapping each key to a list of values, creating the list when a value is first added
 * and dropping the key when a removal leaves its list empty.
 */
namespace SizeCommandViewControl.MvvmBase
{
    using System;
    using System.Collections.Generic;
    using System.Linq;

    public class MultiDictionary<T, TK> : Dictionary<T, List<TK>>
    {
        #region Member Methods
        /// <summary>
        /// Also replaces a null list stored under an existing key, so the Add and AddRange calls
        /// that follow always have a list.
        /// </summary>
        private void EnsureKey(T i_Key)
        {
            if (!this.ContainsKey(i_Key))
            {
                // Create new list for key item
                this[i_Key] = new List<TK>(1);
            }
            else
            {
                if (this[i_Key] == null)
                {
                    this[i_Key] = new List<TK>(1);
                }
            }
        }

        public void AddValue(T i_Key, TK i_NewItem)
        {
            EnsureKey(i_Key);

            // Add item to list for key
            if (!this[i_Key].Contains(i_NewItem))
            {
                this[i_Key].Add(i_NewItem);
            }
        }

        public void AddValues(T i_Key, IEnumerable<TK> i_NewItems)
        {
            EnsureKey(i_Key);

            this[i_Key].AddRange(i_NewItems);
        }

        public bool RemoveValue(T i_Key, TK i_Value)
        {
            // Return if key does not exist
            if (!this.ContainsKey(i_Key))
            {
                return false;
            }

            // List.Remove drops only the first equal entry; for example, [a, a] after
            // RemoveValue(k, a) is [a] and the key stays.
            this[i_Key].Remove(i_Value);

            // if items in list is 0 then remove key
            if (this[i_Key].Count == 0)
            {
                Remove(i_Key);
            }

            // True whenever the key existed, even if the value was not in its list.
            return true;

        }

        public bool RemoveAllValue(T i_Key, Predicate<TK> i_Match)
        {
            // Return if key does not exist
            if (!this.ContainsKey(i_Key))
            {
                return false;
            }

            // A null predicate removes nothing, but the key is still dropped if its list was
            // already empty.
            if (i_Match != null)
            {
                this[i_Key].RemoveAll(i_Match);
            }

            if (this[i_Key].Count == 0)
            {
                Remove(i_Key);
            }
            return true;
        }
        #endregion
    }
}
