/*
 * Lazily enumerates a root and all its descendants in depth-first pre-order, using an explicit
 * stack instead of recursion.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace LanreFen.BlueFire.Core.Math.Algorithms
{
    public static class TreeTraversal
    {
        public static IEnumerable<U> GetDescendants<T, U>(this T root, Func<T, IEnumerable<U>> childrenProperty) where T : U
        {
            var stack = new Stack<U>();
            stack.Push(root);

            while (stack.Count > 0)
            {
                var current = stack.Pop();
                yield return current;

                if (current is T typed)
                {
                    // Children are pushed in reverse so the first child is popped first; items
                    // that are not T are yielded but never expanded.
                    foreach (var child in childrenProperty(typed).Reverse())
                    {
                        stack.Push(child);
                    }
                }
            }
        }
    }
}
