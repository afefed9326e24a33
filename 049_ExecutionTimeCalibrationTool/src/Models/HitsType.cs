/*
 * Ordered list of integer hit values. CompareTo returns 0 only when the counts match and every
 * element at the same index matches, and -1 otherwise. Clone copies the values into a new
 * HitsType.
 */
using ExecutionTimeCalibrationTool.Models.Interfaces;
using System;
using System.Collections.Generic;
using System.Linq;

namespace ExecutionTimeCalibrationTool.Models
{
    public class HitsType : List<int>, IComparable, ICloneable
    {
        public int CompareTo(object obj)
        {
            if (!(obj is HitsType))
                return -1;

            var target = obj as HitsType;

            if (Count != target.Count) return -1;
            for(int i = 0; i < target.Count; ++i)
            {
                if (this[i] != target[i]) return -1;
            }
            return 0;
        }

        public object Clone()
        {
            var resHits = new HitsType();

            foreach (var hit in this)
                resHits.Add(hit);

            return resHits;
        }
    }
}
