using System.Collections.Generic;
using System.Linq;

namespace LanreFen.BlueFire.Core.Extensions
{
    public static class EnumerableExtensions
    {
        /// <summary>
        /// True when every element of each sequence equals (Equals) some element of the other:
        /// order and repeated elements do not matter. Two nulls are equal, a null and a sequence not.
        /// </summary>
        public static bool AreEqualWithoutOrderNorRepetitions<T>(this IEnumerable<T> first, IEnumerable<T> second)
        {
            if (first == null || second == null)
                return first == null && second == null;
            var a = first.ToList();
            var b = second.ToList();
            return a.All(x => b.Any(y => Equals(x, y))) && b.All(y => a.Any(x => Equals(x, y)));
        }
    }
}
