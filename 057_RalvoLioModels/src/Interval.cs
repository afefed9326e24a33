/*
 * Models an interval of comparable values whose two ends are IntervalValue bounds, each inclusive
 * or exclusive; a null bound leaves that side unbounded. Point tests go through Contains(T).
 * Containment, intersection tests, Intersection and Union of whole intervals rest on the internal
 * Contains(IntervalValue, bool), which asks whether one bound of another interval lies inside this
 * one. Intersection and Union reuse the existing bound objects rather than copying them, and
 * ToString writes bracket notation with ∞ for a missing bound.
 */
using System;
using System.Text;

namespace RalvoLio.Models
{
    public class Interval<T> : IEquatable<Interval<T>>
        where T : IComparable
    {
        /// <summary>
        /// Shared mutable static field: changing its bounds affects every caller that receives
        /// Empty. It is null for a reference type, whose default value no bound can hold.
        /// </summary>
        public static Interval<T> Empty = default(T) == null ? null : new Interval<T>(
            new IntervalValue<T>(default(T), IntervalValueType.Exclusive),
            new IntervalValue<T>(default(T), IntervalValueType.Exclusive));

        IntervalValue<T> _minimum;
        public IntervalValue<T> Minimum
        {
            get => _minimum;
            set => _minimum = value;
        }

        public IntervalValue<T> Maximum { get; set; }

        public Interval(IntervalValue<T> minimum, IntervalValue<T> maximum)
        {
            Minimum = minimum;
            Maximum = maximum;
        }

        /// <summary>
        /// Both bounds null means unbounded on both sides, so the interval contains every value.
        /// </summary>
        public Interval()
        {
            Minimum = null;
            Maximum = null;
        }

        /// <summary>
        ///     Determines if a specified value exists within this interval
        /// </summary>
        /// <param name="value">The specified value.</param>
        /// <returns>True if the value exists in this interval, false otherwise</returns>
        public bool Contains(T value)
        {
            if (value == null)
            {
                throw new ArgumentNullException(nameof(value));
            }
            // An interval whose minimum value exceeds its maximum value is rejected rather than
            // reported as containing nothing.
            if (!IsValid())
            {
                throw new InvalidOperationException("interval isn't valid");
            }
            // Each present bound narrows the result, and a missing one adds no condition. Example:
            // for [1,5), the value 1 passes because the inclusive minimum allows 1.CompareTo(1) =
            // 0, while 5 fails because the exclusive maximum needs 5.CompareTo(5) > 0.
            var result = true;
            if (Minimum != null)
            {
                if (Minimum.IntervalValueType == IntervalValueType.Inclusive)
                {
                    result &= Minimum.Value.CompareTo(value) <= 0;
                }
                else
                {
                    result &= Minimum.Value.CompareTo(value) < 0;
                }
            }
            if (Maximum != null)
            {
                if (Maximum.IntervalValueType == IntervalValueType.Inclusive)
                {
                    result &= Maximum.Value.CompareTo(value) >= 0;
                }
                else
                {
                    result &= Maximum.Value.CompareTo(value) > 0;
                }
            }
            return result;
        }

        /// <summary>
        /// Checks whether a bound of another interval lies inside this one; valueIsMaximum says
        /// whether it is that interval's upper bound. A null argument stands for an unbounded side,
        /// so it fails against any finite bound of this interval. At equal values the bracket kinds
        /// decide, as in the steps below.
        /// </summary>
        internal bool Contains(IntervalValue<T> intervalValue, bool valueIsMaximum)
        {
            var result = true;
            if (Minimum != null)
            {
                if (intervalValue != null)
                {
                    var compare = Minimum.Value.CompareTo(intervalValue.Value);
                    if (compare > 0)
                    {
                        result = false;
                    }
                    // An upper bound equal to this minimum overlaps only when both ends are
                    // inclusive: [3,… against …,3] passes, but (3,… against …,3] fails, and so
                    // does [3,… against …,3).
                    if (valueIsMaximum && compare == 0)
                    {
                        if (Minimum.IntervalValueType == IntervalValueType.Exclusive ||
                            intervalValue.IntervalValueType == IntervalValueType.Exclusive)
                        {
                            result = false;
                        }
                    }
                    // An inclusive bound at an exclusive end of this interval claims a value this
                    // interval lacks, so (3,… against [3 fails, while [3,… against (3 passes.
                    if (compare == 0)
                    {
                        if (Minimum.IntervalValueType == IntervalValueType.Exclusive &&
                            intervalValue.IntervalValueType == IntervalValueType.Inclusive)
                        {
                            result = false;
                        }
                    }
                }
                else
                {
                    result = false;
                }
            }
            if (Maximum != null)
            {
                if (intervalValue != null)
                {
                    var compare = Maximum.Value.CompareTo(intervalValue.Value);
                    if (compare < 0)
                    {
                        result = false;
                    }
                    if (compare == 0)
                    {
                        if (Maximum.IntervalValueType == IntervalValueType.Exclusive &&
                            intervalValue.IntervalValueType == IntervalValueType.Inclusive)
                        {
                            result = false;
                        }
                    }
                    // This mirrors the minimum rule: a lower bound equal to this maximum overlaps
                    // only when both ends are inclusive, so …,5) against [5 fails.
                    if (!valueIsMaximum && compare == 0)
                    {
                        if (Maximum.IntervalValueType == IntervalValueType.Exclusive ||
                            intervalValue.IntervalValueType == IntervalValueType.Exclusive)
                        {
                            result = false;
                        }
                    }
                }
                else
                {
                    result = false;
                }
            }
            return result;
        }

        public bool Contains(Interval<T> interval)
        {
            // Example: [1,5] contains [2,5) because 2 is above 1 and the exclusive 5 sits at an
            // inclusive maximum.
            return Contains(interval.Minimum, false) && Contains(interval.Maximum, true);
        }

        public override string ToString()
        {
            var min = Minimum;
            var max = Maximum;
            var result = new StringBuilder();
            // Example: an inclusive minimum 1 with no maximum prints as [1,∞).
            if (min != null)
            {
                result.AppendFormat(min.ToString(IntervalNotationPosition.Left));
            }
            else
            {
                result.Append("(-∞");
            }
            result.Append(',');
            if (max != null)
            {
                result.AppendFormat(max.ToString(IntervalNotationPosition.Right));
            }
            else
            {
                result.Append("∞)");
            }
            return result.ToString();
        }

        /// <summary>
        /// Values are compared only when both bounds exist, so equal values with exclusive ends, as
        /// in Empty, still count as valid.
        /// </summary>
        public bool IsValid()
        {
            var min = Minimum;
            var max = Maximum;
            if (min != null && max != null)
            {
                return min.Value.CompareTo(max.Value) <= 0;
            }
            return true;
        }

        public bool IsContainedIn(Interval<T> interval)
        {
            return interval.Contains(this);
        }

        /// <summary>
        /// Two intervals meet when any bound of either one lies inside the other. Example: [1,3]
        /// and [3,5] meet because [3 lies in [1,3]. [1,3) and [3,5] do not, because all four checks
        /// fail at the shared value 3.
        /// </summary>
        public bool Intersects(Interval<T> interval)
        {
            return
                Contains(interval.Minimum, false) ||
                Contains(interval.Maximum, true) ||
                interval.Contains(Minimum, false) ||
                interval.Contains(Maximum, true);
        }

        public Interval<T> Intersection(Interval<T> interval)
        {
            if (!Intersects(interval))
            {
                // Disjoint input returns the shared Empty instance (null for a reference type), not
                // a new object.
                return Empty;
            }
            // Keeps the tighter bound on each side: the other interval's bound when it lies inside
            // this one, otherwise this interval's own. Example: [1,5] with [3,8] gives [3,5].
            var minimum = Contains(interval.Minimum, false) ? interval.Minimum : Minimum;
            var maximum = Contains(interval.Maximum, true) ? interval.Maximum : Maximum;
            return new Interval<T>(minimum, maximum);
        }

        public Interval<T> Union(Interval<T> interval)
        {
            if (!Intersects(interval))
            {
                throw new Exceptions.IntervalsMustIntersectException(
                    $"the Interval class can't represent disjoint intervals");
            }
            // Keeps the looser bound on each side, the reverse of Intersection, so [1,5] with
            // [3,8] gives [1,8].
            var minimum = Contains(interval.Minimum, false) ? Minimum : interval.Minimum;
            var maximum = Contains(interval.Maximum, true) ? Maximum : interval.Maximum;
            return new Interval<T>(minimum, maximum);
        }

        public bool Equals(Interval<T> other)
        {
            if (other == null) return false;
            if (ReferenceEquals(this, other)) return true;
            // Two bounds match when both are null, or when IntervalValue equality holds on both
            // value and bracket kind.
            return
                (Minimum == null && other.Minimum == null || (Minimum?.Equals(other.Minimum) ?? false)) &&
                ((Maximum == null && other.Maximum == null) || (Maximum?.Equals(other.Maximum) ?? false));
        }

        public override bool Equals(object obj)
        {
            if (obj == null) return false;
            if (ReferenceEquals(this, obj)) return true;
            if (obj.GetType() != GetType()) return false;
            return Equals((Interval<T>) obj);
        }

        public override int GetHashCode()
        {
            unchecked
            {
                int hashCode = (int) 2166136261;
                hashCode = (hashCode * 16777619) ^ Minimum?.GetHashCode() ?? 0;
                hashCode = (hashCode * 16777619) ^ Maximum?.GetHashCode() ?? 0;
                return hashCode;
            }
        }
    }
}
