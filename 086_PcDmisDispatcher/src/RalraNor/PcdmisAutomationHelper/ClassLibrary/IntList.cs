/*
 * An integer list that compares by content and clones element by element.
 */
using System.Collections.Generic;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class IntList : List<int>, System.IComparable, System.ICloneable
    {
        /// <summary>
        /// Returns 0 only for an IntList of equal length with the same values in order; anything
        /// else gives -1, so no ordering exists.
        /// </summary>
        public int CompareTo(object obj)
        {
            if (!(obj is IntList)) return -1;
            IntList list = obj as IntList;
            int i;
            if (this.Count != list.Count) return -1;
            for (i = 0; i < list.Count; i++) if (this[i] != list[i]) return -1;
            return 0;
        }

        public object Clone()
        {
            var clone = new IntList();
            foreach (int i in this) clone.Add(i);
            return clone;
        }
    }
}
