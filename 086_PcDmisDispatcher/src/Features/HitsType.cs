/*
 * An ordered list of integers with value equality and copying.
 */
using System.Collections.Generic;

namespace PcDmisDispatcher.Features
{
    public class HitsType:List<int>, System.IComparable, System.ICloneable
    {
        #region IComparable
        /// <summary>
        /// Returns 0 only for another HitsType of the same length with equal values at each index,
        /// so [1,2] against [2,1] gives -1.
        /// </summary>
        public int CompareTo(object obj)
        {
            if (!(obj is HitsType))
            {
                return -1;
            }
            HitsType hitsType = obj as HitsType;
            if (Count != hitsType.Count)
            {
                return -1;
            }

            for (int i = 0; i < hitsType.Count; i++)
            {
                if (this[i] != hitsType[i])
                {
                    return -1;
                }
            }

            return 0;
        }
        #endregion

        /// <summary>
        /// Copies each int into a new list, so later changes to one list do not show in the other.
        /// </summary>
        public object Clone()
        {
            HitsType ht = new HitsType();
            foreach (int value in this)

            {
                ht.Add(value);
            }
            return ht;

            

        }
    }
}
