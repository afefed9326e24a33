/*
 * Stores an ordered list of doubles, one per joint, and provides the arithmetic, comparison,
 * slicing and formatting used on joint positions. Values are kept in the internal unit: the
 * default ToString converts every element with BfMath.R2D and appends a warning, while the
 * JointTypeSet overloads convert each element with its own joint type. Some members return new
 * sets and others (Resize, InsertZerosAtStart, SetLast, RoundTo, and TakeFirst/TakeLast in some
 * cases) change this instance and return it. Binary helpers such as DistanceTo, Lerp and
 * Interpolate work only over the shorter of the two lengths.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Immutable;
using System.Diagnostics;
using System.Linq;

using Newtonsoft.Json;
using 
LanreFen.BlueFire.Core.Data.Machines;
using LanreFen.BlueFire.Core.Extensions;

namespace LanreFen.BlueFire.Core.Math
{
    /// <summary>
    /// The debugger view shows the raw stored values with no unit conversion, because it uses
    /// ToRawString.
    /// </summary>
    [DebuggerDisplay("{ToRawString()}")]
    [JsonObject(MemberSerialization.OptIn)]
    [Serializable]
    public class JointSet : IEnumerable<double>
    {
        /// <summary>
        /// This is the only state and the only serialized member; every member reads or writes it
        /// by index.
        /// </summary>
        [JsonProperty] private readonly List<double> _inner;

        /// <summary>
        /// Each input passes through BfMath.D2RArray before storage, so callers can give degrees
        /// and the set holds the same unit that ToString later converts back with R2D.
        /// </summary>
        public static JointSet CreateInDegrees(params double[] values)
        {
            return new JointSet(BfMath.D2RArray(values));
        }

        public JointSet(params double[] values)
        {
            // The List constructor copies the array, so later changes to the caller's array do not
            // reach the set.
            _inner = new List<double>(values);
        }

        public JointSet(IEnumerable<double> values)
        {
            _inner = new List<double>(values);
        }

        public JointSet(GenericVector values)
        {
            _inner = new List<double>(values.ToArray());
        }

        public JointSet(GenericVector firstPart, GenericVector secondPart)
        {
            // The capacity is sized to both parts up front, and the first part's elements come
            // first in the result.
            _inner = new List<double>(firstPart.Count + secondPart.Count);
            for (int i = 0; i < firstPart.Count; i++) _inner.Add(firstPart[i]);
            for (int i = 0; i < secondPart.Count; i++) _inner.Add(secondPart[i]);
        }

        public JointSet(GenericVector firstPart, JointSet secondPart)
        {
            _inner = new List<double>(firstPart.Count + secondPart.Count);
            for (int i = 0; i < firstPart.Count; i++) _inner.Add(firstPart[i]);
            foreach (var data in secondPart) _inner.Add(data);
        }

        public JointSet(JointSet firstPart, GenericVector secondPart)
        {
            _inner = new List<double>(firstPart.Count + secondPart.Count);
            foreach (var data in firstPart) _inner.Add(data);
            for (int i = 0; i < secondPart.Count; i++) _inner.Add(secondPart[i]);
        }

        public JointSet(JointSet firstPart, JointSet secondPart)
        {
            _inner = new List<double>(firstPart.Count + secondPart.Count);
            foreach (var data in firstPart) _inner.Add(data);
            foreach (var data in secondPart) _inner.Add(data);
        }

        public JointSet(int count)
        {
            // The set starts with count zeros, not an empty list with that capacity, so indexing
            // 0..count-1 works at once.
            _inner = new List<double>(new double[count]);
        }

        public JointSet(int count, Func<int, double> defaultIni)
        {
            _inner = new List<double>(new double[count]);
            // defaultIni is called once per index, in order from 0 to count-1.
            for (var i = 0; i < _inner.Count; i++)
            {
                _inner[i] = defaultIni(i);
            }
        }


        public JointSet(int count, double value)
        {
            _inner = Enumerable.Repeat(value, count).ToList();
        }

        public JointSet()
        {
            _inner = new List<double>();
        }

        public int Count => _inner.Count;

        public override string ToString()
        {
            return $"{ToStringNoWarn(-1)} (all converted to Deg (might be incorrect for linear axes))";
        }

        public string ToString(int numDecimals)
        {
            return $"{ToStringNoWarn(numDecimals)} (all converted to Deg (might be incorrect for linear axes))";
        }

        /// <summary>
        /// An empty set gives an empty string, not "[]". -1 means default double formatting;
        /// otherwise numDecimals becomes a "0.##"-style pattern, e.g. 2 gives "0.##", so 1.5 rad
        /// prints as 85.94.
        /// </summary>
        public string ToStringNoWarn(int numDecimals = -1)
        {
            if (Count <= 0) return string.Empty;
            var output = "[";

            if (numDecimals == -1)
            {
                for (var i = 0; i < Count - 1; i++)
                    output += BfMath.R2D(this[i]) + ", ";
                output += BfMath.R2D(this[Count - 1]) + "]";
            }
            else
            {
                var format = "0." + new string('#', numDecimals);
                for (var i = 0; i < Count - 1; i++)
                    output += BfMath.R2D(this[i]).ToString(format) + ", ";
                output += BfMath.R2D(this[Count - 1]).ToString(format) + "]";
            }

            return output;
        }

        public string ToRawString()
        {
            var output = string.Empty;
            output += "[";
            // At least one element is needed, because the last element is read after the loop
            // without a check.
            for (var i = 0; i < Count - 1; i++)
                output += $"{this[i]:0.0000}, ";
            output += $"{this[Count - 1]:0.0000}]";

            return output;
        }

        public string ToString(JointTypeSet jointTypes, int numDecimals = -1)
        {
            // Drops the first and last characters of the unit identifier before it is appended.
            string RemoveBrackets(string raw)
            {
                return raw.Substring(1, raw.Length - 2);
            }
            
            // The types are matched to the values by index, so the lengths must agree or
            // ArgumentException is thrown.
            if (jointTypes.Count != Count)
            {
                throw new ArgumentException($"Different # of elements between joints and types: {jointTypes.Count} != {Count}");
            }

            if (Count == 0)
            {
                return "[]";
            }

            var withDecimals = numDecimals != -1;
            var numDecimalsStr = withDecimals ? "0." + new string('#', numDecimals) : string.Empty;
            var uiJoints = ConvertToUiUnits(jointTypes);
            
            string ToStr(int i)
            {
                return withDecimals
                    ? uiJoints[i].ToString(numDecimalsStr)
                    : $"{uiJoints[i]}";
            }

            string GetUnits(int i)
            {
                return RemoveBrackets(jointTypes[i].UnitIdentifier());
            }

            var lastIdx = Count - 1;
            var output = "[";

            // If the distinct set of joint types has exactly one member, the unit is written once
            // after the closing bracket; otherwise each value carries its own unit.
            if (jointTypes.ToImmutableHashSet().Count == 1)
            {
                //  They are the same
                for (var i = 0; i < lastIdx; i++)
                {
                    output += ToStr(i) + ", ";
                }

                output += ToStr(lastIdx) + "] " + GetUnits(0);
            }
            else
            {
                for (var i = 0; i < lastIdx; i++)
                {
                    output += ToStr(i) + GetUnits(i) + ", ";
                }

                output += ToStr(lastIdx) + GetUnits(lastIdx) + "]";
            }

            return output;
        }
        
        /// <summary>
        /// Euclidean length: the square root of the sum of squares.
        /// </summary>
        public double Norm()
        {
            var sum = 0d;
            for (var i = 0; i < Count; i++) sum += this[i] * this[i];
            return BfMath.Sqrt(sum);
        }

        /// <summary>
        /// Only the common prefix is compared, e.g. [1,2,3] against [4,0] gives [3,2].
        /// </summary>
        public JointSet DistanceTo(JointSet other)
        {
            var len = BfMath.Min(Count, other.Count);
            var output = new JointSet(len);
            for (var i = 0; i < len; i++) output[i] = BfMath.Abs(this[i] - other[i]);
            return output;
        }

        /// <summary>
        /// Both indexes are inclusive, so Sum(1,2) on [a,b,c] returns b+c.
        /// </summary>
        public double Sum(int fromIndex, int toIndex)
        {
            var output = 0d;
            for(var i=fromIndex; i <= toIndex; i++)
            {
                output += _inner[i];
            }
            return output;
        }

        public double DistanceSum(JointSet other)
        {
            // Sum() here is the LINQ extension on IEnumerable<double>, so the result is the sum of
            // absolute differences over the common prefix.
            return DistanceTo(other).Sum();
        }

        public double Max()
        {
            return _inner.Max();
        }

        public double Average()
        {
            return _inner.Average();
        }

        /// <summary>
        /// IndexOf returns the first occurrence when the maximum repeats. An empty set throws from
        /// Max.
        /// </summary>
        public double Max(out int maxIndex)
        {
            var max = _inner.Max();
            maxIndex = _inner.IndexOf(max);
            return max;
        }

        /// <summary>
        /// t=0 returns this set's values and t=1 returns final's, e.g. 1 and 3 at t=0.25 give 1.5.
        /// </summary>
        public JointSet Lerp(JointSet final, double t)
        {
            var len = BfMath.Min(Count, final.Count);
            var output = new JointSet(len);
            for (var i = 0; i < len; i++)
                output[i] = this[i] + t * (final[i] - this[i]);
            return output;
        }

        public override bool Equals(object obj)
        {
            var other = obj as JointSet;
            return other != null && Equals(other);
        }

        /// <summary>
        /// Equality is tolerance-based, so two equal sets can hold different bits. A constant hash
        /// keeps Equals and GetHashCode consistent, but every set hashes to the same bucket.
        /// </summary>
        public override int GetHashCode()
        {
            return 0;
        }

        public bool Equals(JointSet set)
        {
            // The default tolerance for each element is 0.000001.
            return Equals(set, 0.000001);
        }

        public bool Equals(JointSet set, double tolerance)
        {
            // Sets of different lengths are never equal, whatever the tolerance.
            if (set.Count != Count)
                return false;
            for (var i = 0; i < Count; i++)
                if (!BfMath.Equals(_inner[i], set[i], tolerance))
                    return false;
            return true;
        }

        public bool Equals(JointSet set, JointSet tolerance)
        {
            if (set.Count != Count)
                return false;
            var tol = tolerance;
            // A null tolerance means 0.000001 for every joint. A shorter one is padded with
            // 0.000001, e.g. [0.1] for three joints becomes [0.1, 1e-6, 1e-6]. Extra entries in a
            // longer one are ignored.
            if (tol == null) tol = new JointSet(Count, i => 0.000001);
            else if (tol.Count < Count)
                tol = new JointSet(Count, i => i < tolerance.Count ? tolerance[i] : 0.000001);
            for (var i = 0; i < Count; i++)
                if (!BfMath.Equals(_inner[i], set[i], tol[i]))
                    return false;
            return true;
        }

        /// <summary>
        /// Changes this set in place and returns nothing.
        /// </summary>
        public void RoundTo(double radStep)
        {
            for (var i = 0; i < Count; i++)
                _inner[i] = BfMath.RoundToValue(_inner[i], radStep);
        }

        public JointSet Substract(JointSet set)
        {
            var no = set.Count;
            // A length mismatch does not throw: it returns an all-zero set with the argument's
            // length.
            if (no != Count)
                return new JointSet(set.Count);
            var output = new JointSet(Count);
            for (var i = 0; i < Count; i++)
                output[i] = _inner[i] - set[i];
            return output;
        }

        public double Evaluate(JointSet set)
        {
            // The result is the L1 distance. A length mismatch returns positive infinity, so any
            // finite score compares smaller.
            if (set.Count != Count)
                return double.PositiveInfinity;
            var output = 0d;
            for (var i = 0; i < Count; i++)
                output += BfMath.Abs(_inner[i] - set[i]);
            return output;
        }

        public JointSet Resize(int count)
        {
            // Pads with zeros or drops from the end in place, and returns this same instance.
            while (count > Count)
                _inner.Add(0);
            while (count < Count)
                _inner.RemoveAt(Count - 1);
            return this;
        }

        /// <summary>
        /// Inserts zeros at the start 
        /// </summary>
        public JointSet InsertZerosAtStart(int count)
        {
            // Each insert at index 0 shifts the existing values right, e.g. [5,6] with count 2
            // becomes [0,0,5,6].
            for (var i = 0; i < count; i++)
                _inner.Insert(0, 0);
            return this;
        }

        public JointSet SetLast(int count, JointSet other)
        {
            // When count exceeds Count, the set is only padded with zeros and nothing is copied
            // from other.
            if (count > Count)
                return Resize(count);
            // other is read at the same absolute indexes, not from its own end, so it needs at
            // least Count elements, e.g. length 5 with count 2 copies other[3] and other[4].
            for (var i = Count - count; i < Count; i++)
                this[i] = other[i];
            return this;
        }

        public JointSet Skip(int count)
        {
            // Skipping all or more than all elements gives a new empty set.
            if (count == Count) return new JointSet();
            if (count > Count) return new JointSet();
            var output = new JointSet(Count - count);
            var idx = 0;
            for (var i = count; i < Count; i++)
                output[idx++] = _inner[i];
            return output;
        }

        public JointSet TakeLast(int count)
        {
            // The result can be this same instance, unchanged or padded in place, so callers may
            // alias or change the source; only a shorter count makes a new set.
            if (count == Count) return this;
            if (count > Count) return Resize(count);
            var output = new JointSet(count);
            var idx = 0;
            for (var i = Count - count; i < Count; i++)
                output[idx++] = _inner[i];
            return output;
        }

        public JointSet TakeFirst(int count)
        {
            // Same aliasing rules as TakeLast: equal returns this, larger pads this in place,
            // smaller copies the first count values.
            if (count == Count) return this;
            if (count > Count) return Resize(count);
            var output = new JointSet(count);
            for (var i = 0; i < count; i++)
                output[i] = _inner[i];
            return output;
        }

        public double[] ToArray()
        {
            return _inner.ToArray();
        }

        public GenericVector ToGeneric()
        {
            // ToArray makes a fresh array, so the vector, which keeps the array it is given, does
            // not share storage with this set.
            return new GenericVector(_inner.ToArray());
        }

        public IEnumerator<double> GetEnumerator()
        {
            return _inner.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return _inner.GetEnumerator();
        }

        public JointSet Clone()
        {
            return new JointSet(_inner.ToArray());
        }

        public JointSet Interpolate(JointSet other, double t)
        {
            var len = BfMath.Min(Count, other.Count);
            var output = new JointSet(len);
            // Each element is blended with BfMath.Interpolate over the common prefix only.
            for (var i = 0; i < len; i++)
                output[i] = BfMath.Interpolate(_inner[i], other._inner[i], t);
            return output;
        }

        public float[] ToFloatArray()
        {
            var output = new float[Count];
            for (var i = 0; i < Count; i++)
                output[i] = (float)_inner[i];

            return output;
        }

        public JointSet ConvertToUiUnits(JointTypeSet jointTypes)
        {
            var temp = new double[Count];
            for (var i = 0; i < Count; i++)
            {
                // jointTypes is indexed by position and needs at least Count entries; each type's
                // Convert produces the displayed unit.
                temp[i] = jointTypes[i].Convert(this[i]);
            }

            return new JointSet(temp);
        }

        public double this[int idx]
        {
            get { return _inner[idx]; }
            set { _inner[idx] = value; }
        }

        public static JointSet operator -(JointSet a, JointSet b)
        {
            // The result has a's length and b must have at least that many elements; both operands
            // stay unchanged because a is cloned first.
            var output = a.Clone();
            for (var i = 0; i < a.Count; i++) output[i] -= b[i];
            return output;
        }

        public static JointSet operator -(JointSet a, double b)
        {
            var output = a.Clone();
            for (var i = 0; i < a.Count; i++) output[i] -= b;
            return output;
        }

        public static JointSet operator -(JointSet a)
        {
            var output = a.Clone();
            for (var i = 0; i < a.Count; i++) output[i] = -output[i];
            return output;
        }

        public static JointSet operator +(JointSet a, JointSet b)
        {
            var output = a.Clone();
            for (var i = 0; i < a.Count; i++) output[i] += b[i];
            return output;
        }

        public static JointSet operator *(double a, JointSet b)
        {
            var output = b.Clone();
            for (var i = 0; i < b.Count; i++) output[i] *= a;
            return output;
        }

        public static JointSet operator *(JointSet a, double b)
        {
            var output = a.Clone();
            for (var i = 0; i < a.Count; i++) output[i] *= b;
            return output;
        }

        public static JointSet operator /(JointSet a, double b)
        {
            int i;
            var output = a.Clone();
            // Dividing by zero follows IEEE double rules and yields infinities or NaN.
            for (i = 0; i < a.Count; i++) output[i] /= b;
            return output;
        }
    }

    /// <summary>
    /// One JointType per joint, matched by index to a JointSet; it serializes as a plain JSON
    /// array.
    /// </summary>
    [JsonArray]
    [Serializable]
    public class JointTypeSet : List<JointType>
    {
        public JointTypeSet(params JointType[] values)
            : base(values)
        {
        }

        public JointTypeSet(IEnumerable<JointType> values)
            : base(values)
        {
        }
    }
}
