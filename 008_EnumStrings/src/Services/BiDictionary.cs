/*
 * Keeps two dictionaries in step so a pair can be looked up from either side. Add writes both, and
 * each getter reads just one of them.
 */
using System.Collections.Generic;
using System.Linq;

namespace Services
{
    public class BiDictionary<TFirst, TSecond>
    {
        Dictionary<TFirst, TSecond> firstToSecond = new Dictionary<TFirst, TSecond>();
        Dictionary<TSecond, TFirst> secondToFirst = new Dictionary<TSecond, TFirst>();

        /// <summary>
        /// Indexer assignment overwrites instead of throwing. After Add(a, "x") then Add(a, "y"),
        /// GetByFirst(a) gives "y", but GetBySecond("x") still gives a.
        /// </summary>
        public void Add(TFirst first, TSecond second)
        {
            firstToSecond[first] = second;
            secondToFirst[second] = first;
        }

        // [] IS LOWER CASE, NOT OBJECT NAME
        public TSecond this[TFirst first]
        {
            get { return GetByFirst(first); }
        }

        // [] IS LOWER CASE, NOT OBJECT NAME
        public TFirst this[TSecond second]
        {
            get { return GetBySecond(second); }
        }

        /// <summary>
        /// Throws KeyNotFoundException when first was never added; TryGetValueFirst returns false
        /// instead.
        /// </summary>
        public TSecond GetByFirst(TFirst first)
        {
            return firstToSecond[first];
        }

        public TFirst GetBySecond(TSecond second)
        {
            return secondToFirst[second];
        }

        public bool TryGetValueFirst(TFirst first, out TSecond second)
        {
            return firstToSecond.TryGetValue(first, out second);
        }

        public bool TryGetValueSecond(TSecond second, out TFirst first)
        {
            return secondToFirst.TryGetValue(second, out first);
        }

        public bool Any()
        {
            if ( firstToSecond.Any() && secondToFirst.Any() ) return true;
            return false;
        }
    }
}
