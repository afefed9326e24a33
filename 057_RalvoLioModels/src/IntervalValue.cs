/*
 * Represents one end of an Interval: a non-null value plus an inclusive or exclusive flag.
 * Equality covers both parts, and a bracketed text form is used by Interval.ToString. The flag is
 * serialized by name through StringEnumConverter.
 */
using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;

namespace RalvoLio.Models
{
    public class IntervalValue<T> : IEquatable<IntervalValue<T>>
        where T : IComparable
    {
        public T Value { get; set; }

        [JsonConverter(typeof(StringEnumConverter))]
        public IntervalValueType IntervalValueType { get; set; }

        public IntervalValue(T value, IntervalValueType intervalValueType)
        {
            // Because a null value is rejected, an unbounded side is expressed by a null
            // IntervalValue, not by a null Value.
            if (value == null)
            {
                throw new ArgumentNullException(nameof(value));
            }
            Value = value;
            IntervalValueType = intervalValueType;
        }

        public bool Equals(IntervalValue<T> other)
        {
            if (other == null) return false;
            return EqualityComparer<T>.Default.Equals(Value, other.Value) &&
                   IntervalValueType == other.IntervalValueType;
        }

        public override bool Equals(object obj)
        {
            var value = obj as IntervalValue<T>;
            return value != null && Equals(value);
        }

        public override int GetHashCode()
        {
            unchecked
            {
                return (EqualityComparer<T>.Default.GetHashCode(Value) * 397) ^ (int)IntervalValueType;
            }
        }

        /// <summary>
        /// Places the bracket before the value on the left and after it on the right: an inclusive
        /// 3 on the left prints [3, and an exclusive 7 on the right prints 7).
        /// </summary>
        internal string ToString(IntervalNotationPosition position)
        {
            var symbol = IntervalValueType.ToString(position);
            switch (position)
            {
                case IntervalNotationPosition.Left:
                    return $"{symbol}{Value}";
                case IntervalNotationPosition.Right:
                    return $"{Value}{symbol}";
                default:
                    throw new NotSupportedException();
            }
        }
    }
}
