/*
 * Supplies a lazy TakeAllButLast sequence operator.
 */
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen;

public static class LinqExtensionForStandard2_0
{
    public static IEnumerable<T> TakeAllButLast<T>(this IEnumerable<T> source)
    {
        using (var it = source.GetEnumerator())
        {
            bool hasRemainingItems        = false;
            bool isFirst                         = true;
            T    item = default(T)!;

            do
            {
                hasRemainingItems = it.MoveNext();
                if (hasRemainingItems)
                {
                    // Each element is held back until a later one arrives, so the final one is
                    // never yielded; held-back nulls are dropped too. Example: [a, null, b] yields
                    // only a, and empty or single-element input yields nothing.
                    if (!isFirst && item != null)
                        yield return item;

                    item  = it.Current;
                    isFirst = false;
                }
            } while (hasRemainingItems);
        }
    }
}
